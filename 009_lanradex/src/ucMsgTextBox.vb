' Shows a message beside an icon chosen by Style, and sets the label's top padding by line count:
' one line gets a scaled top padding, wrapped text gets none. The padding is recomputed whenever
' Text is set or the label resizes. Clear resets the icon, text and padding together.
Imports ixleza.ats
Imports System.Drawing
Public Class ucMsgTextBox
    Private styleproperty As Integer

    ''' <summary>
    ''' The values of Style. WAIT (a message while an answer is awaited) shows the information icon.
    ''' </summary>
    Public Enum StyleEnum
        NONE = 0
        INFORMATION = 1
        WARNING = 2
        Error_ = 3
        WAIT = 1
    End Enum

    Public Property Style() As Integer
        Get
            Return styleproperty
        End Get
        Set(ByVal value As Integer)
            styleproperty = value
            ' Any value not listed leaves the previous icon in place.
            Select Case styleproperty
                Case StyleEnum.NONE
                    IcImageBox1.Image = Nothing
                Case StyleEnum.INFORMATION
                    IcImageBox1.Image = My.Resources.messageinformation
                Case StyleEnum.WARNING
                    IcImageBox1.Image = My.Resources.messageexclamation
                Case StyleEnum.Error_
                    IcImageBox1.Image = My.Resources.messagecritical
            End Select
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> Public Overrides Property Text() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal value As String)
            Label1.Text = value
            updatepadding()
        End Set
    End Property

    Public Sub Clear()

        Style = StyleEnum.NONE
        Label1.Text = String.Empty
        ' This is the padding updatepadding gives when at most one line is filled.
        Label1.Padding = New System.Windows.Forms.Padding(0, 4 * monitordpiyfactor, 0, 0)

    End Sub

    Private Sub Label1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.SizeChanged
        updatepadding()
    End Sub

    Private Sub updatepadding()
        Dim w As Integer
        Dim h As Integer
        Dim strformat As StringFormat
        Dim mgr As Graphics
        ' Measured on a bitmap: CreateGraphics would create the control's window before its
        ' parents have theirs, and Mono then leaves it out of sight under its parking window.
        Dim surface As New Bitmap(1, 1)

        mgr = Graphics.FromImage(surface)
        strformat = New System.Drawing.StringFormat
        strformat.Alignment = System.Drawing.StringAlignment.Near
        strformat.LineAlignment = System.Drawing.StringAlignment.Near
        ' In this MeasureString overload, the last two arguments receive the characters fitted and
        ' the lines filled within Label1's area. So w is a character count and h is a line count.
        mgr.MeasureString(Label1.Text, Label1.Font, Label1.Size, strformat, w, h)
        strformat.Dispose()
        mgr.Dispose()
        surface.Dispose()
        ' For example, text wrapping onto two lines gives h = 2 and no padding. One line, or empty
        ' text, gets a top padding of 4 scaled by monitordpiyfactor.
        If h > 1 Then
            Label1.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
        Else
            Label1.Padding = New System.Windows.Forms.Padding(0, 4 * monitordpiyfactor, 0, 0)
        End If

    End Sub
End Class
