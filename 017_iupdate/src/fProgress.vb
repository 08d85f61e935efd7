''' <summary>
''' Keeps a progress window open until the caller sets closeflag to True: FormClosing cancels every
''' close while the flag is False, so the caller must set it before calling Close. Label1 gets a
''' raised border, drawn with light top and left edges and dark bottom and right edges.
''' </summary>
Public Class fProgress
    Public closeflag As Boolean
    Private Sub fProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not closeflag
    End Sub

    Private Sub Label1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint
        Dim darkpen, lightpen As Pen

        lightpen = New Pen(Color.FromArgb(180, 180, 180))
        darkpen = New Pen(Color.FromArgb(35, 35, 35))

        e.Graphics.DrawLine(lightpen, 0, 0, Label1.Width - 2, 0)
        e.Graphics.DrawLine(lightpen, 0, 0, 0, 0 + Label1.Height - 2)

        e.Graphics.DrawLine(darkpen, 0, Label1.Height - 1, Label1.Width - 1, Label1.Height - 1)
        e.Graphics.DrawLine(darkpen, 0 + Label1.Width - 1, 0, Label1.Width - 1, Label1.Height - 1)

        lightpen.Dispose()
        darkpen.Dispose()


    End Sub
End Class
