Imports Xunit

' fDownloadManager through the program: a camera's recording downloaded to a local clip.
'  Not beside JobsTests: run at the same time, the two made each other's windows fail.
<Collection("JobsTests")>
Public Class DownloadTests

    <Fact>
    Public Sub DownloadOfARecordingStoresALocalClip()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                ' The span asked for (whole seconds) lies in what the stand-in has recorded since it started.
                Threading.Thread.Sleep(4000)
                ' The live window's button opens the download manager; More >> shows its lower panels
                ' inside the window; Camera 1 (it records all the time) for a second that has passed,
                ' queued to start now.
                Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;menu:mprivatelive", "fLiveView=+click:SButton1", "fDownloadManager=+click:SButton6;inside:Panel3:Panel1;pick:SComboBox1:0;pick:SComboBox2:1;span:1;click:UcPanelButton1;done", "fMsg=Yes")
                Assert.Equal({"fObserver", "language=0 monitors=1", "fLiveView", "fDownloadManager", "inside Panel3 Panel1", "fMsg"}, windows)
            End Sub,
            Sub(folder)
                Dim db As New pelverex.cASQLData
                Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
                Dim rs = db.RunResult("SELECT deviceid, filename, filesize FROM MEDIASCENES")
                Assert.True(rs.Read(), "no media scene stored")
                Dim row = {rs.Item(0), rs.Item(1), rs.Item(2)}
                db.Close()
                Assert.Equal("1", row(0))
                Assert.True(CLng(row(2)) > 0 AndAlso IO.Directory.GetFiles(folder, IO.Path.GetFileName(row(1)) & ".da?", IO.SearchOption.AllDirectories).Length = 2, String.Join("|", row))
            End Sub)
    End Sub

End Class
