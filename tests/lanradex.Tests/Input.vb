Imports System.Reflection

''' <summary>
''' Mouse and keyboard input as window messages handed to a control's own WndProc, the way the
''' Windows Forms driver delivers what the user does, and a search for a control by name or text.
''' </summary>
Friend Module Input

    ''' <summary>
    ''' WndProc is protected, so it is fetched once through reflection. Calling it delivers each
    ''' message straight away, without going through the message queue.
    ''' </summary>
    Private ReadOnly wndproc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)

    Private Sub send(ByVal c As Control, ByVal msg As Integer, ByVal wparam As Integer, ByVal x As Integer, ByVal y As Integer)
        ' lParam holds y in the high word and x in the low 16 bits, as mouse messages expect: x 5
        ' and y 31 give (31 << 16) Or 5. Reading c.Handle creates the window if it does not exist
        ' yet.
        wndproc.Invoke(c, New Object() {Message.Create(c.Handle, msg, New IntPtr(wparam), New IntPtr((y << 16) Or (x And &HFFFF)))})
    End Sub

    Public Sub Press(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal right As Boolean = False)
        ' &H201 and &H204 are the standard left and right button-down messages. The wparam value 1
        ' or 2 is the flag for the button held.
        send(c, If(right, &H204, &H201), If(right, 2, 1), x, y)
    End Sub

    Public Sub Drag(ByVal c As Control, ByVal x As Integer, ByVal y As Integer)
        ' This is a mouse-move with the left-button flag set, so the control sees a drag rather
        ' than a hover.
        send(c, &H200, 1, x, y)
    End Sub

    Public Sub Release(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, Optional ByVal right As Boolean = False)
        ' The button-up message carries wparam 0 because no button is held after the release.
        send(c, If(right, &H205, &H202), 0, x, y)
    End Sub

    Public Sub Click(ByVal c As Control, Optional ByVal right As Boolean = False)
        Press(c, 2, 2, right)
        Release(c, 2, 2, right)
    End Sub

    Public Sub Type(ByVal c As Control, ByVal text As String)
        For Each ch As Char In text
            ' Each character is sent as its own character message with its code in wparam. No
            ' key-down is sent, so only handlers of typed characters react.
            send(c, &H102, AscW(ch), 0, 0)
        Next
    End Sub

    Public Sub KeyDown(ByVal c As Control, ByVal key As Keys)
        ' Only a key-down is sent, with the Keys value as the virtual-key code.
        send(c, &H100, key, 0, 0)
    End Sub

    Public Function Find(ByVal parent As Control, ByVal name As String) As Control
        ' The search covers all descendants. If nothing matches, indexing the empty result throws.
        Return parent.Controls.Find(name, True)(0)
    End Function

    Public Function All(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        ' The walk is depth first, each match listed before those inside it, so the order follows
        ' the Controls collections.
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(DirectCast(c, T))
            found.AddRange(All(Of T)(c))
        Next
        Return found
    End Function

    Public Function Shown(ByVal c As Control) As Form
        ' The host form is 20 pixels larger than the control. DoEvents after Show lets the
        ' handles, layout and first paint finish before the test acts. The Using in each test
        ' disposes the form.
        Dim f As New Form With {.ClientSize = New Size(c.Width + 20, c.Height + 20)}
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

End Module
