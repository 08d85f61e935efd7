Imports System.Runtime.InteropServices

Partial Public Module ats

    ''' <summary>Posts a window message to a window (user32; under Mono the stand-in of stubs/win32 delivers it).</summary>
    <DllImport("user32.dll", EntryPoint:="PostMessageA")>
    Public Function PostMessageA(ByVal hwnd As IntPtr, ByVal msg As UInteger, ByVal wparam As IntPtr, ByVal lparam As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' A message box in the program's skin over its owner: the buttons and icon of style, the
    ''' default button given (else the first), and the button pressed as the result (Cancel, or
    ''' the only button, when it is closed).
    ''' </summary>
    Public Function MsgBox2(ByVal owner As IWin32Window, ByVal text As String, ByVal style As MsgBoxStyle, Optional ByVal title As String = "", Optional ByVal defaultresult As MsgBoxResult = 0) As MsgBoxResult
        Using dialog As New fMsg(text, style, title, defaultresult)
            showover(owner, dialog)
            Return dialog.Result
        End Using
    End Function

    ''' <summary>
    ''' Asks for a line of text in the program's skin over its owner: prompt and label, the
    ''' default text, at most maxlength characters, an image beside it; allowempty False keeps OK
    ''' off while the text is empty, a passwordchar other than ChrW(0) hides the text, trim
    ''' returns it trimmed. Nothing when cancelled.
    ''' </summary>
    Public Function InputBox(ByVal owner As IWin32Window, ByVal prompt As String, ByVal label As String, ByVal title As String, ByVal defaultvalue As String, ByVal maxlength As Integer, ByVal image As Image, Optional ByVal allowempty As Boolean = True, Optional ByVal passwordchar As Char = "*"c, Optional ByVal trim As Boolean = False) As String
        Using dialog As New fInput(prompt, label, title, defaultvalue, maxlength, image, allowempty, passwordchar)
            showover(owner, dialog)
            If dialog.DialogResult <> DialogResult.OK Then Return Nothing
            If trim Then Return dialog.Value.Trim()
            Return dialog.Value
        End Using
    End Function

    Private Sub showover(ByVal owner As IWin32Window, ByVal dialog As Form)
        Dim parent = TryCast(owner, Form)
        If parent IsNot Nothing AndAlso parent.IsHandleCreated AndAlso parent.Visible Then
            CenterParentAdjusted(parent, dialog)
            dialog.ShowDialog(parent)
        Else
            dialog.StartPosition = FormStartPosition.CenterScreen
            dialog.ShowDialog()
        End If
    End Sub

    ''' <summary>Places a form over the middle of its parent (of the screen when there is none), kept inside the screen's working area.</summary>
    Public Sub CenterParentAdjusted(ByVal parent As Form, ByVal child As Form)
        Dim area As Rectangle
        Dim center As Point
        If parent IsNot Nothing Then
            area = Screen.FromControl(parent).WorkingArea
            center = New Point(parent.Left + parent.Width \ 2, parent.Top + parent.Height \ 2)
        Else
            area = Screen.FromControl(child).WorkingArea
            center = New Point(area.Left + area.Width \ 2, area.Top + area.Height \ 2)
        End If
        Dim x As Integer = center.X - child.Width \ 2
        Dim y As Integer = center.Y - child.Height \ 2
        x = Math.Max(area.Left, Math.Min(x, area.Right - child.Width))
        y = Math.Max(area.Top, Math.Min(y, area.Bottom - child.Height))
        child.StartPosition = FormStartPosition.Manual
        child.Location = New Point(x, y)
    End Sub

    ''' <summary>
    ''' The WAN address ("address[:port]") by which the client reaches a server: the one the
    ''' administrator server gives, since the client keeps no address of its own for a server.
    ''' </summary>
    Public Function UpdateWAN(ByVal wanaddress As String) As String
        Return wanaddress
    End Function

End Module
