' Owner-draws list entries with configurable selection colors and lets the host append a second,
' colored text to each entry through CustomDrawItem, raised once per drawn item. The BackColor and
' ForeColor overrides keep copies of the assigned colors, and the DrawItem handler uses the stored
' ForeColor for unselected text. On its first draw the control also sets ItemHeight from the font
' size and monitordpiyfactor.
Imports System.Math
Imports solrenoron.mMaster

Public Class sListBox

    ''' <summary>
    ''' Handlers fill addtext and addcolor for the given item index; leaving addtext empty draws
    ''' nothing extra.
    ''' </summary>
    Public Event CustomDrawItem(ByVal index As Integer, ByRef addtext As String, ByRef addcolor As Color)

    Private backcolorproperty As Color = Color.LightGray
    Private forecolorproperty As Color = Color.DimGray

    Private selectionbackcolorproperty As Color = Color.SteelBlue
    Private selectionforecolorproperty As Color = Color.White
    Private suppresseventsproperty As Boolean
    Private itemheightset As Boolean

    Public Sub New()

        InitializeComponent()
        Me.BackColor = Me.backcolorproperty
        Me.ForeColor = Me.forecolorproperty


    End Sub

#Region " proprietà "
    Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            backcolorproperty = value
            MyBase.BackColor = value
        End Set
    End Property

    Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            forecolorproperty = value
            MyBase.ForeColor = value
        End Set
    End Property

    Public Property SelectionBackColor() As Color
        Get
            Return Me.selectionbackcolorproperty
        End Get
        Set(ByVal value As Color)
            Me.selectionbackcolorproperty = value
        End Set
    End Property

    Public Property SelectionForeColor() As Color
        Get
            Return Me.selectionforecolorproperty
        End Get
        Set(ByVal value As Color)
            Me.selectionforecolorproperty = value
        End Set
    End Property

#End Region

#Region "disegno"
    Private Sub sListBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles MyBase.DrawItem
        Dim txt As String
        Dim br As SolidBrush
        Dim txtformat As New StringFormat()
        Dim addcolor As Color
        Dim addtext As String
        Dim addbrush As SolidBrush

        If Me.itemheightset = False Then
            ' The flag is set before the factor is checked, so the height is computed at most
            ' once, even when monitordpiyfactor is not positive and nothing is set; later Font
            ' changes do not resize rows.
            Me.itemheightset = True
            If monitordpiyfactor > 0 Then
                ' Example: 8.25 pt gives 11 px, plus 2 is 13, and a factor of 1.25 gives 16.25,
                ' stored as 16.
                Me.ItemHeight = CInt(((Me.Font.SizeInPoints * 96 / 72) + 2) * monitordpiyfactor)
            End If
        End If

        e.DrawBackground()

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then

            br = New SolidBrush(Me.selectionbackcolorproperty)
            e.Graphics.FillRectangle(br, e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
            br.Dispose()

            br = New SolidBrush(Me.selectionforecolorproperty)
        Else

            br = New SolidBrush(Me.forecolorproperty)

        End If

        If e.Index > -1 And e.Index < Me.Items.Count Then

            txtformat.LineAlignment = StringAlignment.Center

            txt = GetItemText(Me.Items.Item(e.Index))
            ' With LineAlignment Center, the text's vertical centre sits on the row's midline.
            e.Graphics.DrawString(txt, Me.Font, br, e.Bounds.X, e.Bounds.Y + e.Bounds.Height / 2, txtformat)

            'custom draw
            addtext = ""
            ' addcolor is a fresh local on each call, so it stays Color.Empty unless a handler
            ' assigns it.
            RaiseEvent CustomDrawItem(e.Index, addtext, addcolor)

            If addtext <> "" Then

                addbrush = New SolidBrush(addcolor)
                ' The extra text starts at Width - Width / 8.4 from the left, about 88% across: a
                ' 168-pixel row puts it at 168 - 20 = 148.
                e.Graphics.DrawString(addtext, Me.Font, addbrush, e.Bounds.Width - e.Bounds.Width / 8.4F, e.Bounds.Y + e.Bounds.Height / 2, txtformat)
                addbrush.Dispose()

            End If

        End If

        txtformat.Dispose()

        br.Dispose()

    End Sub

#End Region

End Class
