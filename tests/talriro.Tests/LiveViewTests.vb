''' <summary>fLiveView as the program's main window creates it (Tag = its live window 1..4), against the stand-in server.</summary>
Public Class LiveViewTests
    Implements IDisposable

    Private ReadOnly system As New StandInSystem
    Private ReadOnly form As New fLiveView With {.Tag = 1, .Size = New Size(1000, 700)}

    Public Sub New()
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        form.Dispose()
        system.Dispose()
    End Sub

    Private Function viewer(ByVal index As Integer) As atscontrols2.ucLiveViewer2
        Return CType(form.Controls.Find("UcLiveViewer2" & (index + 1), True).Single(), atscontrols2.ucLiveViewer2)
    End Function

    <Fact>
    Public Sub PrivateViewShowsLivePictures()
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Gate', 4, 0, 0, 0)")
        system.data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 0, 1, 2, 0, 0)")
        system.data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 1, 1, 1, 0, 0)")
        form.OpenLocalView(1)
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2 AndAlso viewer(1).MediaStatusEx = 2))
        Assert.Equal("Camera 2", viewer(0).GetCaptionText())
        Assert.Equal("Camera 1", viewer(1).GetCaptionText())
        Assert.Equal(0, viewer(2).MediaStatus)
        Assert.True(viewer(0).Visible And viewer(3).Visible And Not viewer(4).Visible)
    End Sub

End Class
