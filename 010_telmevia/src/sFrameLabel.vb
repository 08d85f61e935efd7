''' <summary>
''' Paints a two-tone horizontal rule at mid-height after the normal label drawing, running from 3
''' pixels past the measured text width to the right edge: a dark line with a light one below it.
''' </summary>
Public Class sFrameLabel
    Private lightpen As New Pen(Color.FromArgb(180, 180, 180))
    Private darkpen As New Pen(Color.FromArgb(70, 70, 70))

    Public Sub New()
        InitializeComponent()

    End Sub

#Region "paint"
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        userpaint(e.Graphics)

    End Sub

    Private Sub userpaint(ByVal g As Graphics)

        Dim xl As Integer = CInt(g.MeasureString(Me.Text, Me.Font).Width) + 3
        Dim xr As Integer = Me.Width
        Dim y As Integer = Me.Height \ 2

        g.DrawLine(darkpen, xl, y, xr, y)
        g.DrawLine(lightpen, xl, y + 1, xr, y + 1)

    End Sub
#End Region

End Class
