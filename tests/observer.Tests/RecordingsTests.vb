Imports Xunit

' The Recordings window: fReplay2 asks the recorder for its statistics, bookmarks and
' events as it opens, fObserver hands it the answers, and a recording's row replays in a live window.
<Collection("JobsTests")>
Public Class RecordingsTests

    <Fact>
    Public Sub RecordingsWindowListsTheRecordingsAndEventsAndReplaysARow()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                ' The statistics mark two minutes that the camera recorded from their start on: the
                ' test waits for the first two minutes that began after the stand-in.
                Dim started = Date.Now
                Dim whole = started.Date.AddMinutes(Math.Floor(started.TimeOfDay.TotalMinutes / 2) * 2 + 2)
                Threading.Thread.Sleep(whole.AddSeconds(3) - started)
                standin.AddDeviceEvent(standin.recorders(0), standin.recorders(0).cameras(1), "motion")
                Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;recordings", "fReplay2=+rows", "fLiveView=+replaying", "fMsg=Yes")
                Assert.Contains("Recordings 1", windows)
                Assert.Contains("Events 1 motion", windows)
                Assert.Equal({"fReplay2", "fLiveView", "replaying", "fMsg"}, windows.Where(Function(w) w.StartsWith("f") AndAlso w <> "fObserver" OrElse w = "replaying"))
            End Sub)
    End Sub

End Class

' In the program's process: the Recordings window's steps.
Public Module RecordingsSteps

    Private Const NONPUBLIC As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        Dim until = Date.Now.AddSeconds(20)
        Select Case what
            Case "recordings"
                ' Once the recorder is online (at most 20 s), the menu's Recordings.
                Steps.poll(Function() ixleza.ats.servers(0) IsNot Nothing AndAlso ixleza.ats.servers(0).online OrElse Date.Now > until,
                           Sub() form.GetType().GetMethod("mainmenu_MenuItemClick", NONPUBLIC).Invoke(form, {"mrecordings"}))
            Case "rows"
                ' Once the list has recordings and events (at most 20 s), prints its rows (kind,
                ' device, text) and replays the first recording of camera 1.
                Dim list = form.Controls.OfType(Of ListView)().Single()
                Dim rows = Function() list.Items.Cast(Of ListViewItem)()
                Steps.poll(Function() rows().Any(Function(r) r.Text = "Recordings") AndAlso rows().Any(Function(r) r.Text = "Events") OrElse Date.Now > until,
                           Sub()
                               For Each row In rows()
                                   Console.WriteLine(String.Join(" ", row.Text, row.SubItems(2).Text, row.SubItems(5).Text).Trim())
                               Next
                               Dim recording = rows().FirstOrDefault(Function(r) r.Text = "Recordings" AndAlso r.SubItems(2).Text = "1")
                               If recording Is Nothing Then Return
                               recording.Selected = True
                               form.Controls.OfType(Of Button)().First().PerformClick()
                           End Sub)
            Case "replaying"
                ' Once the live window's first tile plays the replay (at most 20 s), the program ends.
                Steps.poll(Function() CBool(form.GetType().GetField("recordviewopen", NONPUBLIC).GetValue(form)) AndAlso DirectCast(form.GetType().GetField("liveviewers", NONPUBLIC).GetValue(form), atscontrols2.ucLiveViewer2())(0).MediaStatusEx = 2 OrElse Date.Now > until,
                           Sub()
                               If CBool(form.GetType().GetField("recordviewopen", NONPUBLIC).GetValue(form)) Then Console.WriteLine("replaying")
                               Application.OpenForms("fObserver").Close()
                           End Sub)
            Case Else
                Return False
        End Select
        Return True
    End Function

End Module
