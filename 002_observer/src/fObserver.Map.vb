' Keeps the in-memory administrator and server datasets in step with notifications about object
' elements, PTZ tours and device geolocation, then tells whichever child forms are open to
' refresh. Map handlers pass events from the live and administration forms on to the map form, and
' reload its tracking layer when the active level changes or a device moves. loadworkspace reads a
' saved layout from the observer database and reopens and places each window it lists, in item
' order. Most handlers check an open flag before touching a child form, so notifications still
' update the datasets while that form is closed.
Imports solrenor
Imports solrenor.cConvert
Imports solrenor.mStrings
Imports solrenoron.AutoScaler
Imports solrenoron.mDeclarations
Imports solrenoron.mDeclarationsImportExport
Imports solrenoron.mFolders
Imports System.Configuration.Install
Imports solrenoron
Imports ixleza
Imports System.Data.SqlClient

Partial Public Class fObserver
    Inherits telmevia.fSkin
#Region "Declaration"
#End Region
#Region "None Events"
    ''' <summary>
    ''' Removes an object element and the rows that depend on it. The external event source id is
    ''' fetched before any row is deleted, and it is handed to handleeventdeviceremove after the
    ''' element and schedule rows are gone.
    ''' </summary>
    Private Sub handleobjectelementremove(ByVal objectid As Integer, ByVal elementid As Integer)
        Dim eventsourceid As Integer
        Dim dynamicrow() As cAdministratorDataSet.DYNAMICSCHEDULERow
        Dim eventoutputrow() As cAdministratorDataSet.EVENTOUTPUTRow

        eventsourceid = cCommon.GetExternalEventSource(objectid, elementid)
        Dim row() As cAdministratorDataSet.OBJECTELEMENTSRow = _
        DirectCast(ats.administratordataset.OBJECTELEMENTS.Select("objectid=" & cConvert.ToString(objectid) & " AND elementid=" & cConvert.ToString(elementid)), _
        cAdministratorDataSet.OBJECTELEMENTSRow())
        ' Expects the element row to exist: row(0) is taken without the UBound check used for the
        ' other tables, and only the first match is removed.
        ats.administratordataset.OBJECTELEMENTS.RemoveOBJECTELEMENTSRow(row(0))

        dynamicrow = DirectCast(ats.administratordataset.DYNAMICSCHEDULE.Select("objectid=" & cConvert.ToString(objectid) & " AND elementid=" & cConvert.ToString(elementid)), cAdministratorDataSet.DYNAMICSCHEDULERow())
        ' At most one dynamic schedule row is removed, the first match; if there is none, the
        ' element removal still goes on.
        If UBound(dynamicrow) > -1 Then ats.administratordataset.DYNAMICSCHEDULE.RemoveDYNAMICSCHEDULERow(dynamicrow(0))

        handleeventdeviceremove(eventsourceid)

        eventoutputrow = DirectCast(ats.administratordataset.EVENTOUTPUT.Select("objectid=" & cConvert.ToString(objectid) & " AND elementid=" & cConvert.ToString(elementid)), cAdministratorDataSet.EVENTOUTPUTRow())
        ' Every event output row for the pair is removed; an empty Select result has UBound -1, so
        ' the loop body never runs.
        For index As Integer = 0 To UBound(eventoutputrow)
            ats.administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrow(index))
        Next
    End Sub
    ''' <summary>
    ''' Passes the server's result to the administration form as a REMOVE callback; the result is
    ''' dropped if that form is closed.
    ''' </summary>
    Private Sub handleobjectelementremoveresult(ByVal objectid As Integer, ByVal elementid As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectElementCallback("REMOVE", objectid, elementid, result)
    End Sub
    ''' <summary>
    ''' servercontext indexes ats.servers directly, so it is zero-based: server id 3 maps to
    ''' ats.servers(2), matching the serverid - 1 used in maprefreshtrackinglayer. New tours start
    ''' with random set to 0.
    ''' </summary>
    Private Sub handleptztouradd(ByVal servercontext As Short, ByVal tourid As Integer, ByVal deviceid As Short, ByVal name As String, ByVal tourresumetime As Integer)
        Dim newrow As cServerDataSet.TOURSRow
        newrow = DirectCast(ats.servers(servercontext).serverdataset.TOURS.NewRow, cServerDataSet.TOURSRow)
        newrow.id = tourid
        newrow.deviceid = deviceid
        newrow.name = name
        newrow.resumetime = tourresumetime
        newrow.random = 0
        ats.servers(servercontext).serverdataset.TOURS.AddTOURSRow(newrow)
        ' The TOURS table is updated whether or not a live form is open, but only liveform1 is
        ' asked to refresh its tour list.
        If Not liveformopen1 Then Exit Sub
        liveform1.RefreshCallback("TOURS", servercontext, deviceid)
    End Sub
    ''' <summary>
    ''' Clears the device's tourid only when that device is running this tour, so removing an idle
    ''' tour does not stop a different one. AcceptChanges keeps the edit from showing as a pending
    ''' change.
    ''' </summary>
    Private Sub handleptztourremove(ByVal servercontext As Short, ByVal tourid As Integer, ByVal deviceid As Short)
        Dim devicerow() As cServerDataSet.DEVICESRow = DirectCast(ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid) & " AND tourid=" & cConvert.ToString(tourid)), cServerDataSet.DEVICESRow())
        If UBound(devicerow) > -1 Then
            devicerow(0).tourid = 0
            devicerow(0).AcceptChanges()
        End If

        ' Actions are removed before the tour row, so no TOURACTIONS row is left pointing at a
        ' tour that no longer exists.
        Dim actionrow() As cServerDataSet.TOURACTIONSRow = DirectCast(ats.servers(servercontext).serverdataset.TOURACTIONS.Select("tourid=" & cConvert.ToString(tourid) & " AND deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.TOURACTIONSRow())
        For index As Integer = 0 To UBound(actionrow)
            ats.servers(servercontext).serverdataset.TOURACTIONS.RemoveTOURACTIONSRow(actionrow(index))
        Next

        Dim tourrow() As cServerDataSet.TOURSRow = DirectCast(ats.servers(servercontext).serverdataset.TOURS.Select("id=" & cConvert.ToString(tourid) & " AND deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.TOURSRow())
        For index As Integer = 0 To UBound(tourrow)
            ats.servers(servercontext).serverdataset.TOURS.RemoveTOURSRow(tourrow(index))
        Next
        If Not liveformopen1 Then Exit Sub
        liveform1.RefreshCallback("TOURS", servercontext, deviceid)
    End Sub
    ''' <summary>
    ''' Replaces a tour's action list as a whole: the old actions for this tour and device are
    ''' deleted, then rebuilt from tourdata in order.
    ''' </summary>
    Private Sub handleptztourupdate(ByVal servercontext As Short, ByVal tourid As Integer, ByVal deviceid As Short, ByVal tourdata As String, ByVal tourresumetime As Integer, ByVal tourrandom As Integer)
        Dim actionrow() As cServerDataSet.TOURACTIONSRow = DirectCast(ats.servers(servercontext).serverdataset.TOURACTIONS.Select("tourid=" & cConvert.ToString(tourid) & " AND deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.TOURACTIONSRow())
        For index As Integer = 0 To UBound(actionrow)
            ats.servers(servercontext).serverdataset.TOURACTIONS.RemoveTOURACTIONSRow(actionrow(index))
        Next

        ' ASplit(1, ...) splits tourdata into one string per action, and ASplit(0, ...) splits
        ' each action into fields.
        Dim rowarray() As String = ASplit(1, tourdata)

        For index As Integer = 0 To UBound(rowarray)
            Dim elementarray() As String = ASplit(0, rowarray(index))

            ' Each action needs at least three fields, in the order preset, speed, delay;
            ' presettype is always stored as 0.
            Dim presetid As Integer = ToInteger(elementarray(0))
            Dim presettype As Integer = 0
            Dim speed As Integer = ToInteger(elementarray(1))
            Dim delay As Integer = ToInteger(elementarray(2))

            Dim newrow As cServerDataSet.TOURACTIONSRow = ats.servers(servercontext).serverdataset.TOURACTIONS.NewTOURACTIONSRow
            With newrow
                .tourid = tourid
                ' actionid is the 1-based position in tourdata, so the third action gets actionid
                ' 3, whatever actionids the deleted rows had.
                .actionid = index + 1
                .deviceid = deviceid
                .presetid = presetid
                .presettype = presettype
                .speed = speed
                .delay = delay
            End With
            ats.servers(servercontext).serverdataset.TOURACTIONS.AddTOURACTIONSRow(newrow)
        Next

        ' The tour is looked up by id alone, not by id and device as in handleptztourremove. The
        ' first match is updated, and it must exist.
        Dim tourrow() As cServerDataSet.TOURSRow = DirectCast(ats.servers(servercontext).serverdataset.TOURS.Select("id=" & cConvert.ToString(tourid)), cServerDataSet.TOURSRow())
        tourrow(0).resumetime = tourresumetime
        tourrow(0).random = tourrandom
        tourrow(0).AcceptChanges()
    End Sub
    ''' <summary>
    ''' Records that the device is now running the tour; a device id not in the dataset is ignored.
    ''' </summary>
    Private Sub handleptzruntour(ByVal servercontext As Short, ByVal deviceid As Short, ByVal tourid As Integer, ByVal userid As Integer, ByVal userinternalid As Integer)
        Dim devicerow() As cServerDataSet.DEVICESRow = DirectCast(ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
        If UBound(devicerow) = -1 Then Exit Sub
        devicerow(0).tourid = tourid
        devicerow(0).AcceptChanges()
    End Sub
    ''' <summary>
    ''' The player is not opened while the administration form is open. On first use it is placed
    ''' with ADAPTIVE2, and after that it is only brought to the front.
    ''' </summary>
    Private Sub handlemplayer()
        If administrationformopen Then Exit Sub
        If Not playerformopen Then placeform("playerform", PlaceModeEnum.ADAPTIVE2)
        playerform.Activate()
    End Sub
    ''' <summary>
    ''' Clearing the flag makes the next handlemplayer create and place a new player form; the main
    ''' form then takes focus back.
    ''' </summary>
    Private Sub playerform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles playerform.FormClosed
        playerformopen = False
        Activate()
    End Sub
    ''' <summary>
    ''' Three cases: a closed map is created and placed; an open map with no parent is floating and
    ''' is just activated; a map pinned into another form is unpinned.
    ''' </summary>
    Private Sub mapopenhandler() Handles liveform1.MapOpen, administrationform.MapOpen
        If Not mapformopen Then
            placeform("mapform", PlaceModeEnum.ADAPTIVE)
        ElseIf mapform.Parent Is Nothing Then
            mapform.Activate()
        Else
            mapform.ForceUnpin()
        End If
    End Sub
    ''' <summary>
    ''' True for any tag that does not start with "dev " (case-sensitive, trailing space included):
    ''' "dev 12" gives False, "device" gives True.
    ''' </summary>
    Private Function nodeviceevent(ByVal s As String) As Boolean
        Return Not s.StartsWith("dev ")
    End Function
    ''' <summary>
    ''' Enables or disables a map function at the given index; ignored while the map is closed.
    ''' </summary>
    Private Sub administrationform_MapFunction(ByVal index As Integer, ByVal enable As Boolean) Handles administrationform.MapFunction
        If Not mapformopen Then Exit Sub
        mapform.EnableFunction(index, enable)
    End Sub
    ''' <summary>
    ''' Stores the device's new level and coordinates and marks them accepted. A missing device is
    ''' ignored.
    ''' </summary>
    Private Sub handledeviceupdategeolocation(ByVal servercontext As Short, ByVal deviceid As Short, ByVal levelid As Integer, ByVal mapcoorx As Double, ByVal mapcoory As Double)
        Dim devicerow() As cServerDataSet.DEVICESRow = DirectCast(ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
        If UBound(devicerow) = -1 Then Exit Sub
        With devicerow(0)
            .geolevel = levelid
            .geocoorx = mapcoorx
            .geocoory = mapcoory
            .AcceptChanges()
        End With

        ' Refreshes the active level, not levelid. Because that layer is selected by geolevel, a
        ' device moved to another level drops off the map shown.
        If Not mapformopen Then Exit Sub
        maprefreshtrackinglayer(activemaplevel)
    End Sub
    Private Sub handledeviceupdategeolocationresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.DeviceCallback(servercontext, "GEOLOCATION", cConvert.ToString(deviceid), result)
    End Sub
    ''' <summary>
    ''' Builds two parallel lists for the map form, one entry per server in ats.serverids order: the
    ''' server id and that server's devices on the level, sorted by id. Entry i of each list
    ''' describes the same server.
    ''' </summary>
    Private Sub maprefreshtrackinglayer(ByVal levelid As Integer)
        Dim devicerow() As cServerDataSet.DEVICESRow
        Dim devicerowlist As New List(Of cServerDataSet.DEVICESRow())
        Dim restriction As String, serverid As Short
        Dim serveridlist As New List(Of Short)

        ' Level 0 means no map level is active, so nothing is sent to the map form.
        If levelid = 0 Then Exit Sub

        For index As Integer = 0 To UBound(ats.serverids)
            serverid = ats.serverids(index)
            ' ats.serverids holds 1-based ids while ats.servers is 0-based, hence serverid - 1.
            restriction = ats.GetRestrictionString(False, serverid - 1, {})
            ' A restriction of "ALL" means no device filter. Any other value is put into the
            ' IN(...) clause as the id list, so for servers 1 and 2 on level 4, server 2 is
            ' queried with "geolevel=4 AND id IN(...)" on ats.servers(1).
            If restriction = "ALL" Then
                devicerow = DirectCast(ats.servers(serverid - 1).serverdataset.DEVICES.Select("geolevel=" & cConvert.ToString(levelid), "id ASC"), cServerDataSet.DEVICESRow())
            Else
                devicerow = DirectCast(ats.servers(serverid - 1).serverdataset.DEVICES.Select("geolevel=" & cConvert.ToString(levelid) & " AND id IN(" & restriction & ")", "id ASC"), cServerDataSet.DEVICESRow())
            End If
            devicerowlist.Add(devicerow)
            serveridlist.Add(serverid)
        Next
        mapform.RefreshTrackingLayer(levelid, serveridlist, devicerowlist)
    End Sub
    Private Sub mapsynchroeventhandler(ByVal eventtag As String) Handles liveform1.MapSynchroEvent, liveform2.MapSynchroEvent, liveform3.MapSynchroEvent, liveform4.MapSynchroEvent, administrationform.MapSynchroEvent

        ' The tag is split on spaces and its second token is the target level, so the tag needs at
        ' least two tokens, even when the map is closed. For example "x 5 ..." moves to level 5.
        Dim data() As String = eventtag.Split(" "c)
        Dim levelid As Integer = ToInteger(data(1))
        Dim changelevel As Boolean

        If Not mapformopen Then Exit Sub
        ' On a level change the map must accept the new level first. If it refuses, the handler
        ' stops without syncing and activemaplevel keeps its old value. If it accepts, the
        ' tracking layer is reloaded for the new level before activemaplevel is updated.
        If activemaplevel <> levelid Then
            changelevel = mapform.ChangeMapLevel(levelid)
            If Not changelevel Then Exit Sub
            maprefreshtrackinglayer(levelid)
            activemaplevel = levelid
        End If

        ' Centres on the device described by the tag, using the locally stored map zoom.
        mapform.SynchroDevice(eventtag, ats.atslocal.mapzoom)
    End Sub
    ''' <summary>
    ''' Adds the event marker, then reloads the active level's tracking layer so device positions
    ''' stay current next to it.
    ''' </summary>
    Private Sub mapaddeventhandler(ByVal levelid As Integer, ByVal eventx As Double, ByVal eventy As Double, ByVal eventsourceid As Integer, ByVal eventticks As Long) Handles liveform1.MapAddEvent, liveform2.MapAddEvent, liveform3.MapAddEvent, liveform4.MapAddEvent
        If Not mapformopen Then Exit Sub
        mapform.AddEvent(levelid, eventx, eventy, eventsourceid, eventticks)
        maprefreshtrackinglayer(activemaplevel)
    End Sub
    ''' <summary>
    ''' Restores a saved window layout. It does nothing while the administration form is open, and
    ''' the count of WORKSPACE rows decides whether any items are read.
    ''' </summary>
    Private Sub loadworkspace(ByVal id As Integer)
        Dim count, index As Integer
        Dim workspaceitem As cWorkspaceItem
        Dim workspaceitemlist As New List(Of cWorkspaceItem)

        If administrationformopen Then Exit Sub
        ' With no WORKSPACE rows the item list stays empty and the loop below does nothing.
        ats.observerset = ats.observerdata.RunResult("SELECT COUNT(id) FROM WORKSPACE")
        ats.observerset.Read()
        count = ToInteger(ats.observerset.Item(0))

        If count <> 0 Then
            ' Columns are read by position: 2 is the window name, 3 to 6 are left, top, width and
            ' height, and 7 to 9 are three numeric parameters. Items are ordered by itemid, and
            ' that order matters because a MAP item can only pin into a live form that is already
            ' open.
            ats.observerset = ats.observerdata.RunResult("SELECT * FROM WORKSPACEITEM WHERE spaceid=" & cConvert.ToString(id) & " ORDER BY itemid")
            While ats.observerset.Read()
                workspaceitem = New cWorkspaceItem
                workspaceitem.itemname = ats.observerset.Item(2)
                workspaceitem.locationx = ToInteger(ats.observerset.Item(3))
                workspaceitem.locationy = ToInteger(ats.observerset.Item(4))
                workspaceitem.sizewidth = ToInteger(ats.observerset.Item(5))
                workspaceitem.sizeheight = ToInteger(ats.observerset.Item(6))
                workspaceitem.paramlong1 = ToInteger(ats.observerset.Item(7))
                workspaceitem.paramlong2 = ToInteger(ats.observerset.Item(8))
                workspaceitem.paramlong3 = ToInteger(ats.observerset.Item(9))
                workspaceitemlist.Add(workspaceitem)
            End While
        End If

        ' Each item is matched by name. For a LIVE item, paramlong1 = 1 opens local view
        ' paramlong2 and 2 opens shared view paramlong2, and paramlong3 = 1 turns on full screen.
        For index = 0 To workspaceitemlist.Count - 1
            Dim itemname = workspaceitemlist(index).itemname

            If itemname = "LIVE1" Then
                If Not liveformopen1 Then
                    placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                    liveform1.SetWindow(1, "")
                End If

                ' Position and size are applied even when the form was already open, so a restored
                ' workspace also moves windows that were open.
                liveform1.Left = workspaceitemlist(index).locationx
                liveform1.Top = workspaceitemlist(index).locationy
                liveform1.Width = workspaceitemlist(index).sizewidth
                liveform1.Height = workspaceitemlist(index).sizeheight
                liveform1.FullScreen(workspaceitemlist(index).paramlong3 = 1)
                If workspaceitemlist(index).paramlong1 = 1 Then
                    liveform1.OpenLocalView(workspaceitemlist(index).paramlong2, False, True)
                End If
                If workspaceitemlist(index).paramlong1 = 2 Then
                    liveform1.OpenSharedView(workspaceitemlist(index).paramlong2, False, True)
                End If

            ElseIf itemname = "LIVE2" Then
                If Not liveformopen2 Then
                    placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                    liveform2.SetWindow(2, "")
                End If

                liveform2.Left = workspaceitemlist(index).locationx
                liveform2.Top = workspaceitemlist(index).locationy
                liveform2.Width = workspaceitemlist(index).sizewidth
                liveform2.Height = workspaceitemlist(index).sizeheight
                liveform2.FullScreen(workspaceitemlist(index).paramlong3 = 1)
                If workspaceitemlist(index).paramlong1 = 1 Then
                    liveform2.OpenLocalView(workspaceitemlist(index).paramlong2, True, True)
                End If
                If workspaceitemlist(index).paramlong1 = 2 Then
                    liveform2.OpenSharedView(workspaceitemlist(index).paramlong2, True, True)
                End If

            ElseIf itemname = "LIVE3" Then
                If Not liveformopen3 Then
                    placeform("liveform3", PlaceModeEnum.ADAPTIVE)
                    liveform3.SetWindow(3, "")
                End If

                liveform3.Left = workspaceitemlist(index).locationx
                liveform3.Top = workspaceitemlist(index).locationy
                liveform3.Width = workspaceitemlist(index).sizewidth
                liveform3.Height = workspaceitemlist(index).sizeheight
                liveform3.FullScreen(workspaceitemlist(index).paramlong3 = 1)
                If workspaceitemlist(index).paramlong1 = 1 Then
                    liveform3.OpenLocalView(workspaceitemlist(index).paramlong2, True, True)
                End If
                If workspaceitemlist(index).paramlong1 = 2 Then
                    liveform3.OpenSharedView(workspaceitemlist(index).paramlong2, True, True)
                End If

            ElseIf itemname = "LIVE4" Then
                If Not liveformopen4 Then
                    placeform("liveform4", PlaceModeEnum.ADAPTIVE)
                    liveform4.SetWindow(4, "")
                End If

                liveform4.Left = workspaceitemlist(index).locationx
                liveform4.Top = workspaceitemlist(index).locationy
                liveform4.Width = workspaceitemlist(index).sizewidth
                liveform4.Height = workspaceitemlist(index).sizeheight
                liveform4.FullScreen(workspaceitemlist(index).paramlong3 = 1)
                If workspaceitemlist(index).paramlong1 = 1 Then
                    liveform4.OpenLocalView(workspaceitemlist(index).paramlong2, True, True)
                End If
                If workspaceitemlist(index).paramlong1 = 2 Then
                    liveform4.OpenSharedView(workspaceitemlist(index).paramlong2, True, True)
                End If

            ElseIf itemname = "REPLAY" Then
                If Not replayformopen Then placeform("replayform", PlaceModeEnum.ADAPTIVE)
                replayform.Left = workspaceitemlist(index).locationx
                replayform.Top = workspaceitemlist(index).locationy
                replayform.Width = workspaceitemlist(index).sizewidth
                replayform.Height = workspaceitemlist(index).sizeheight
            ElseIf itemname = "MAP" Then
                ' For MAP, a sizewidth of 0 means minimized. Otherwise paramlong1 = 0 applies a
                ' floating position, and 1 to 4 pin the map into that live form using paramlong2;
                ' pinning is skipped if that live form is not open.
                If Not mapformopen Then
                    placeform("mapform", PlaceModeEnum.ADAPTIVE)
                ElseIf Not mapform.Parent Is Nothing Then
                    mapform.ForceUnpin()
                End If

                If workspaceitemlist(index).sizewidth = 0 Then
                    mapform.WindowState = FormWindowState.Minimized
                Else
                    If mapform.WindowState <> FormWindowState.Normal Then
                        mapform.WindowState = FormWindowState.Normal
                    End If

                    If workspaceitemlist(index).paramlong1 = 0 Then
                        mapform.Left = workspaceitemlist(index).locationx
                        mapform.Top = workspaceitemlist(index).locationy
                        mapform.Width = workspaceitemlist(index).sizewidth
                        mapform.Height = workspaceitemlist(index).sizeheight
                    Else
                        Select Case workspaceitemlist(index).paramlong1
                            Case 1
                                If liveformopen1 Then mappinhandler(liveform1, workspaceitemlist(index).paramlong2)
                            Case 2
                                If liveformopen2 Then mappinhandler(liveform2, workspaceitemlist(index).paramlong2)
                            Case 3
                                If liveformopen3 Then mappinhandler(liveform3, workspaceitemlist(index).paramlong2)
                            Case 4
                                If liveformopen4 Then mappinhandler(liveform4, workspaceitemlist(index).paramlong2)
                        End Select
                    End If
                End If
            ElseIf itemname = "MAIN" Then
                ' For MAIN, a sizewidth of 0 minimizes the main form instead of applying the
                ' geometry.
                If workspaceitemlist(index).sizewidth = 0 Then
                    WindowState = FormWindowState.Minimized
                Else
                    If WindowState <> FormWindowState.Normal Then
                        WindowState = FormWindowState.Normal
                    End If

                    Left = workspaceitemlist(index).locationx
                    Top = workspaceitemlist(index).locationy
                    Width = workspaceitemlist(index).sizewidth
                    Height = workspaceitemlist(index).sizeheight
                End If
            ElseIf itemname = "BUTTONS" Then
                ' Exit Sub here ends all of loadworkspace, not just this item. With no custom
                ' buttons, or without the ADDITIONAL permission, any item after BUTTONS in itemid
                ' order is not restored.
                Dim buttoncount As Integer = getcustombuttonrows()
                If buttoncount = 0 Then Exit Sub
                If Not buttonsformopen Then
                    If Not ats.GetCommonPermission(ats.CommonPermissions.ADDITIONAL, True) Then Exit Sub
                    ' A new buttons form is sized to the button count and set up before the saved
                    ' position is applied.
                    placeform("buttonsform", PlaceModeEnum.CENTER)
                    buttonsform.DimensionCallback(buttoncount)
                    buttonsform.SetupCallback()
                End If
                buttonsform.Left = workspaceitemlist(index).locationx
                buttonsform.Top = workspaceitemlist(index).locationy
                ' paramlong1 = 1 ticks CheckBox1; any other value leaves the box unchanged and
                ' never clears it.
                If workspaceitemlist(index).paramlong1 = 1 Then buttonsform.CheckBox1.Checked = True
            End If
        Next
    End Sub
#End Region
End Class
