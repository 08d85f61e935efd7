''' <summary>The other windows of the live part, as the program opens them, against the stand-in server.</summary>
Public Class FormsTests
    Implements IDisposable

    Private ReadOnly system As New StandInSystem

    ''' <summary>Shows the window; it is closed (as the user closes it) after the test.</summary>
    Private Function open(Of T As Form)(ByVal form As T) As T
        system.windows.Add(form)
        form.Show()
        ' Lets the form's load and show handlers run before the test reaches its controls.
        Application.DoEvents()
        Return form
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        system.Dispose()
    End Sub

    ''' <summary>The wall's contents once something is on it, as the program hands the server's refresh to the window.</summary>
    Private Sub showwall(ByVal form As fVideoWall)
        Dim refresh = StandInSystem.expect(system.adminanswers, "videowall", "media")
        ' Skips answers until one is a refresh whose space-separated field 5 has something other
        ' than "0" or empty entries, so an empty wall sent earlier is never taken for the result.
        Do While refresh(4) <> "refresh" OrElse refresh(5).Split(" "c).All(Function(field) field = "0" Or field = "")
            refresh = StandInSystem.expect(system.adminanswers, "videowall", "media")
        Loop
        ' Hands the refresh to the window as the program does, with field 5 as the text and field
        ' 6 read as an Integer.
        form.MediaRefresh(refresh(5), CInt(refresh(6)))
    End Sub

    <Fact>
    Public Sub VideoWallPutsCamerasOnASubmonitorAndAnUndividedMonitor()
        Dim form = open(New fVideoWall)
        Dim wall = named(Of atscontrols2.ucVideoWall)(form, "UcVideoWall1")
        ' Monitor 2 starts at 4 + 128 + 4; its lower left quarter is submonitor 3.
        Input.Press(wall, 136 + 32, 4 + 72)
        Input.Release(wall, 136 + 32, 4 + 72)
        ' The selection is checked before a camera is chosen, so a wrong hit point fails here and
        ' not at GetDevice.
        Assert.Equal({2, 3}, {wall.SelectedMonitor, wall.SelectedSubMonitor})
        ' Clicking the label of camera 2 puts it on the selected submonitor; the refresh that
        ' follows is what fills the wall.
        Input.Click(Input.All(Of lanradex.icDeviceLabel)(form).First(Function(l) l.Text = "2"))
        showwall(form)
        Dim server, device As Short
        ' GetDevice returns server and device through its ByRef arguments.
        wall.GetDevice(2, 3, server, device)
        Assert.Equal({1S, 2S}, {server, device})
        ' Monitor 1 is undivided: its camera goes to submonitor 0 and comes back in the refresh.
        Input.Press(wall, 4 + 64, 4 + 36)
        Input.Release(wall, 4 + 64, 4 + 36)
        ' The point (68, 40) lies inside monitor 1, which has no submonitors, so submonitor 0 is
        ' selected.
        Assert.Equal({1, 0}, {wall.SelectedMonitor, wall.SelectedSubMonitor})
        Input.Click(Input.All(Of lanradex.icDeviceLabel)(form).First(Function(l) l.Text = "1"))
        showwall(form)
        wall.GetDevice(1, 0, server, device)
        Assert.Equal({1S, 1S}, {server, device})
    End Sub

    <Fact>
    Public Sub MonitorShowsFourCameras()
        Dim form = open(New fMonitor With {.Size = New Size(640, 480)})
        ' The first argument is the tile: the expected captions put camera 1 in tile 1, at the top
        ' left, and camera 2 in tile 4, at the bottom right.
        form.OpenDevice(1, 0, 1, 0, LiveViewMonitorModes.QuadView)
        form.OpenDevice(4, 0, 2, 0, LiveViewMonitorModes.QuadView)
        Dim viewers = Input.All(Of atscontrols2.ucLiveViewer2)(form).Where(Function(v) v.Visible).ToList()
        Assert.Equal(4, viewers.Count)
        ' Four tiles are visible but only two have a camera, so the wait is for exactly two
        ' streams.
        Assert.True(StandInSystem.waitfor(Function() viewers.Where(Function(v) v.MediaStatusEx = 2).Count() = 2))
        ' Sorting by Top * 10000 + Left gives reading order, row by row, as long as Left stays
        ' below 10000; tiles without media are read as "".
        Assert.Equal({"Camera 1", "", "", "Camera 2"}, viewers.OrderBy(Function(v) v.Top * 10000 + v.Left).Select(Function(v) If(v.MediaStatus > 0, v.GetCaptionText(), "")))
    End Sub

    <Fact>
    Public Sub ExternalOutputPulsesAnObjectOutput()
        Dim form = open(New fExternalOutput)
        Dim list = named(Of ListBox)(form, "SListBox1")
        Assert.Equal({"1 - Barrier"}, list.Items.Cast(Of String)())
        list.SelectedIndex = 0
        Dim outputs = named(Of lanradex.ucoutputs)(form, "UcOutputs1")
        ' Pressing this label of the outputs control must pulse the output that the expected
        ' answer names as output 2.
        Input.Press(named(Of Label)(outputs, "Label1_1"), 2, 2)
        Dim message = StandInSystem.expect(system.adminanswers, "eventex", Nothing)
        Assert.Contains(message, Function(field) field = "output 2 pulsed for 5 s by admin")
    End Sub

    <Fact>
    Public Sub VideoWallOpensAWallView()
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWS VALUES(1, 'Entrance')")
        ' The assertions below read these rows as view 1, monitor 2, submonitor 1 or 4, server 1,
        ' and device 1 or 2.
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES VALUES(1, 2, 1, 1, 1)")
        system.data.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES VALUES(1, 2, 4, 1, 2)")
        Dim form = open(New fVideoWall)
        named(Of ListBox)(form, "SListBox1").SelectedIndex = 0
        ' Opens the view selected in the list; its devices reach the wall only through the refresh
        ' that showwall hands on.
        userclick(named(Of Control)(form, "UcPanelButton1"))
        showwall(form)
        Dim wall = named(Of atscontrols2.ucVideoWall)(form, "UcVideoWall1")
        Dim server, device As Short
        wall.GetDevice(2, 1, server, device)
        Assert.Equal({1S, 1S}, {server, device})
        wall.GetDevice(2, 4, server, device)
        Assert.Equal({1S, 2S}, {server, device})
    End Sub

End Class
