' Owner-draws a menu entry in a fixed 8.25-point regular font with a flat gray-and-white look and
' a check image, and forwards clicks to a handler given at construction. OnMeasureItem sizes the
' entry from its text and that font, scaled by monitordpiyfactor. OnDrawItem then paints into
' those bounds, leaving a 13-pixel gutter on the left for the check image.
Imports System.Math
Imports solrenoron.mMaster

Public Class sContextMenuItem

    Private clickeventhandler As EventHandler

    Public Sub New(ByVal caption As String, ByVal clickhandler As EventHandler)
        InitializeComponent()
        Me.Text = caption
        clickeventhandler = clickhandler
    End Sub

#Region "drawing"
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)

        Dim txtfont As New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point)
        ' Text starts 13 pixels in; OnMeasureItem adds 17 to the text width so this gutter plus a
        ' 4-pixel right margin fit.
        Dim txtbounds As New Rectangle(e.Bounds.X + 13, e.Bounds.Y, e.Bounds.Width - 13, e.Bounds.Height)
        Dim txtformat As New StringFormat()
        txtformat.Alignment = StringAlignment.Near
        txtformat.LineAlignment = StringAlignment.Center

        If Me.Enabled Then
            If (e.State And DrawItemState.Selected) = 0 Then
                e.Graphics.FillRectangle(Brushes.WhiteSmoke, e.Bounds)
                If Me.Checked Then
                    ' The check image sits 2 pixels in and is centred as if 8 pixels high: a
                    ' 20-pixel row gives (20 - 8) / 2 = 6. The first image goes on light
                    ' backgrounds, the second on the gray selected one.
                    e.Graphics.DrawImage(Me.ImageList1.Images(0), e.Bounds.X + 2, e.Bounds.Y + CInt((e.Bounds.Height - 8) / 2))
                End If
                e.Graphics.DrawString(Me.Text, txtfont, Brushes.DimGray, txtbounds, txtformat)
            Else
                e.Graphics.FillRectangle(Brushes.Gray, e.Bounds)
                If Me.Checked Then
                    e.Graphics.DrawImage(Me.ImageList1.Images(1), e.Bounds.X + 2, e.Bounds.Y + CInt((e.Bounds.Height - 8) / 2))
                End If
                e.Graphics.DrawString(Me.Text, txtfont, Brushes.WhiteSmoke, txtbounds, txtformat)
            End If
        Else
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, e.Bounds)
            If Me.Checked Then
                e.Graphics.DrawImage(Me.ImageList1.Images(0), e.Bounds.X + 2, e.Bounds.Y + CInt((e.Bounds.Height - 8) / 2))
            End If
            e.Graphics.DrawString(Me.Text, txtfont, Brushes.LightGray, txtbounds, txtformat)
        End If

        txtfont.Dispose()
        txtformat.Dispose()
    End Sub

    Protected Overrides Sub OnMeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        MyBase.OnMeasureItem(e)

        Dim txtfont As New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point)
        e.ItemWidth = CInt(e.Graphics.MeasureString(Me.Text, txtfont).Width + 17)
        ' Height is twice the font's pixel height less 2, then scaled: 8.25 * 96 / 72 = 11 px, 11
        ' * 2 - 2 = 20, and a factor of 1.5 gives 30.
        e.ItemHeight = CInt(((txtfont.SizeInPoints * 96 / 72) * 2 - 2) * monitordpiyfactor)

        txtfont.Dispose()
    End Sub
#End Region

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        ' With a Nothing handler only the base behaviour runs; otherwise the item itself is passed
        ' as sender.
        If clickeventhandler IsNot Nothing Then
            clickeventhandler.Invoke(Me, e)
        End If
    End Sub

End Class
