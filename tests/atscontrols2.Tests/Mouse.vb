''' <summary>Left clicks delivered to a control by Mono's own driver, at a point of the control.</summary>
Friend Module Mouse

    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202

    Friend Sub Click(ByVal c As Control, ByVal x As Integer, ByVal y As Integer)
        Dim at = New IntPtr(y << 16 Or x)
        Win.Send(c.Handle, WM_LBUTTONDOWN, New IntPtr(1), at)
        Win.Send(c.Handle, WM_LBUTTONUP, IntPtr.Zero, at)
    End Sub

    ''' <summary>A form showing the control, ready for input.</summary>
    Friend Function Host(ByVal c As Control) As Form
        Dim f As New Form With {.ClientSize = New Size(c.Width + 20, c.Height + 20)}
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
