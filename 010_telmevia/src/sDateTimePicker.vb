Imports System.Drawing.Imaging

''' <summary>
''' A DateTimePicker in the skin's colours: light grey ground and dim grey text unless the form
''' sets others. The date area, which the base draws in the system window colour, is drawn in
''' BackColor.
''' </summary>
Public Class sDateTimePicker
    Inherits DateTimePicker

    Public Sub New()
        MyBase.New()
        BackColor = Color.LightGray
        ForeColor = Color.DimGray
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' The base paints into a buffer first, and the window colour is swapped for BackColor on
        ' the way to the screen.
        Using buffer As New Bitmap(Width, Height), g As Graphics = Graphics.FromImage(buffer), attributes As New ImageAttributes
            MyBase.OnPaint(New PaintEventArgs(g, ClientRectangle))
            attributes.SetRemapTable(New ColorMap() {New ColorMap With {.OldColor = SystemColors.Window, .NewColor = BackColor}})
            e.Graphics.DrawImage(buffer, ClientRectangle, 0, 0, buffer.Width, buffer.Height, GraphicsUnit.Pixel, attributes)
        End Using
    End Sub

End Class
