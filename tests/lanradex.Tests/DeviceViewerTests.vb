Imports ixleza
Imports lanradex
Imports solrenoron
Imports Xunit

''' <summary>
''' These tests drive ucDeviceViewer through the global ats state that OpenServerData writes. The
''' viewer reads that state back through ats.servers(0) when OpenServer(0) is called.
''' </summary>
Public Class DeviceViewerTests

    ''' <summary>Server 1 (context 0) with devices 1, 2 and 5, as its DEVICES rows come from the server.</summary>
    Friend Shared Sub OpenServerData(ByVal usergroup As String)
        ' The user id 7 and internal id 1 set here are the ones the restriction test's
        ' RESTRICTIONS row must match.
        ats.admin.group = usergroup
        ats.admin.userid = 7
        ats.admin.userinternalid = 1
        Dim server As New ats.cServer With {.id = 1, .name = "Recorder one"}
        For Each id As Short In {1, 2, 5}
            Dim row = server.serverdataset.DEVICES.NewDEVICESRow()
            row.id = id
            row.name = "Camera " & id
            row.address = "127.0.0.1"
            row.port = 8000
            server.serverdataset.DEVICES.AddDEVICESRow(row)
        Next
        ' The server goes into slot 0, which OpenServer(0) opens. serverids lists its id 1.
        ats.servers(0) = server
        ats.serverids = {1S}
    End Sub

    ''' <summary>
    ''' Cell returns the first icDeviceLabel whose text matches. Passing "" finds a cell that holds
    ''' no device.
    ''' </summary>
    Private Shared Function Cell(ByVal viewer As ucDeviceViewer, ByVal text As String) As icDeviceLabel
        Return All(Of icDeviceLabel)(viewer).First(Function(l) l.Text = text)
    End Function

    <Fact>
    Public Sub ShowsTheDevicesOfAServerAndSelectsOne()
        OpenServerData("ADMINISTRATOR")
        Using viewer As New ucDeviceViewer With {.SelectionMode = SelectionModeEnum.Single}, f = Shown(viewer)
            Dim selected As New List(Of Integer)
            AddHandler viewer.DeviceSelected, Sub(index) selected.Add(index)
            viewer.OpenServer(0)
            ' Empty labels are cells without a device, so only the three device ids are compared.
            ' They are sorted first so the layout order does not matter.
            Assert.Equal({"1", "2", "5"}, All(Of icDeviceLabel)(viewer).Select(Function(l) l.Text).Where(Function(t) t <> "").OrderBy(Function(t) t))
            Assert.Equal("Recorder one", Find(viewer, "Label65").Text)

            ' The reported index is the device id minus one in both selection tests: device 5
            ' gives 4 here, device 2 gives 1 below. GetDevice(4) maps the index back to 5.
            Click(Cell(viewer, "5"))
            Assert.Equal({4}, selected)
            Assert.Equal(5S, viewer.GetDevice(4))
            ' The selected cell is drawn in gold.
            Assert.Equal(Color.Gold, Cell(viewer, "5").ForeColor)
            ' A click on an empty cell raises no DeviceSelected, so the list still holds only 4.
            Click(Cell(viewer, ""))
            Assert.Equal({4}, selected)
        End Using
    End Sub

    <Fact>
    Public Sub MultipleSelectionDragsTheClickedDeviceAndSelectsIt()
        OpenServerData("ADMINISTRATOR")
        ' In Multiple mode one click raises DragStarted with the device id as a Short and also
        ' raises DeviceSelected with its index.
        Using viewer As New ucDeviceViewer With {.SelectionMode = SelectionModeEnum.Multiple}, f = Shown(viewer)
            Dim selected As New List(Of Integer)
            Dim dragged As New List(Of Short)
            AddHandler viewer.DeviceSelected, Sub(index) selected.Add(index)
            AddHandler viewer.DragStarted, Sub(list) dragged.AddRange(list)
            viewer.OpenServer(0)
            Click(Cell(viewer, "2"))
            Assert.Equal({2S}, dragged)
            Assert.Equal({1}, selected)
        End Using
    End Sub

    <Fact>
    Public Sub ShowsOnlyTheCamerasARestrictedUserMayUse()
        OpenServerData("USER")
        ' A USER-group user with a single RESTRICTIONS row, for device 5 with rights "1", sees
        ' only that camera. The ADMINISTRATOR tests add no rows and see all three.
        Dim restriction = ats.servers(0).serverdataset.RESTRICTIONS.NewRESTRICTIONSRow()
        restriction.userid = 7
        restriction.userinternalid = 1
        restriction.deviceid = 5
        restriction.rights = "1"
        ats.servers(0).serverdataset.RESTRICTIONS.AddRESTRICTIONSRow(restriction)
        Using viewer As New ucDeviceViewer, f = Shown(viewer)
            viewer.OpenServer(0)
            Assert.Equal({"5"}, All(Of icDeviceLabel)(viewer).Select(Function(l) l.Text).Where(Function(t) t <> ""))
        End Using
    End Sub

End Class
