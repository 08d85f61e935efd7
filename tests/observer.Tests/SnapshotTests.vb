Imports Xunit

' A snapshot taken in a live window of the stand-in's camera: fLiveView raises
' SaveSnapshot, fObserver hands it to fSnapshot, which stores a JPEG and its SNAPSHOTS row.
<Collection("JobsTests")>
Public Class SnapshotTests

    <Fact>
    Public Sub SnapshotOfALiveCameraLandsInTheSnapshotWindow()
        JobsTests.withstandin(Sub(xml) Return,
            Sub(folder, standin)
                Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:msharedlive;click:msharedlivegroup1;click:msharedliveview1", "fLiveView=+snap", "fMsg=Yes")
                Assert.Equal({"fLiveView", "snapshot", "fSnapshot", "fMsg"}, windows.Where(Function(w) w.StartsWith("f") AndAlso w <> "fObserver" OrElse w = "snapshot"))
            End Sub,
            Sub(folder)
                Dim db As New pelverex.cASQLData
                Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
                Dim rs = db.RunResult("SELECT filename, size FROM SNAPSHOTS")
                Assert.True(rs.Read(), "no SNAPSHOTS row")
                Dim file = IO.Path.Combine(folder, "snapshot", rs.Item(0))
                Dim size = CLng(rs.Item(1))
                db.Close()
                Assert.Equal(size, New IO.FileInfo(file).Length)
                Using picture = Drawing.Image.FromFile(file)
                    Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, picture.RawFormat.Guid)
                End Using
            End Sub)
    End Sub

End Class

' In the program's process: the live window's steps.
Public Module SnapshotSteps

    ' snap: once a viewer shows a picture (at most 20 s), selects it, presses the snapshot button
    ' and closes the main window.
    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        If what <> "snap" Then Return False
        Dim viewers = DirectCast(form.GetType().GetField("liveviewers", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), atscontrols2.ucLiveViewer2())
        Dim until = Date.Now.AddSeconds(20)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim viewer = viewers.FirstOrDefault(Function(v) v IsNot Nothing AndAlso v.MediaStatusEx >= 2 AndAlso v.GetLastTimestamp() <> 0)
                If viewer Is Nothing AndAlso Date.Now < until Then Return
                timer.Dispose()
                If viewer IsNot Nothing Then
                    form.GetType().GetMethod("liveviewerclickhandler", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {viewer})
                    Console.WriteLine("snapshot")
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find("UcPanelButton8", True)(0), {EventArgs.Empty})
                End If
                Application.OpenForms("fObserver").Close()
            End Sub
        timer.Start()
        Return True
    End Function

End Module
