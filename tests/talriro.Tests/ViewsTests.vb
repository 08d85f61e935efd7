Imports System.Reflection

''' <summary>Hotspot and map views, the device grid's drag into tiles, camera functions and outputs of fLiveView, against the stand-in server.</summary>
Public Class ViewsTests
    Implements IDisposable

    Private ReadOnly system As New StandInSystem
    Private ReadOnly form As New fLiveView With {.Tag = 1, .Size = New Size(1000, 700)}

    Public Sub New()
        system.windows.Add(form)
        form.Show()
        form.SetWindow(1, "")
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        system.Dispose()
    End Sub

    ''' <summary>Camera 1 (outputs on its port 1, auto-tracking and patrol, as its type describes it to the client) chosen in its tile.</summary>
    Private Sub choosecamera1()
        system.openview(form)
        userclick(viewer(form, 1))
    End Sub

    <Fact>
    Public Sub DoubleClickedTileOpensAHotspotViewInTheHotspotWindow()
        ' The hotspot window is live window 2; the program hands the window's Hotspot to it.
        atslocal.hotspot = 2
        Dim hotspot As New fLiveView With {.Tag = 2, .Size = New Size(800, 600)}
        system.windows.Add(hotspot)
        hotspot.Show()
        hotspot.SetWindow(2, "")
        AddHandler form.Hotspot, Sub(server, device) hotspot.OpenHotspotView(server, device)
        system.openview(form)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(viewer(form, 1), {EventArgs.Empty})
        Assert.True(StandInSystem.waitfor(Function() viewer(hotspot, 0).MediaStatusEx = 2))
        Assert.Equal("Camera 1", viewer(hotspot, 0).GetCaptionText())
        Assert.False(viewer(hotspot, 1).Visible)
        ' The view that was double-clicked stays as it is.
        Assert.Equal("Camera 1", viewer(form, 1).GetCaptionText())
    End Sub

    <Fact>
    Public Sub MapSelectionOpensAViewOfItsCameras()
        ' The devices selected on the map, as fMap raises EventsSelected and the program hands them on.
        form.OpenMapView(New List(Of String) From {"dev 100 1 2", "dev 100 1 1"})
        Assert.True(StandInSystem.waitfor(Function() viewer(form, 0).MediaStatusEx = 2 AndAlso viewer(form, 1).MediaStatusEx = 2))
        Assert.Equal("Camera 2", viewer(form, 0).GetCaptionText())
        Assert.Equal("Camera 1", viewer(form, 1).GetCaptionText())
    End Sub

    <Fact>
    Public Sub CameraDraggedFromTheGridOntoATileIsShownThere()
        ' An empty view of 4 tiles, as the program makes a new one.
        system.data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Hall', 4, 0, 0, 0)")
        For position = 1 To 4
            system.data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, " & position & ", 0, 0, 0, 0)")
        Next
        form.OpenLocalView(1)
        Dim label = Input.All(Of lanradex.icDeviceLabel)(form).First(Function(l) l.Text = "2")
        Dim tile = viewer(form, 3)
        Dim target = label.PointToClient(tile.PointToScreen(New Point(tile.Width \ 2, tile.Height \ 2)))
        Input.Press(label, 2, 2)
        Input.Drag(label, target.X, target.Y)
        Input.Release(label, target.X, target.Y)
        Assert.True(StandInSystem.waitfor(Function() tile.MediaStatusEx = 2))
        Assert.Equal("Camera 2", tile.GetCaptionText())
        Assert.Equal(0, viewer(form, 0).MediaStatus)
        ' It belongs to the view now.
        answermessage(MsgBoxResult.Ok)
        userclick(named(Of Control)(form, "UcPanelButton2"))
        Assert.Equal("1 2", system.row("SELECT serverid, deviceid FROM LIVEVIEWDEVICES WHERE position=4"))
    End Sub

    <Fact>
    Public Sub CameraFunctionIsSwitchedOnInTheCamera()
        ' The user's PTZ priority as the program takes it from the user's row: 3 may use functions.
        admin.ptzpriority2 = CType(administratordataset.USERS.Select("id=" & admin.userid)(0), solrenoron.cAdministratorDataSet.USERSRow).mptzpriority
        choosecamera1()
        Dim pictures As New List(Of Byte())
        AddHandler form.SaveSnapshot, Sub(server, servername, device, devicename, time, bitmap, size) pictures.Add(CType(bitmap, Byte()))
        ' The camera writes its functions in yellow under its name: none yet.
        userclick(named(Of Control)(form, "UcPanelButton8"))
        Assert.Equal(0, yellow(pictures.Last()))
        userclick(Input.All(Of atscontrols2.ucPanelButton)(named(Of Control)(form, "UcFunction1")).First())
        Assert.True(StandInSystem.waitfor(Function()
                                              userclick(named(Of Control)(form, "UcPanelButton8"))
                                              Return yellow(pictures.Last()) > 10
                                          End Function))
    End Sub

    ''' <summary>The yellow pixels of the band where the stand-in camera writes its labels.</summary>
    Private Shared Function yellow(ByVal jpeg As Byte()) As Integer
        Using picture As New Bitmap(New MemoryStream(jpeg))
            Return Enumerable.Range(2, 140).Sum(Function(x) Enumerable.Range(20, 18).Count(Function(y)
                                                                                             Dim c = picture.GetPixel(x, y)
                                                                                             Return c.R > 170 AndAlso c.G > 170 AndAlso c.B < 110
                                                                                         End Function))
        End Using
    End Function

    <Fact>
    Public Sub OutputOfTheChosenCameraIsPulsed()
        choosecamera1()
        Dim outputs = named(Of lanradex.ucoutputs)(form, "UcOutputs1")
        Input.Press(named(Of Label)(outputs, "Label1_1"), 2, 2)
        ' The recorder tells the clients of the pulse (the box's 5 s).
        Assert.Contains("output 2 pulsed for 5 s", StandInSystem.expect(system.adminanswers, "eventex", "event"))
        Assert.Equal("output 2 pulsed for 5 s", system.standin.GetDeviceEvents(1, 1).Single().usermessage)
    End Sub

    <Fact>
    Public Sub OutputsOpenWhenAnOutputHasNoSymbolicName()
        system.openview(form)
        Dim names = servers(0).serverdataset.SYMBOLICNAMES
        names.RemoveSYMBOLICNAMESRow(CType(names.Select("deviceid=1 AND nameid=2")(0), cServerDataSet.SYMBOLICNAMESRow))
        userclick(viewer(form, 1))
        Input.Press(named(Of Label)(named(Of lanradex.ucoutputs)(form, "UcOutputs1"), "Label1_1"), 2, 2)
        Assert.Contains("output 2 pulsed for 5 s", StandInSystem.expect(system.adminanswers, "eventex", "event"))
    End Sub

End Class
