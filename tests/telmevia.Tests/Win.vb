Imports System.Reflection

''' <summary>
''' Sends a window message through Mono's Windows Forms driver (XplatUI.SendMessage), the way the
''' driver itself delivers input to a control's WndProc.
''' </summary>
Friend Module Win

    Private ReadOnly xplatui As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
    Private ReadOnly msgtype As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
    Private ReadOnly sendmethod As MethodInfo = xplatui.GetMethod("SendMessage", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {GetType(IntPtr), msgtype, GetType(IntPtr), GetType(IntPtr)}, Nothing)

    Public Function Send(ByVal hwnd As IntPtr, ByVal msg As Integer, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As IntPtr
        Return CType(sendmethod.Invoke(Nothing, {hwnd, [Enum].ToObject(msgtype, msg), wparam, lparam}), IntPtr)
    End Function

End Module
