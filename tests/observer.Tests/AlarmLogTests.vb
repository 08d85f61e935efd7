Imports Xunit

' The administrator server's answers as the program's own handlers take them: an alarm
' closed in the live window, and the log items that the spy window lists.
<Collection("JobsTests")>
Public Class AlarmLogTests

    ' Runs the program (its events shown in live window 1) against the licensed stand-in with the
    ' actions; returns the windows and steps shown.
    Private Shared Function run(ByVal ParamArray actions() As String) As String()
        Dim windows As String() = Nothing
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                Dim db As New pelverex.cASQLData
                Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
                Assert.True(db.PrepareQuery(1, "UPDATE LOCAL SET value=? WHERE variable=?"))
                Assert.True(db.RunOnce(1, "1", "EVENTFORM"))
                Assert.True(db.Close())
                windows = StartTests.start(folder, actions).Where(Function(w) w.StartsWith("f") AndAlso w <> "fObserver" OrElse w.StartsWith("closed=") OrElse w.StartsWith("log=")).ToArray()
            End Sub)
        Return windows
    End Function

    ' The event of a manual recording, closed with a comment: the list marks it closed (image 3), and
    ' no failure is told.
    <Fact>
    Public Sub ClosedAlarmLeavesTheListWithoutAFailureMessage()
        Dim windows = run("fObserver=click:mlogin;login:admin:observer;menu;click:msharedlive;click:msharedlivegroup1;click:msharedliveview1", "fLiveView=+alarm", "fMsg=OK", "fCloseAlarm=+type:TextBox1:checked;click:SButton1", "fMsg=Yes")
        Assert.Equal({"fLiveView", "fMsg", "fCloseAlarm", "closed=3", "fMsg"}, windows)
    End Sub

    ' The server logs a second session's login and logout, and the spy window lists both, newest first.
    <Fact>
    Public Sub SpyWindowListsTheLogItemsOfTheSystem()
        Dim windows = run("fObserver=click:mlogin;login:admin:observer;menu;click:madmin;click:madmindevices", "fMsg=Yes", "fAdministration=+spy", "fSpy=+log", "fMsg=Yes")
        Dim item = "\d\d\.\d\d\.\d{4} \d\d:\d\d:\d\d \| 1/1 \| "
        Assert.Matches("^log=" & item & "logout \| admin \| " & item & "login \| admin$", windows.Single(Function(w) w.StartsWith("log=")))
    End Sub

End Class

' In the program's process: the live window's alarm and the spy window's log.
Public Module AlarmLogSteps

    Private ReadOnly flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Function field(ByVal form As Form, ByVal name As String) As Control
        Return DirectCast(form.GetType().GetProperty(name, flags).GetValue(form), Control)
    End Function

    Private Sub click(ByVal form As Form, ByVal name As String)
        GetType(Control).GetMethod("OnClick", flags).Invoke(form.Controls.Find(name, True)(0), {EventArgs.Empty})
    End Sub

    ' alarm: once a viewer shows a picture (at most 20 s), a manual recording of its camera; its
    ' event, once listed and the recording's message answered, is closed (the dialog answered by
    ' its own action); a second after the list marks it closed, its image and the end of the program.
    ' spy: the administration's Log button.
    ' log: a second session of the administrator logs in and out on a commander of its own, as a
    ' second program would; once the spy window lists two items (at most 20 s), their time, user,
    ' action and data, and the end of the program.
    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        Dim until = Date.Now.AddSeconds(20)
        Select Case what
            Case "alarm"
                Dim viewers = DirectCast(form.GetType().GetField("liveviewers", flags).GetValue(form), atscontrols2.ucLiveViewer2())
                Dim list = DirectCast(form.Controls.Find("SListView1", True)(0), ListView)
                Dim closed = Date.MaxValue, shown = False
                Steps.poll(Function() viewers.Any(Function(v) v IsNot Nothing AndAlso v.MediaStatusEx >= 2) OrElse Date.Now > until,
                           Sub()
                               form.GetType().GetMethod("liveviewerclickhandler", flags).Invoke(form, {viewers.First(Function(v) v IsNot Nothing AndAlso v.MediaStatusEx >= 2)})
                               click(form, "UcPanelButton23")
                               ' Once the recording's message is answered and its event listed.
                               Steps.poll(Function()
                                              Dim message = Application.OpenForms.Cast(Of Form).Any(Function(f) f.GetType().Name = "fMsg")
                                              shown = shown OrElse message
                                              Return shown AndAlso Not message AndAlso list.Items.Count > 0 OrElse Date.Now > until
                                          End Function,
                                          Sub()
                                              list.Items(0).Selected = True
                                              click(form, "UcPanelButton29")
                                              Steps.poll(Function()
                                                             If list.Items(0).ImageIndex = 3 AndAlso closed = Date.MaxValue Then closed = Date.Now
                                                             Return closed < Date.MaxValue AndAlso Date.Now > closed.AddSeconds(1) OrElse Date.Now > until
                                                         End Function,
                                                         Sub()
                                                             Console.WriteLine("closed=" & list.Items(0).ImageIndex)
                                                             Application.OpenForms("fObserver").Close()
                                                         End Sub)
                                          End Sub)
                           End Sub)
            Case "spy"
                ' The administration's Log button (its controls have no names).
                GetType(Control).GetMethod("OnClick", flags).Invoke(field(form, "Button2"), {EventArgs.Empty})
            Case "log"
                Dim list = DirectCast(field(form, "ListView1"), ListView)
                Dim second As New solrenor.cCommander(1, "nortevio", "observer", 0)
                second.SetConnectionParams(2, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
                AddHandler second.Status1, Sub() second.SendCommand({"user", "login", "admin", "observer", ixleza.ats.atssystem.version, "", "0", "WIN", "", "0"}, 0)
                AddHandler second.Command, Sub(sender, values, c, s) If values(3) = "login" Then second.SendCommand({"user", "logout", values(5), values(6)}, 0)
                second.Connect("127.0.0.1", ixleza.ats.atssystem.administratorport, "")
                Steps.poll(Function() list.Items.Count > 1 OrElse Date.Now > until,
                           Sub()
                               Console.WriteLine("log=" & String.Join(" | ", list.Items.Cast(Of ListViewItem).SelectMany(Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem)()).Select(Function(s) s.Text)))
                               second.Close()
                               Application.OpenForms("fObserver").Close()
                           End Sub)
            Case Else
                Return False
        End Select
        Return True
    End Function

End Module
