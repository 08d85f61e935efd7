''' <summary>
''' Paints its entire surface itself: a dim metal fill, a one-pixel metal border, and four
''' ImageList1 images placed in the corners.
''' </summary>
Public Class sPanel
    Public Sub New()
        Me.InitializeComponent()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
    End Sub
    Protected Overrides Sub OnResize(ByVal eventargs As System.EventArgs)
        MyBase.OnResize(eventargs)
        ' Invalidates on every resize, because the border and corner positions depend on the size.
        Me.Invalidate()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        Dim brush As New SolidBrush(METALCOLORS.DIMMETAL)
        e.Graphics.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
        brush.Dispose()
        Dim pen As New Pen(METALCOLORS.METAL)
        e.Graphics.DrawRectangle(pen, 0, 0, Me.Width - 1, Me.Height - 1)
        pen.Dispose()
        ' Images 0 to 3 are drawn at the top-right, bottom-right, bottom-left and top-left
        ' corners, offset 4 pixels from the right and bottom edges.
        e.Graphics.DrawImage(ImageList1.Images(0), Me.Width - 4, 0)
        e.Graphics.DrawImage(ImageList1.Images(1), Me.Width - 4, Me.Height - 4)
        e.Graphics.DrawImage(ImageList1.Images(2), 0, Me.Height - 4)
        e.Graphics.DrawImage(ImageList1.Images(3), 0, 0)
    End Sub
End Class
