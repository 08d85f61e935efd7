Public Class fProgress
    Public closeflag As Boolean
    Private Sub fProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Refuses every close until closeflag is set, so callers must set it before calling Close.
        e.Cancel = Not closeflag
    End Sub

    Private Sub Label1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint
        Dim p3, p6 As Pen

        p6 = New Pen(Color.FromArgb(180, 180, 180))
        p3 = New Pen(Color.FromArgb(35, 35, 35))

        ' Light top and left lines with dark bottom and right lines draw a raised bevel.
        e.Graphics.DrawLine(p6, 0, 0, Label1.Width - 2, 0)
        e.Graphics.DrawLine(p6, 0, 0, 0, 0 + Label1.Height - 2)

        e.Graphics.DrawLine(p3, 0, Label1.Height - 1, Label1.Width - 1, Label1.Height - 1)
        e.Graphics.DrawLine(p3, 0 + Label1.Width - 1, 0, Label1.Width - 1, Label1.Height - 1)

        p6.Dispose()
        p3.Dispose()


    End Sub
End Class
