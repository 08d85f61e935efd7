Imports System.Reflection

''' <summary>Mouse input for the map, delivered by Mono's own driver.</summary>
Friend Module Input

    Private Const WM_MOUSEMOVE As Integer = &H200
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202
    Private Const MK_LBUTTON As Integer = 1

    Private ReadOnly xplatui As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
    Private ReadOnly msgtype As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
    Private ReadOnly postmethod As MethodInfo = xplatui.GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {GetType(IntPtr), msgtype, GetType(IntPtr), GetType(IntPtr)}, Nothing)

    Private Function at(ByVal p As Point) As IntPtr
        Return New IntPtr(p.Y << 16 Or p.X)
    End Function

    ''' <summary>A left-button drag from one point of the control to another: the move and the release wait in the queue while the press is handled.</summary>
    Friend Sub Drag(ByVal c As Control, ByVal fromp As Point, ByVal top As Point)
        postmethod.Invoke(Nothing, {c.Handle, [Enum].ToObject(msgtype, WM_MOUSEMOVE), New IntPtr(MK_LBUTTON), at(top)})
        postmethod.Invoke(Nothing, {c.Handle, [Enum].ToObject(msgtype, WM_LBUTTONUP), IntPtr.Zero, at(top)})
        Win.Send(c.Handle, WM_LBUTTONDOWN, New IntPtr(MK_LBUTTON), at(fromp))
        Application.DoEvents()
    End Sub

    Friend Sub Click(ByVal c As Control)
        Dim p = at(New Point(c.Width \ 2, c.Height \ 2))
        Win.Send(c.Handle, WM_LBUTTONDOWN, New IntPtr(MK_LBUTTON), p)
        Win.Send(c.Handle, WM_LBUTTONUP, IntPtr.Zero, p)
    End Sub

End Module
