''' <summary>fLiveView as the program's main window creates it (Tag = its live window 1..4), against the stand-in server.</summary>
Public Class LiveViewTests
    Implements IDisposable

    Private ReadOnly system As New StandInSystem
    ''' <summary>
    ''' Tag 1 makes this live window 1; the fixed size keeps tile positions the same from run to
    ''' run.
    ''' </summary>
    Private ReadOnly form As New fLiveView With {.Tag = 1, .Size = New Size(1000, 700)}

    Public Sub New()
        form.Show()
        ' SetWindow runs after Show, once the form's handles exist, and DoEvents lets the
        ' resulting layout finish before any test starts.
        form.SetWindow(1, "")
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        form.Dispose()
        system.Dispose()
    End Sub

    Private Function viewer(ByVal index As Integer) As atscontrols2.ucLiveViewer2
        Return Ui.viewer(form, index)
    End Function

    ''' <summary>Opens the private view of camera 2 and camera 1 in 4 tiles and selects the first.</summary>
    Private Sub openview()
        system.openview(form)
        ' Selecting tile 0 (camera 2) makes the panel buttons used by the tests act on that
        ' camera.
        userclick(viewer(0))
    End Sub

    <Fact>
    Public Sub PrivateViewShowsLivePictures()
        openview()
        Assert.Equal("Camera 2", viewer(0).GetCaptionText())
        Assert.Equal("Camera 1", viewer(1).GetCaptionText())
        Assert.Equal(0, viewer(2).MediaStatus)
        ' Tiles 0 to 3 are visible and tile 4 is not, so the view has exactly four tiles.
        Assert.True(viewer(0).Visible And viewer(3).Visible And Not viewer(4).Visible)
    End Sub

    <Fact>
    Public Sub SharedViewShowsItsCameras()
        form.OpenSharedView(1)
        ' Captions are checked only after both streams report status 2, since the shared view
        ' connects asynchronously.
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2 AndAlso viewer(1).MediaStatusEx = 2))
        Assert.Equal("Camera 1", viewer(0).GetCaptionText())
        Assert.Equal("Camera 2", viewer(1).GetCaptionText())
    End Sub

    <Fact>
    Public Sub SnapshotRaisesSaveSnapshot()
        Dim saved As New List(Of Object())
        ' The handler keeps every argument except the time, in the order checked below.
        AddHandler form.SaveSnapshot, Sub(server, servername, device, devicename, time, bitmap, size) saved.Add({server, servername, device, devicename, bitmap, size})
        openview()
        ' The snapshot is taken of the selected tile, which is why the event names camera 2 of
        ' server 1.
        userclick(named(Of Control)(form, "UcPanelButton8"))
        Assert.Single(saved)
        Assert.Equal({CObj(1S), "Recorder 1", CObj(2S), "Camera 2"}, saved(0).Take(4))
        Dim jpeg = CType(saved(0)(4), Byte())
        ' FF D8 is the JPEG start-of-image marker, so the bitmap argument holds encoded JPEG
        ' bytes.
        Assert.Equal({&HFF, &HD8}, jpeg.Take(2).Select(Function(b) CInt(b)))
        ' The size argument is the byte count of the JPEG.
        Assert.Equal(jpeg.Length, saved(0)(5))
    End Sub

    <Fact>
    Public Sub ManualRecordingStartsOnTheRecorderAndItsEventIsListedAndClosed()
        openview()
        userclick(named(Of Control)(form, "UcPanelButton23"))
        ' Field 6 of the recorder's answer is its result.
        Assert.Equal("ok", StandInSystem.expect(system.serveranswers, "device", "manualrecordingstart")(6))
        ' Its event, handed to the window as the program hands the administrator's events on, is listed.
        Dim e = StandInSystem.expect(system.adminanswers, "eventex", "event")
        Assert.Equal("manual recording started by admin", e(7))
        ' The window receives the event as the program hands it on: source, time, type and text
        ' from fields 4 to 7, with field 13 as the event's id, which the close message must carry.
        form.HandleEvent(CInt(e(4)), cConvert.ToDate(e(5)), CInt(e(6)), e(7), "", e(13), 0)
        Dim list = named(Of ListView)(form, "SListView1")
        Assert.Equal(1, list.Items.Count)
        Assert.Contains(list.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)(), Function(item) item.Text = "manual recording started by admin")

        ' Closed with a comment: the server drops it and tells every client.
        list.Items(0).Selected = True
        ' The handler is registered before the click that opens the dialog; it types the comment
        ' and confirms.
        whenshown(Of fCloseAlarm)(Sub(dialog)
                                      named(Of TextBox)(dialog, "TextBox1").Text = "checked"
                                      named(Of Button)(dialog, "SButton1").PerformClick()
                                  End Sub)
        userclick(named(Of Control)(form, "UcPanelButton29"))
        ' After field 4 the close message carries the event id, the user's id and internal id, the
        ' comment and "1".
        Assert.Equal({e(13), CStr(admin.userid), CStr(admin.userinternalid), "checked", "1"}, StandInSystem.expect(system.adminanswers, "eventex", "close").Skip(4))
        Assert.Empty(system.standin.GetDeviceEvents(1, 2))
    End Sub

    <Fact>
    Public Sub EventWindowPreloadsTheProgramsEventsNewestFirst()
        ' Events that the program registered before its event window (live window 2) opens.
        atslocal.eventform = 2
        ' Added out of time order, so a list in insertion order would fail the newest-first
        ' assertion.
        For Each time In {"10:31:09", "10:45:13", "10:37:58"}
            eventdictionary.Add(time, New cEvent With {.eventid = time, .time = Date.Parse("2026-12-15 " & time)})
        Next
        Dim events As New fLiveView With {.Tag = 2, .Size = New Size(800, 600)}
        system.windows.Add(events)
        events.Show()
        events.SetWindow(2, "")
        ' The dictionary is shared state, so it is emptied once the window has read it, before
        ' other tests run.
        eventdictionary.Clear()
        ' Sub-item 1 holds the time; 10:45:13, 10:37:58, 10:31:09 is newest first.
        Assert.Equal({"10:45:13", "10:37:58", "10:31:09"}, named(Of ListView)(events, "SListView1").Items.Cast(Of ListViewItem)().Select(Function(item) item.SubItems(1).Text))
    End Sub

    <Fact>
    Public Sub PanTiltLocksTheCameraAndAPresetReleasesItAndTheLockButtonAsksForALock()
        openview()
        ' Selects tile 1, camera 1, so the PTZ commands name device 1.
        userclick(viewer(1))
        named(Of lanradex.ucPTZ)(form, "UcPTZ1").ExternalPanTilt(3, 0, 0)
        ' Moving the camera first locks it for device 1 with the user's internal id.
        Assert.Equal({"1", CStr(admin.userinternalid)}, StandInSystem.expect(system.serveranswers, "ptz", "lock").Skip(4))
        named(Of lanradex.ucPresets)(form, "UcPresets1").TrySelectPreset(1)
        ' Selecting a preset gives the lock back.
        Assert.Equal({"1"}, StandInSystem.expect(system.serveranswers, "ptz", "unlock").Skip(4))

        ' The PTZ lock button asks the program to keep the camera locked, and to let it go.
        Dim locks As New List(Of String)
        AddHandler form.AutoPTZLock, Sub(server, device, locked, priority) locks.Add(server & " " & device & " " & locked)
        userclick(named(Of Control)(form, "UcPanelButton25"))
        userclick(named(Of Control)(form, "UcPanelButton25"))
        ' Two clicks toggle the lock: the first asks for it and the second lets it go.
        Assert.Equal({"0 1 True", "0 1 False"}, locks)
    End Sub

    <Fact>
    Public Sub NewViewTakesACameraFromTheGridIsSavedAndDeleted()
        ' Answers the name dialog that the next click opens.
        whenshown(Of fNewLiveView)(Sub(dialog)
                                       named(Of TextBox)(dialog, "TextBox1").Text = "Lobby"
                                       named(Of Button)(dialog, "SButton1").PerformClick()
                                   End Sub)
        userclick(named(Of Control)(form, "UcPanelButton1"))
        ' A new view is stored with mode 4, a grid of four tiles.
        Assert.Equal("4", system.row("SELECT mode FROM LIVEVIEWS WHERE name='Lobby'"))

        ' The third tile chosen, then camera 1 in the device grid (its grid selects one device at a time).
        userclick(viewer(2))
        Input.Click(Input.All(Of lanradex.icDeviceLabel)(form).First(Function(l) l.Text = "1"))
        ' The grid assigns the clicked camera to the selected tile, here the third.
        Assert.True(StandInSystem.waitfor(Function() viewer(2).MediaStatusEx = 2))
        Assert.Equal("Camera 1", viewer(2).GetCaptionText())

        ' Queued before the click that asks for confirmation; Ok confirms the save and Yes, below,
        ' the delete.
        answermessage(MsgBoxResult.Ok)
        userclick(named(Of Control)(form, "UcPanelButton2"))
        ' The third tile is stored as position 3, so positions count from 1.
        Assert.Equal("1 1", system.row("SELECT serverid, deviceid FROM LIVEVIEWDEVICES WHERE position=3"))

        answermessage(MsgBoxResult.Yes)
        userclick(named(Of Control)(form, "UcPanelButton3"))
        Assert.Equal("0", system.row("SELECT COUNT(*) FROM LIVEVIEWS"))
    End Sub

    <Fact>
    Public Sub TourIsAddedAndRunFromTheTourDialog()
        openview()
        userclick(viewer(1))
        whenshown(Of fTour)(Sub(tours)
                                ' Registered inside the tour dialog's handler, before SButton3
                                ' opens the name prompt, so it answers that prompt with "Round".
                                whenshown(Of ixleza.fInput)(Sub(dialog)
                                                         Input.All(Of TextBox)(dialog).Single().Text = "Round"
                                                         Input.All(Of Button)(dialog).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                                                     End Sub)
                                named(Of Button)(tours, "SButton3").PerformClick()
                                ' "No tour" chosen and run: the dialog closes.
                                named(Of ListBox)(tours, "SListBox1").SelectedIndex = 0
                                ' Index 0 is "No tour"; running it makes the dialog close, which
                                ' lets the click on UcPanelButton9 return.
                                named(Of Button)(tours, "SButton1").PerformClick()
                            End Sub)
        userclick(named(Of Control)(form, "UcPanelButton9"))
        Assert.Equal({"1", "Round"}, StandInSystem.expect(system.serveranswers, "ptztour", "add").Skip(5).Take(2))
        ' Device 1 runs tour "0", the index of "No tour".
        Assert.Equal({"1", "0"}, StandInSystem.expect(system.serveranswers, "ptz", "runtour").Skip(4).Take(2))
    End Sub

    <Fact>
    Public Sub AutoModeShowsItsCamerasInTurn()
        ' A view of one tile; its device row carries the value 5 that both AUTOMODEACTIONS rows
        ' start with.
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Round', 1, 0, 0, 0)")
        system.data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 1, 0, 0, 5, 0)")
        ' The assertions read these actions as camera 2 first, then camera 1.
        system.data.RunOnce("INSERT INTO AUTOMODEACTIONS VALUES(5, 1, 1, 2, 1)")
        system.data.RunOnce("INSERT INTO AUTOMODEACTIONS VALUES(5, 2, 1, 1, 1)")
        form.OpenLocalView(1)
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2 AndAlso viewer(0).GetCaptionText() = "Camera 2"))
        ' Waited for only after camera 2 has shown, so the order of the two cameras is checked
        ' too.
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2 AndAlso viewer(0).GetCaptionText() = "Camera 1"))
    End Sub

    <Fact>
    Public Sub ReplayTabShowsTheRecordingOfAnEventAndTakesABookmark()
        ' Leaves recording behind the replay point, which is one second before now in UTC file
        ' time.
        Thread.Sleep(1500)
        form.OpenReplay(0, 1, Date.UtcNow.AddSeconds(-1).ToFileTimeUtc())
        Assert.True(named(Of Control)(form, "IcPanel3").Visible, "tab")
        ' The failure message carries the status and caption to show how far the replay got.
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2), viewer(0).MediaStatus & " " & viewer(0).GetCaptionText())
        Assert.Equal("Camera 1", viewer(0).GetCaptionText())

        ' A bookmark at the marked time.
        userclick(named(Of Control)(form, "UcPanelButton15"))
        ' Registered after the mark is set and before UcPanelButton26 opens the bookmark dialog.
        whenshown(Of ixleza.fBookmark)(Sub(dialog)
                                    dialog.TextBox2.Text = "Van"
                                    dialog.TextBox1.Text = "white van at the gate"
                                    named(Of Button)(dialog, "Button1").PerformClick()
                                End Sub)
        userclick(named(Of Control)(form, "UcPanelButton26"))
        ' Fields 4 and 5 of the recorder's answer are device 1 and "ok".
        Assert.Equal({"1", "ok"}, StandInSystem.expect(system.serveranswers, "bookmark", "createresult").Skip(4))
    End Sub

    <Fact>
    Public Sub LayoutsPlaceTheirTilesAlsoInFullScreen()
        ' The third column is the layout: 13 tiles for the first view, 100 for the second.
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Centre', 13, 0, 0, 0)")
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(2, 'All', 100, 0, 0, 0)")
        form.OpenLocalView(1)
        Application.DoEvents()
        ' 1 + 12: the first tile in the centre, twice the size of the others.
        Assert.Equal(13, Enumerable.Range(0, 100).Count(Function(i) viewer(i).Visible))
        ' The centre tile is twice as wide, give or take 4 pixels for rounding and borders.
        Assert.InRange(viewer(0).Width, 2 * viewer(1).Width - 4, 2 * viewer(1).Width + 4)
        Assert.True(viewer(0).Left > viewer(1).Left And viewer(0).Top > viewer(1).Top)
        form.OpenLocalView(2)
        Application.DoEvents()
        Assert.Equal(100, Enumerable.Range(0, 100).Count(Function(i) viewer(i).Visible))
        Assert.Equal(viewer(0).Width, viewer(99).Width)
        ' Full screen: the tiles take the whole window, and back.
        Dim tile = viewer(0).Size
        form.FullScreen(True)
        Application.DoEvents()
        Assert.True(viewer(0).Width > tile.Width And viewer(0).Height > tile.Height)
        form.FullScreen(False)
        Application.DoEvents()
        ' Leaving full screen must restore the tile to exactly its earlier size.
        Assert.Equal(tile, viewer(0).Size)
    End Sub

    <Fact>
    Public Sub SkipSetupSetsTheStepOfASkipBackAndTheRangeBetweenTwoMarksIsExported()
        Dim downloads As New List(Of Long())
        ' Keeps server, device and the start and end positions of each export.
        AddHandler form.MediaDownload, Sub(server, device, spos, epos, replay, storage) downloads.Add({server, device, spos, epos})
        ' Some seconds recorded first.
        Thread.Sleep(7500)
        form.OpenReplay(0, 1, Date.UtcNow.AddSeconds(-1).ToFileTimeUtc())
        Assert.True(StandInSystem.waitfor(Function() viewer(0).MediaStatusEx = 2))
        userclick(named(Of Control)(form, "UcPanelButton16"))
        ' Label18 shows the replay's time in a fixed format, so parsing does not depend on the
        ' culture.
        Dim last = Date.ParseExact(named(Of Label)(form, "Label18").Text, "d.M.yyyy HH:mm:ss", Nothing)
        ' The span button, then "other": 6 seconds.
        whenshown(Of fSpanSetup)(Sub(dialog)
                                     named(Of RadioButton)(dialog, "RadioButton5").Checked = True
                                     named(Of NumericUpDown)(dialog, "NumericUpDown1").Value = 6
                                     named(Of ComboBox)(dialog, "SComboBox1").SelectedIndex = 0
                                     ' The "other" option with 6 and the first unit sets a skip of
                                     ' 6 seconds.
                                     named(Of Button)(dialog, "SButton1").PerformClick()
                                 End Sub)
        Dim controller = named(Of Control)(form, "UcReplayController1")
        Input.Press(controller, controller.Width - 4, controller.Height - 3)
        ' A press at the bottom right of the controller, then, on the next lines, one at the top
        ' left: the skip back.
        Input.Release(controller, controller.Width - 4, controller.Height - 3)
        Input.Press(controller, 3, 3)
        Input.Release(controller, 3, 3)
        userclick(named(Of Control)(form, "UcPanelButton15"))
        Dim first = Date.ParseExact(named(Of Label)(form, "Label19").Text, "d.M.yyyy HH:mm:ss", Nothing)
        ' The first mark lies 6 s before the last: the skip moved the replay back by exactly the
        ' chosen span.
        Assert.Equal(last.AddSeconds(-6), first)

        userclick(named(Of Control)(form, "UcPanelButton17"))
        Assert.Single(downloads)
        Assert.Equal({0L, 1L}, downloads(0).Take(2))
        ' The positions are in 100-ns units: 6 s × 10,000,000 = 60,000,000.
        Assert.Equal(60000000L, downloads(0)(3) - downloads(0)(2))
    End Sub

    <Fact>
    Public Sub OrganizerPutsAViewIntoANewGroup()
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Gate', 4, 0, 0, 0)")
        whenshown(Of fOrganizer)(Sub(organizer)
                                     ' Answers the name prompt that SButton1 opens, so the new
                                     ' group is called "Floor 1".
                                     whenshown(Of ixleza.fInput)(Sub(dialog)
                                                                     Input.All(Of TextBox)(dialog).Single().Text = "Floor 1"
                                                                     Input.All(Of Button)(dialog).First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
                                                                 End Sub)
                                     named(Of Button)(organizer, "SButton1").PerformClick()
                                     named(Of ListBox)(organizer, "SListBox3").SelectedIndex = 0
                                     userclick(named(Of Control)(organizer, "UcPanelButton2"))
                                     ' Closing the organizer lets the click that opened it return.
                                     organizer.Close()
                                 End Sub)
        userclick(named(Of Control)(form, "UcPanelButton12"))
        ' The moved view is named "Gate" and the new group got id 1, giving the row "Gate 1".
        Assert.Equal("Gate 1", system.row("SELECT LIVEVIEWS.name, LIVEGROUPS.id FROM LIVEVIEWS, LIVEGROUPS WHERE LIVEGROUPS.name='Floor 1' AND livegroup=LIVEGROUPS.id"))
    End Sub

End Class
