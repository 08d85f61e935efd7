Imports Xunit

''' <summary>
''' A form posts window messages to itself through user32 as the program's forms do, under
''' Mono's Windows Forms (Xvfb with a window manager).
''' </summary>
Public Class WindowMessageTests

    ''' <summary>
    ''' A bare form that passes its own Handle to user32's SendMessageA and PostMessageA.
    ''' </summary>
    Private Class PostingForm
        Inherits Form

        Private Declare Function SendMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Private Declare Function PostMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

        Public Function Post(msg As Integer, wparam As Integer) As Integer
            ' Posting queues the message and returns at once. The tests expect 1 when the message
            ' is queued.
            Return PostMessageA(Handle, CUInt(msg), New IntPtr(wparam), IntPtr.Zero)
        End Function

        Public Sub Send(msg As Integer, wparam As Integer)
            ' SendMessageA returns only after the form has handled the message.
            SendMessageA(Handle, CUInt(msg), New IntPtr(wparam), IntPtr.Zero)
        End Sub
    End Class

    Private Const WM_CLOSE As Integer = &H10
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const SC_MAXIMIZE As Integer = &HF030
    Private Const SC_RESTORE As Integer = &HF120

    ''' <summary>
    ''' Runs the form until it closes or done() holds (then closes it). False when neither
    ''' happened within a bounded wait.
    ''' </summary>
    Private Shared Function RunForm(form As PostingForm, shown As Action, done As Func(Of Boolean)) As Boolean
        ' Set when the 5 s limit passes; read after Application.Run returns.
        Dim timedout As Boolean
        Dim started = Date.UtcNow
        ' A Windows Forms timer ticks on the form's own thread, so done() can read the form
        ' directly.
        Dim poll As New Timer With {.Interval = 50}
        AddHandler poll.Tick, Sub()
                                  If done() Then
                                      form.Close()
                                  ElseIf (Date.UtcNow - started).TotalSeconds > 5 Then
                                      timedout = True
                                      form.Close()
                                  End If
                              End Sub
        ' Polling and shown start only once the window is shown, so Handle refers to a live window
        ' when messages are posted.
        AddHandler form.Shown, Sub()
                                   poll.Start()
                                   shown()
                               End Sub
        ' Stops polling so no tick calls Close on a form that is already closed.
        AddHandler form.FormClosed, Sub() poll.Stop()
        ' Blocks until the form closes, whether by a message, by done() or by the timeout.
        Application.Run(form)
        poll.Dispose()
        Return Not timedout
    End Function

    <Fact>
    Public Sub PostedCloseClosesTheForm()
        Dim form As New PostingForm
        Dim posted As Integer
        ' done never holds, so only the posted WM_CLOSE can end the run before the 5 s limit.
        Assert.True(RunForm(form, Sub() posted = form.Post(WM_CLOSE, 0), Function() False))
        Assert.Equal(1, posted)
    End Sub

    <Fact>
    Public Sub PostedMaximizeMaximizesTheForm()
        Dim form As New PostingForm With {.StartPosition = FormStartPosition.Manual, .Location = New Point(20, 20), .Size = New Size(300, 200)}
        Dim screen = Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Dim posted As Integer
        Dim maximized = RunForm(form, Sub() posted = form.Post(WM_SYSCOMMAND, SC_MAXIMIZE),
                                Function() form.Width >= screen.Width - 20 AndAlso form.Height >= screen.Height - 60)
        Assert.Equal(1, posted)
        Assert.True(maximized)
    End Sub

    <Fact>
    Public Sub SentRestoreBringsBackTheSize()
        Dim form As New PostingForm With {.StartPosition = FormStartPosition.Manual, .Location = New Point(20, 20), .Size = New Size(300, 200)}
        Dim screen = Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Dim wasmaximized As Boolean
        ' Send, unlike Post, handles the maximize before it returns.
        Dim restored = RunForm(form, Sub() form.Send(WM_SYSCOMMAND, SC_MAXIMIZE),
                               Function()
                                   ' The predicate runs in two phases. It first waits for the
                                   ' maximize, then sends restore once and waits for the original
                                   ' 300 x 200.
                                   If Not wasmaximized Then
                                       wasmaximized = form.Width >= screen.Width - 20
                                       If wasmaximized Then form.Send(WM_SYSCOMMAND, SC_RESTORE)
                                       Return False
                                   End If
                                   Return form.Size = New Size(300, 200)
                               End Function)
        Assert.True(wasmaximized)
        Assert.True(restored)
    End Sub

End Class
