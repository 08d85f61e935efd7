Imports Xunit

' fDownloadManager's archive files and the player: a camera's recording downloaded to
' an archive with a password (cATSWriter), then played by fATSPlayer from `/player <file>`.
<Collection("JobsTests")>
Public Class ArchiveTests

    <Fact>
    Public Sub ArchiveDownloadedWithAPasswordPlaysFromTheCommandLine()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                IO.Directory.CreateDirectory(IO.Path.Combine(folder, "archive"))
                ' The span asked for lies in what the stand-in has recorded since it started.
                Threading.Thread.Sleep(4000)
                Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;menu:mprivatelive", "fLiveView=+click:SButton1", "fDownloadManager=+pick:SComboBox1:0;pick:SComboBox2:1;span:1;archive;click:SButton10;click:UcPanelButton1;done", "fInput=+answer:secret", "fMsg=Yes")
                Assert.Equal({"fObserver", "language=0 monitors=1", "fLiveView", "fDownloadManager", "fInput", "fMsg"}, windows)
            End Sub,
            Sub(folder)
                ' S<server>\<camera>\<date>\<HH_mm>.ats under the folder chosen, its samples encrypted.
                Dim archive = IO.Directory.GetFiles(IO.Path.Combine(folder, "archive", "S1", "1"), "*.ats", IO.SearchOption.AllDirectories).Single()
                Assert.Equal(1, IO.File.ReadAllBytes(archive)(0))

                ' The player opens it from the command line, asks its password and shows its pictures.
                IO.File.WriteAllLines(IO.Path.Combine(folder, "actions"), {"fATSPlayer=+picture", "fInput=+answer:secret", "fMsg=Yes"})
                Dim played = StartTests.start(folder, "/player", archive)
                Assert.Equal({"fATSPlayer", "fInput", "picture", "fMsg"}, played.Where(Function(w) w <> "fObserver"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteAndClearEmptyTheTaskList()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                ' All cameras queued to start now; the first task deleted, then the rest cleared
                ' (confirmed).
                Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;menu:mprivatelive", "fLiveView=+click:SButton1", "fDownloadManager=+pick:SComboBox1:0;pick:SComboBox2:0;span:1;click:UcPanelButton1;tasks;select:0;click:SButton3;tasks;click:SButton2;tasks;quit", "fMsg=Yes", "fMsg=Yes")
                Dim cameras = standin.recorders(0).dataset.DEVICES.Count
                Assert.Equal({"fObserver", "language=0 monitors=1", "fLiveView", "fDownloadManager", "tasks=" & cameras, "tasks=" & cameras - 1, "fMsg", "tasks=0", "fMsg"}, windows)
            End Sub)
    End Sub

    <Fact>
    Public Sub DownloadWhoseRecorderWasDownIsRetried()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                Threading.Thread.Sleep(4000)
                ' The program's steps ask, through the file "recorder" beside it, for the stand-in's
                ' recorder to be closed or started; the file goes once that is done.
                Dim signal = IO.Path.Combine(folder, "recorder")
                Dim run = Threading.Tasks.Task.Run(Function() StartTests.start(folder, "fObserver=+login:admin:observer;menu:mprivatelive", "fLiveView=+click:SButton1", "fDownloadManager=+pick:SComboBox1:0;pick:SComboBox2:1;span:1;recorder:Close;click:UcPanelButton1;stall;recorder:Start;due", "fMsg=Yes"))
                Dim until = Date.Now.AddSeconds(70)
                While Not run.IsCompleted AndAlso Date.Now < until
                    If IO.File.Exists(signal) Then
                        CallByName(standin.recorders(0), IO.File.ReadAllText(signal), CallType.Method)
                        IO.File.Delete(signal)
                    End If
                    Threading.Thread.Sleep(100)
                End While
                Assert.Equal({"fObserver", "language=0 monitors=1", "fLiveView", "fDownloadManager", "retry in 5 min", "fMsg"}, run.Result)
            End Sub,
            Sub(folder)
                Assert.Equal(2, IO.Directory.GetFiles(IO.Path.Combine(folder, "record"), "001_001_*.da?").Length)
            End Sub)
    End Sub

End Class

' In the program's process: the download manager's and the player's steps.
Public Module ArchiveSteps

    ' The commander of the recorder while it was down.
    Private downcommander As solrenor.cCommander

    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        Select Case what.Split(":"c)(0)
            Case "archive"
                ' Downloads go to archive files under the folder "archive" beside the program.
                DirectCast(form.Controls.Find("RadioButton4", True)(0), RadioButton).Checked = True
                form.Controls.Find("TextBox1", True)(0).Text = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "archive")
            Case "tasks"
                Console.WriteLine("tasks=" & DirectCast(form.Controls.Find("SListView1", True)(0), ListView).Items.Count)
            Case "select"
                DirectCast(form.Controls.Find("SListView1", True)(0), ListView).Items(CInt(what.Substring(7))).Selected = True
            Case "recorder"
                ' Asks the test for the recorder's Close or Start and waits (at most 10 s) until it is done.
                Dim signal = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "recorder")
                IO.File.WriteAllText(signal, what.Substring(9))
                Dim until = Date.Now.AddSeconds(10)
                While IO.File.Exists(signal) AndAlso Date.Now < until
                    Threading.Thread.Sleep(50)
                End While
            Case "stall"
                ' The running task has had no sample for the scheduler's 90 s (its last sample
                ' stamp put back), and the scheduler runs; it prints when the task is due again.
                Dim task = tasks(form).Single()
                downcommander = ixleza.ats.commanders(0)
                task.GetType().GetField("receivetimestamp").SetValue(task, ixleza.ats.timer.GetRelativeTimeStamp() - 10000L * 1000 * 91)
                invoke(form, "managedownloadtasks")
                Console.WriteLine("retry in " & Math.Round((DirectCast(task.GetType().GetField("start").GetValue(task), Date) - Date.Now).TotalMinutes) & " min")
            Case "due"
                ' Once the watchdog has connected the program to the recorder again (at most 20 s),
                ' the 5 minutes have passed: the scheduler starts the task, and the program ends when
                ' it is done.
                Dim until = Date.Now.AddSeconds(20)
                Steps.poll(Function() ixleza.ats.commanders(0) IsNot downcommander AndAlso ixleza.ats.commanders(0).ServerConnected OrElse Date.Now > until,
                           Sub()
                               Dim task = tasks(form).Single()
                               task.GetType().GetField("start").SetValue(task, Date.Now)
                               invoke(form, "managedownloadtasks")
                               Steps.run(form, "done")
                           End Sub)
            Case "answer"
                ' The input dialog's text (its controls have no names), then its OK.
                form.Controls.OfType(Of TextBox)().Single().Text = what.Substring(7)
                form.AcceptButton.PerformClick()
            Case "picture"
                ' Once the player shows a picture (at most 15 s), the program ends.
                Dim box = form.Controls.OfType(Of PictureBox)().Single()
                Dim until = Date.Now.AddSeconds(15)
                Steps.poll(Function() box.Image IsNot Nothing OrElse Date.Now > until,
                           Sub()
                               If box.Image IsNot Nothing Then Console.WriteLine("picture")
                               Application.OpenForms("fObserver").Close()
                           End Sub)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ' The download manager's tasks.
    Private Function tasks(ByVal form As Form) As IEnumerable(Of Object)
        Return DirectCast(form.GetType().GetField("downloadtasks1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), IDictionary).Values.Cast(Of Object)()
    End Function

    Private Sub invoke(ByVal form As Form, ByVal method As String)
        form.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, Nothing)
    End Sub

End Module
