Imports Xunit

' The joystick: a controller that the test attaches (the DirectInput stand-in finds it)
' moves the PTZ camera of the active live window; the stand-in server, moving the camera, locks
' its PTZ for the user and tells the program so.
<Collection("JobsTests")>
Public Class JoystickTests

    <Fact>
    Public Sub JoystickMovesTheCameraOfTheActiveLiveWindow()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:msharedlive;click:msharedlivegroup1;click:msharedliveview1", "fLiveView=+joystick", "fMsg=Yes")
                Assert.Equal({"fLiveView", "ptz lock 1", "fMsg"}, windows.Where(Function(w) w.StartsWith("f") AndAlso w <> "fObserver" OrElse w.StartsWith("ptz")))
            End Sub)
    End Sub

End Class

' In the program's process: the joystick's steps.
Public Module JoystickSteps

    ' joystick: a stick is attached; once camera 1 shows a picture in the window (at most 30 s in
    ' all), its viewer is selected, the window activated and the stick pushed right until the
    ' server has locked the camera's PTZ; then the program ends.
    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        If what <> "joystick" Then Return False
        Dim stick As New gamecontroller.GameController("Test stick", "USB 1", 3, 4)
        stick.Attach()
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim until = Date.Now.AddSeconds(30)
        Dim selected = False, pushed = False
        Steps.poll(Function()
                       Dim viewers = DirectCast(form.GetType().GetField("liveviewers", flags).GetValue(form), atscontrols2.ucLiveViewer2())
                       Dim index = Array.IndexOf(DirectCast(form.GetType().GetField("liveviewbasedevices", flags).GetValue(form), Short()), 1S)
                       If Not selected AndAlso index >= 0 AndAlso viewers(index) IsNot Nothing AndAlso viewers(index).MediaStatus >= 2 Then
                           form.GetType().GetMethod("liveviewerclickhandler", flags).Invoke(form, {viewers(index)})
                           ' Made the active window as a click on it makes it (the display is shared with other tests' windows).
                           GetType(Form).GetMethod("OnActivated", flags).Invoke(form, {EventArgs.Empty})
                           selected = True
                       End If
                       ' Right, full and three quarters in turn, so that each poll is a move.
                       pushed = Not pushed
                       If selected Then stick.Move(If(pushed, gamecontroller.GameController.RAWMAX, gamecontroller.GameController.RAWMAX * 3 \ 4), gamecontroller.GameController.RAWMAX \ 2)
                       Return ixleza.ats.servers(0).ptzlocks.ContainsKey(1S) OrElse Date.Now > until
                   End Function,
                   Sub()
                       If ixleza.ats.servers(0).ptzlocks.ContainsKey(1S) Then Console.WriteLine("ptz lock 1")
                       stick.Detach()
                       Application.OpenForms("fObserver").Close()
                   End Sub)
        Return True
    End Function

End Module
