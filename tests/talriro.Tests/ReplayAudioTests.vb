Imports System.Reflection

''' <summary>Audio of a live tile, the events tab's LPR menu, the replay tab's go to and storage, and the wall's auto modes, against the stand-in server.</summary>
Public Class ReplayAudioTests
    Implements IDisposable

    Private ReadOnly system As New StandInSystem

    ''' <summary>fLiveView as the program's main window creates it (Tag = its live window).</summary>
    Private Function liveview() As fLiveView
        Dim form As New fLiveView With {.Tag = 1, .Size = New Size(1000, 700)}
        ' Added to the system's windows like the other forms the tests open.
        system.windows.Add(form)
        form.Show()
        form.SetWindow(1, "")
        Application.DoEvents()
        Return form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        system.Dispose()
    End Sub

    ''' <summary>The menu's items as they are when it pops up.</summary>
    Private Shared Function popup(ByVal menu As ContextMenu) As Menu.MenuItemCollection
        ' Calls the non-public OnPopup, which raises Popup so its handlers set up the items
        ' without the menu being shown.
        GetType(ContextMenu).GetMethod("OnPopup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(menu, {EventArgs.Empty})
        Return menu.MenuItems
    End Function

    ''' <summary>The replay of camera 1 from a second ago, after some seconds of recording.</summary>
    Private Function replay(ByVal seconds As Integer) As fLiveView
        Dim form = liveview()
        ' Records for the given seconds first, so there is a recording one second before now.
        Thread.Sleep(seconds * 1000)
        form.OpenReplay(0, 1, Date.UtcNow.AddSeconds(-1).ToFileTimeUtc())
        Assert.True(StandInSystem.waitfor(Function() viewer(form, 0).MediaStatusEx = 2))
        Return form
    End Function

    ''' <summary>Camera 1 (with its microphone and its speaker on port 1) in the first tile of a view of 4, selected.</summary>
    Private Function tile() As fLiveView
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Gate', 4, 0, 0, 0)")
        system.data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 0, 1, 1, 0, 0)")
        Dim form = liveview()
        form.OpenLocalView(1)
        Assert.True(StandInSystem.waitfor(Function() viewer(form, 0).MediaStatusEx = 2))
        ' Selects the tile, so the panel's audio buttons act on camera 1.
        userclick(viewer(form, 0))
        Return form
    End Function

    <Fact>
    Public Sub ListenPlaysTheSoundOfTheCameraMicrophone()
        Dim form = tile()
        ' The counter is read before the click so that any increase is due to listening;
        ' Interlocked.Read reads the 64-bit value in one step.
        Dim played = Interlocked.Read(atsaudio.CAudioPlayerClass.Played)
        userclick(named(Of Control)(form, "UcPanelButton4"))
        Assert.True(StandInSystem.waitfor(Function() Interlocked.Read(atsaudio.CAudioPlayerClass.Played) > played))
        userclick(named(Of Control)(form, "UcPanelButton5"))
    End Sub

    <Fact>
    Public Sub PushToTalkSendsTheMicrophoneToTheCameraSpeaker()
        Dim form = tile()
        Dim talk = named(Of Control)(form, "UcPanelButton21")
        Assert.True(talk.Enabled)
        Dim speaker = system.standin.recorders(0).cameras(1)
        ' Taken before the press, so only audio that arrives while the button is held passes the
        ' wait.
        Dim pressed = Date.UtcNow
        Input.Press(talk, 2, 2)
        Assert.True(StandInSystem.waitfor(Function() speaker.AudioPlayedAt > pressed))
        Input.Release(talk, 2, 2)
    End Sub

    <Fact>
    Public Sub LprMenuPutsThePlateOfAnEventOnAList()
        Dim form = liveview()
        ' An LPR event of server 1, device 1, with the plate "AB123CD" and the id "lpr-1".
        form.HandleEvent(cCommon.GetDeviceEventSource(1, 1, DeviceSource.LPR), Date.Now, 1, "plate read", "AB123CD", "lpr-1", 0)
        Dim list = named(Of ListView)(form, "SListView1")
        list.Items(0).Selected = True
        Dim items = popup(list.ContextMenu)
        ' With an LPR event selected, the menu has five items; item 1 puts the plate on a list.
        Assert.Equal(5, items.Count)
        items(1).PerformClick()
        Dim result = StandInSystem.expect(system.serveranswers, "addon", "lpr")
        Assert.Equal({"plate", "updateresult", "1"}, result.Skip(4).Take(3))
        ' Fields 4 to 6 are the command, the answer type and "1", and field 8 is the result.
        Assert.Equal("ok", result(8))
    End Sub

    <Fact>
    Public Sub GoToMovesTheReplayToTheChosenTime()
        Dim form = replay(4)
        Dim target = Date.Now.AddSeconds(-3)
        ' The time is cut to a whole second and set half a second in. Worked: 10:15:42.873 becomes
        ' 10:15:42.500, which is still shown as 10:15:42 if it moves a little either way.
        target = target.AddTicks(-(target.Ticks Mod TimeSpan.TicksPerSecond)).AddMilliseconds(500)
        whenshown(Of fGoto)(Sub(dialog)
                                named(Of DateTimePicker)(dialog, "SDateTimePicker1").Value = target
                                named(Of Button)(dialog, "SButton1").PerformClick()
                            End Sub)
        ' Item 9 of the recording bar's menu opens the Go to dialog, whose handler was registered
        ' just before.
        popup(named(Of Control)(form, "UcRecStatViewer1").ContextMenu)(9).PerformClick()
        userclick(named(Of Control)(form, "UcPanelButton16"))
        Assert.Equal(target.ToString("d.M.yyyy HH:mm:ss"), named(Of Label)(form, "Label18").Text)
    End Sub

    <Fact>
    Public Sub ReplayTabOpenedFirstStartsASecondBeforeNow()
        Dim form = liveview()
        system.openview(form)
        ' Forces the replay item on before the tab is opened, with nothing replayed yet.
        named(Of atscontrols2.ucMenuBar)(form, "UcMenuBar1").ForceItem("replay", True)
        userclick(named(Of Control)(form, "UcPanelButton16"))
        Dim shown = Date.ParseExact(named(Of Label)(form, "Label18").Text, "d.M.yyyy HH:mm:ss", Nothing)
        ' The replay is expected to start about a second before now; the 10 s range leaves room
        ' for a slow run.
        Assert.InRange(shown, Date.Now.AddSeconds(-10), Date.Now)
    End Sub

    <Fact>
    Public Sub EdgeStorageAsksTheRecorderForTheCameraOwnRecording()
        Dim form = replay(2)
        userclick(named(Of Control)(form, "UcPanelButton28"))
        ' The switch to the camera's own storage turns the recording bar orange and loads its
        ' stats from the recorder.
        Assert.Equal(Color.Orange, named(Of atscontrols2.ucRecStatViewer)(form, "UcRecStatViewer1").BaseColor)
        Assert.Equal("1", StandInSystem.expect(system.serveranswers, "media", "loadstats2")(4))
        ' The switch reopens the viewer and asks for no picture; a Go to at the replay's time does.
        whenshown(Of fGoto)(Sub(dialog) named(Of Button)(dialog, "SButton1").PerformClick())
        popup(named(Of Control)(form, "UcRecStatViewer1").ContextMenu)(9).PerformClick()
        Assert.True(StandInSystem.waitfor(Function() viewer(form, 0).MediaStatusEx = 2))
    End Sub

    <Fact>
    Public Sub WallAutoModeShowsItsViewsInTurn()
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWS VALUES(1, 'Entrance')")
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWS VALUES(2, 'Yard')")
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES VALUES(1, 2, 1, 1, 1)")
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES VALUES(2, 2, 1, 1, 2)")
        system.data.RunOnce("INSERT INTO VIDEOWALLAUTOMODES VALUES(1, 'Round')")
        ' Auto mode 1 steps from view 1 to view 2; the assertions read those views as camera 1,
        ' then camera 2, on submonitor 1 of monitor 2.
        system.data.RunOnce("INSERT INTO VIDEOWALLAUTOMODEACTIONS VALUES(1, 1, 1, 1)")
        system.data.RunOnce("INSERT INTO VIDEOWALLAUTOMODEACTIONS VALUES(1, 2, 2, 1)")
        Dim form As New fVideoWall
        system.windows.Add(form)
        form.Show()
        Application.DoEvents()
        named(Of ComboBox)(form, "SComboBox1").SelectedIndex = 0
        userclick(named(Of Control)(form, "SButton1"))
        Dim wall = named(Of atscontrols2.ucVideoWall)(form, "UcVideoWall1")
        ' Submonitor 1 of monitor 2 shows camera 1, then camera 2, as the server's refreshes tell the window.
        For Each camera In {1S, 2S}
            Assert.True(StandInSystem.waitfor(Function()
                                                  Dim refresh() As String = Nothing
                                                  ' Each poll takes every waiting answer and passes
                                                  ' each video-wall refresh to the window, since here
                                                  ' nothing else hands the refreshes on.
                                                  While system.adminanswers.TryTake(refresh)
                                                      If refresh(2) = "videowall" AndAlso refresh(4) = "refresh" Then form.MediaRefresh(refresh(5), CInt(refresh(6)))
                                                  End While
                                                  Dim server, device As Short
                                                  wall.GetDevice(2, 1, server, device)
                                                  ' And, not AndAlso, so both sides are evaluated; the
                                                  ' result is True only when server 1 shows the camera
                                                  ' of this pass.
                                                  Return server = 1 And device = camera
                                              End Function), "camera " & camera)
        Next
    End Sub

End Class
