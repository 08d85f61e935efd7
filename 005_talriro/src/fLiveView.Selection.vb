' Handles the live view form's selection state, the event list, and toolbar and menu actions that
' turn user input into string-array commands for a camera's server. Per-viewer arrays hold 1-based
' server numbers, where 0 means no server, and cluster entries take precedence over base entries.
' Each command handler checks liveviewindex and MediaStatus, resolves the server and device,
' checks a permission, then calls SendCommand on that server's commander; where the result is
' checked, -1 brings up the common error text. refreshviewers reopens media, then calls
' refreshviewer for the active viewer and refreshrecordingstates2 to repaint the caption bars.
' togglereplaystorage switches the replay source and reopens every visible viewer with the stream
' that getlivestream or getrecordstream picks.
Imports System.Threading
Imports PELVEREX.PELVEREX
Imports solrenoron.cCommon
Imports System.Drawing.Imaging
Imports ixleza.ats
Imports solrenor

Partial Public Class fLiveView
    Inherits telmevia.fSkin

#Region "Selection support"

    ''' <summary>
    ''' Ends a drag selection by removing each selector added during the drag, repainting Panel2 and
    ''' returning all drag fields to idle. The loop bound comes from dragdevicelist while the loop
    ''' indexes dragselectorlist, so the two lists are expected to stay the same length.
    ''' </summary>
    Private Sub resetdragselection()

        Dim i As Integer
        For i = 0 To dragdevicelist.Count - 1
            dragselectorlist(i).RemoveFromContainer()
        Next
        ' Passing False repaints Panel2 only, not its child controls.
        Panel2.Invalidate(False)

        ' Restores the selection frame on the active viewer only when a drag asked for it and a
        ' viewer is active, since -1 means none.
        If dragreselect = True And liveviewindex > -1 Then
            selector.SelectControl(liveviewers(liveviewindex))
        End If

        ' Idle state is index -1, count 0 and both flags cleared. The selector list is emptied
        ' only after its items have been detached, so the next drag starts with none.
        dragindex = -1
        dragcount = 0
        dragreselect = False
        dragflag = False
        dragselectorlist.Clear()

    End Sub

#End Region

#Region "Eventview: user selects alarm/event"
    ''' <summary>
    ''' Opens the event view for the one event row the user picked and ignores empty or multiple
    ''' selections. eventitemlist is indexed by list row, so it must stay in the same order as the
    ''' SListView1 items.
    ''' </summary>
    Private Sub SListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SListView1.SelectedIndexChanged
        Dim index As Integer
        Dim eventsource As Integer

        If SListView1.SelectedItems.Count <> 1 Then
            Exit Sub
        End If

        index = SListView1.SelectedIndices(0)

        'get source and type of selected event
        eventsource = eventitemlist(index).eventsourceid
        ' A negative source id has nothing to open, so the current view stays as it is.
        If eventsource < 0 Then
            Exit Sub
        End If

        ' With auto-select on, a source for which iseventviewtotalempty2 returns True is skipped,
        ' so the live view is not closed for nothing.
        If eventautoselect Then
            If iseventviewtotalempty2(eventsource) Then
                Exit Sub
            End If
        End If

        ' The live view is closed before the event view opens. The map is synced here only when
        ' auto-select is off.
        closeliveview(False)
        openeventview(eventsource)
        If Not eventautoselect Then
            mapsynchronizeevent(eventsource, False)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Opens the external output form only for users who hold the AllowExtOutput common permission.
    ''' Otherwise the no-access message is shown and no event is raised.
    ''' </summary>
    Private Sub UcPanelButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton14.Click
        Dim requirePermission As CommonPermissions

        'permission check
        Dim hassecurity As Boolean = True
        requirePermission = CommonPermissions.AllowExtOutput
        If GetCommonPermission(requirePermission, hassecurity) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        RaiseEvent OpenExternalOutputForm()

    End Sub

    ''' <summary>
    ''' Sends a function on/off toggle from UcFunction1 to the active camera as a ptzspecial
    ''' command. It needs MediaStatus 2 or higher, a higher bar than the recording handlers, which
    ''' accept 1.
    ''' </summary>
    Private Sub UcFunction1_FunctionEvent(ByVal id As Integer, ByVal state As Boolean) Handles UcFunction1.FunctionEvent

        Dim baseserver As Short
        Dim basedevice As Short
        Dim command(7) As String

        If liveviewindex = -1 Then
            Exit Sub
        End If
        If liveviewers(liveviewindex).MediaStatus < 2 Then
            Exit Sub
        End If

        'basic properties
        baseserver = liveviewbaseservers(liveviewindex) - 1
        ' Stored server numbers are 1-based, so the server index is one less; a stored 3 sends
        ' through commanders(2).
        basedevice = liveviewbasedevices(liveviewindex)


        'cluster handling - send controls to first camera in cluster
        If liveviewclusterservers(liveviewindex) > 0 Then
            ' For a cluster viewer, both the server and the device are replaced by the cluster
            ' pair.
            baseserver = liveviewclusterservers(liveviewindex) - 1
            basedevice = liveviewclusterdevices(liveviewindex)
        End If

        'permissions check
        If activeptzpriority < 3 Then
            ' activeptzpriority is set by refreshviewer from GetCameraPTZPriority. Any value below
            ' 3 blocks the command.
            MsgBox2(Me, GetText("common", 10) & " " & GetText(Name, 73), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        'send command to server
        command(0) = "ptzspecial"
        ' The layout is category, subcommand, device, function id, state as "1" or "0", user id,
        ' internal user id and a final "3". This handler does not check the SendCommand result.
        command(1) = "function"
        command(2) = cConvert.ToString(basedevice)
        command(3) = cConvert.ToString(id)
        command(4) = IIf(state = True, "1", "0")
        command(5) = cConvert.ToString(admin.userid)
        command(6) = cConvert.ToString(admin.userinternalid)
        command(7) = "3" 'client loggin
        commanders(baseserver).SendCommand(command, 0, False, 0, False)
    End Sub

    ''' <summary>
    ''' Paints the bottom caption bar of each visible viewer with the recording state of its device.
    ''' Of the two blocks, the first needs cluster server 0 and the second needs it above 0, so each
    ''' viewer is painted by at most one. Viewers with MediaStatus 0, or with no server, keep their
    ''' current color.
    ''' </summary>
    Private Sub refreshrecordingstates2()

        Dim baseserver As Short
        Dim basedevice As Short
        Dim i As Integer
        Dim barcolor As Color

        For i = 0 To liveviewmode - 1
            ' get associated base device
            If liveviewbaseservers(i) > 0 And liveviewclusterservers(i) = 0 Then
                If liveviewers(i).MediaStatus > 0 Then

                    baseserver = liveviewbaseservers(i) - 1
                    basedevice = liveviewbasedevices(i)

                    ' set indicator accordingly
                    barcolor = barcolorsdefault
                    ' An empty server slot, or a device with no entry in recordingstates, leaves
                    ' the default color.
                    If Not servers(baseserver) Is Nothing Then
                        If servers(baseserver).recordingstates.ContainsKey(basedevice) Then
                            ' Choose is 1-based, so one is added to the state: 0 gives the default
                            ' color, 1 gives recording1 and 2 gives recording2. A state outside 0
                            ' to 2 makes Choose return Nothing.
                            barcolor = Choose((servers(baseserver).recordingstates(basedevice) + 1), barcolorsdefault, barcolorsrecording1, barcolorsrecording2)
                        End If
                    End If
                    liveviewers(i).SetCaptionBarBottom1(barcolor)

                End If
            End If

            ' get associated cluster device
            If liveviewclusterservers(i) > 0 Then
                If liveviewers(i).MediaStatus > 0 Then

                    baseserver = liveviewclusterservers(i) - 1
                    basedevice = liveviewclusterdevices(i)

                    ' set indicator accordingly
                    barcolor = barcolorsdefault
                    If Not servers(baseserver) Is Nothing Then
                        If servers(baseserver).recordingstates.ContainsKey(basedevice) Then
                            barcolor = Choose((servers(baseserver).recordingstates(basedevice) + 1), barcolorsdefault, barcolorsrecording1, barcolorsrecording2)
                        End If
                    End If
                    liveviewers(i).SetCaptionBarBottom1(barcolor)

                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Starts manual recording on the active camera for the number of minutes in NumericUpDown1,
    ''' sent as seconds. It rejects a missing viewer, a viewer with no server or no media, and
    ''' cluster viewers, each with its own message.
    ''' </summary>
    Private Sub UcPanelButton23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton23.Click

        Dim baseserver As Short
        Dim basedevice As Short
        Dim command(6) As String

        'get active viewer
        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If liveviewbaseservers(liveviewindex) = 0 Or liveviewers(liveviewindex).MediaStatus < 1 Then
            MsgBox2(Me, GetText(Name, 77), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If liveviewclusterservers(liveviewindex) > 0 Then
            MsgBox2(Me, GetText("common", 21), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        'preset properties
        baseserver = liveviewbaseservers(liveviewindex) - 1
        basedevice = liveviewbasedevices(liveviewindex)

        'permission check
        If GetCameraPermission(False, baseserver, basedevice, CameraPermissions.AllowManualRecording) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        command(0) = "device"
        command(1) = "manualrecordingstart"
        command(2) = cConvert.ToString(basedevice)
        command(3) = cConvert.ToString(liveviewwindow)
        ' Minutes become seconds, so 5 is sent as "300". CInt rounds the Decimal result to a whole
        ' number.
        command(4) = cConvert.ToString(CInt(NumericUpDown1.Value * 60))
        command(5) = cConvert.ToString(admin.userid)
        command(6) = cConvert.ToString(admin.userinternalid)

        ' Only a -1 result counts as a failure and is reported; any other result is accepted
        ' silently.
        If commanders(baseserver).SendCommand(command, 0, False, 0, False) = -1 Then
            MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Stops manual recording with the same checks and permission as the start handler. The command
    ''' has no duration, so it has six fields instead of seven.
    ''' </summary>
    Private Sub UcPanelButton24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton24.Click

        Dim baseserver As Short
        Dim basedevice As Short
        Dim command(5) As String

        'get active viewer
        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If liveviewbaseservers(liveviewindex) = 0 Or liveviewers(liveviewindex).MediaStatus < 1 Then
            MsgBox2(Me, GetText(Name, 77), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If liveviewclusterservers(liveviewindex) > 0 Then
            MsgBox2(Me, GetText("common", 21), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        'preset properties
        baseserver = liveviewbaseservers(liveviewindex) - 1
        basedevice = liveviewbasedevices(liveviewindex)

        'permission check
        If GetCameraPermission(False, baseserver, basedevice, CameraPermissions.AllowManualRecording) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        command(0) = "device"
        command(1) = "manualrecordingstop"
        command(2) = cConvert.ToString(basedevice)
        command(3) = cConvert.ToString(liveviewwindow)
        command(4) = cConvert.ToString(admin.userid)
        command(5) = cConvert.ToString(admin.userinternalid)

        If commanders(baseserver).SendCommand(command, 0, False, 0, False) = -1 Then
            MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Shows in Label7 who holds the PTZ lock on the active camera. UcPanelButton25 is enabled only
    ''' when the current user holds the lock on a non-cluster camera. Nothing changes when no viewer
    ''' is active or PTZ is off.
    ''' </summary>
    Private Sub refreshptzlockcontext()

        Dim baseserver As Short
        Dim basedevice As Short
        Dim extended As Boolean
        Dim userinternalid As Integer
        Dim checkdevice As Short

        'make sure ptz support is turned on
        If liveviewindex = -1 Then
            Exit Sub
        End If
        If Not liveviewers(liveviewindex).IsPTZActive() Then
            Exit Sub
        End If

        'preset properties
        baseserver = liveviewbaseservers(liveviewindex) - 1
        basedevice = liveviewbasedevices(liveviewindex)
        checkdevice = basedevice

        'cluster handling
        If liveviewclusterservers(liveviewindex) > 0 Then
            baseserver = liveviewclusterservers(liveviewindex) - 1
            basedevice = liveviewclusterdevices(liveviewindex)
            checkdevice = basedevice
            extended = True
        End If


        'check control locks on server
        If supportssubordinateptz And liveviewers(liveviewindex).DetailOffset <> 0 Then
            checkdevice = basedevice + liveviewers(liveviewindex).DetailOffset

            'verify ptz device
            If Not extended Then
                If checkdevice < 1 Or checkdevice > 200 Then
                    checkdevice = basedevice
                End If
            Else
                If checkdevice <= 200 Or checkdevice > 400 Then
                    checkdevice = basedevice
                End If
            End If
        End If

        ' If the server slot is empty, Label7 is left unchanged and userinternalid stays 0.
        If Not servers(baseserver) Is Nothing Then
            If servers(baseserver).ptzlocks.ContainsKey(checkdevice) Then
                ' ptzlocks maps a device id to the internal id of the user who holds its lock.
                userinternalid = servers(baseserver).ptzlocks.Item(checkdevice)
                Label7.Text = GetText(Name, 86) & " " & GetUserName(userinternalid)
            Else
                Label7.Text = GetText(Name, 85)
            End If
        End If

        'detect if i'm the owner if unextended, disable if extended
        If userinternalid = admin.userinternalid And extended = False Then
            UcPanelButton25.Enabled = True
            UcPanelButton25.SilentCheck(autoptzlocks.Contains(baseserver, checkdevice))
        Else
            UcPanelButton25.SilentCheck(False)
            UcPanelButton25.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Raises AutoPTZLock for the active camera's PTZ device when UcPanelButton25 is toggled.
    ''' Checking it passes activeptzpriority and unchecking it passes 0. It reads liveviewindex
    ''' without a -1 check and uses only the base pair with the 1 to 200 range.
    ''' </summary>
    Private Sub UcPanelButton25_CheckedChanged(ByVal sender As Object) Handles UcPanelButton25.CheckedChanged
        Dim baseserver As Short
        Dim basedevice As Short
        Dim checkdevice As Short

        baseserver = liveviewbaseservers(liveviewindex) - 1
        basedevice = liveviewbasedevices(liveviewindex)
        checkdevice = basedevice

        ' A server index of -1 or a device of 0 means the viewer has no camera, so no event is
        ' raised.
        If baseserver = -1 Or basedevice = 0 Then
            Exit Sub
        End If

        'check control locks on server
        If supportssubordinateptz And liveviewers(liveviewindex).DetailOffset <> 0 Then
            checkdevice = basedevice + liveviewers(liveviewindex).DetailOffset

            'verify ptz device
            If checkdevice < 1 Or checkdevice > 200 Then
                checkdevice = basedevice
            End If
        End If

        If UcPanelButton25.Checked Then
            RaiseEvent AutoPTZLock(baseserver, checkdevice, True, activeptzpriority)

        Else
            RaiseEvent AutoPTZLock(baseserver, checkdevice, False, 0)
        End If
    End Sub

    ''' <summary>
    ''' For each visible viewer, retries the media connection with TryOpenMedia and fully reopens
    ''' the viewer when the result and the viewer's status disagree. It then refreshes the active
    ''' viewer's device context and the recording colors.
    ''' </summary>
    Private Sub refreshviewers()

        Dim i As Integer
        Dim basedevice As Short
        Dim baseserver As Short
        Dim result As Integer
        Dim stream As Integer


        'refresh video
        For i = 0 To liveviewmode - 1

            ' get detail
            baseserver = liveviewbaseservers(i) - 1
            basedevice = liveviewbasedevices(i)
            ' Live view and record view use different stream numbers, chosen by getlivestream or
            ' getrecordstream.
            If recordviewopen = False Then
                stream = getlivestream(i)
            Else
                stream = getrecordstream(i)
            End If

            ' build actual video connection (could have failed on long-startup)
            If baseserver > -1 Then

                ' update
                Dim viewerClusterServer As Short = GetClusterContext(baseserver, basedevice)
                result = liveviewers(i).TryOpenMedia(baseserver, viewerClusterServer, basedevice, stream)

                ' restore connection
                If liveviewers(i).MediaStatus < 1 And result = 1 Or liveviewers(i).MediaStatus > 0 And result < 1 Then
                    liveviewers(i).Close()
                    liveviewers(i).Open()
                    liveviewers(i).OpenMedia(baseserver, viewerClusterServer, liveviewbasedevices(i), stream, -1, -1)
                End If

            End If

        Next

        ' update active selected
        If liveviewindex > -1 Then
            refreshviewer(liveviewindex)
        End If

        ' refresh color indicators
        refreshrecordingstates2()

    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        RaiseEvent OpenDownloadManager()
    End Sub
    ''' <summary>
    ''' Sends an LPR plate update for the event row captured when ContextMenu2 opened, using
    ''' contextmenudata and contextmenuserverid. It requires the AllowAlarmManagement permission.
    ''' </summary>
    Private Sub contextmenu2clickhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim requirePermission As ixleza.ats.CommonPermissions

        'permission check
        Dim hassecurity As Boolean = True
        requirePermission = CommonPermissions.AllowAlarmManagement
        If GetCommonPermission(requirePermission, hassecurity) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        Dim mi As MenuItem
        Dim index As Integer
        Dim command(7) As String
        Dim uuid As String


        mi = DirectCast(sender, MenuItem)
        ' Menu positions 0 to 3 become values 1 to 4, and position 4 wraps to 0, so the five LPR
        ' items map to 1, 2, 3, 4 and 0.
        index = mi.Index + 1
        If index = 5 Then
            index = 0
        End If

        ' A new lowercase, hyphenated GUID tags the request. It is stored in lastcommanduuid only
        ' after a send that did not return -1.
        uuid = System.Guid.NewGuid.ToString("D").ToLowerInvariant
        command(0) = "addon"
        command(1) = "lpr"
        command(2) = "plate"
        command(3) = "update"
        command(4) = cConvert.ToString(index)
        command(5) = contextmenudata
        command(6) = cConvert.ToString(liveviewwindow)
        command(7) = uuid

        ' contextmenuserverid is 1-based, as set by ParseDeviceEventSource in the popup handler,
        ' so one is subtracted.
        If commanders(contextmenuserverid - 1).SendCommand(command, 0, False, 0, False) = -1 Then
            MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        lastcommanduuid = uuid
    End Sub

    ''' <summary>
    ''' Rebuilds the menu each time it opens. It starts with one disabled item, which is replaced by
    ''' five enabled items only when a single selected event comes from an LPR device. Other device
    ''' types keep the disabled item.
    ''' </summary>
    Private Sub ContextMenu2_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu2.Popup
        Dim eventsource As Integer
        Dim devicesource As solrenoron.DeviceSource
        Dim deviceid As Short
        Dim index As Integer
        Dim data As String


        'set default no rights
        ContextMenu2.MenuItems.Clear()
        ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 94), AddressOf contextmenu2clickhandler))
        ContextMenu2.MenuItems(0).Enabled = False

        'must only select single item
        If SListView1.SelectedIndices.Count <> 1 Then
            Exit Sub
        End If

        'get the selected item
        index = SListView1.SelectedIndices(0)

        eventsource = eventitemlist(index).eventsourceid
        ' The text of the fifth column of the selected row becomes the data sent with a later
        ' plate update.
        data = SListView1.SelectedItems(0).SubItems(4).Text

        'get source and type of selected event
        If solrenoron.cCommon.IsEventSourceDevice(eventsource) Then


            'get the deviceid by parsing combined eventsource
            solrenoron.cCommon.ParseDeviceEventSource(eventsource, contextmenuserverid, deviceid, devicesource)
            contextmenudata = data

            Select Case devicesource

                Case solrenoron.DeviceSource.LPR
                    ContextMenu2.MenuItems.Clear()
                    ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 89), AddressOf contextmenu2clickhandler))
                    ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 90), AddressOf contextmenu2clickhandler))
                    ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 91), AddressOf contextmenu2clickhandler))
                    ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 92), AddressOf contextmenu2clickhandler))
                    ContextMenu2.MenuItems.Add(New telmevia.sContextMenuItem(GetText(Name, 93), AddressOf contextmenu2clickhandler))

                ' These device types add no items, so the disabled default item remains.
                Case solrenoron.DeviceSource.TrafficLight
                Case solrenoron.DeviceSource.Speed
                Case solrenoron.DeviceSource.EccustPos
                Case solrenoron.DeviceSource.Beacon

            End Select
        End If

    End Sub

    ''' <summary>
    ''' Writes an audit entry through the shared commander rather than a per-server one. The send
    ''' result is not checked.
    ''' </summary>
    Private Sub sendlogitemtoadministrator(ByVal userid As Integer, ByVal userinternalid As Integer, ByVal action As String, ByVal actiondata As String)
        Dim command(4) As String

        command(0) = "systemlog"
        command(1) = cConvert.ToString(userid)
        command(2) = cConvert.ToString(userinternalid)
        command(3) = action
        command(4) = actiondata
        commander.SendCommand(command, 0, False, 0, False)
    End Sub

#Region "Viewer control"

    ''' <summary>
    ''' Works out which capabilities (audio, PTZ, outputs, talk) viewer index should have from
    ''' current permissions and compares them with the attached flags. Only capabilities whose state
    ''' differs are reset and set up again. If verifydevicecontext fails, audio and every context
    ''' are reset.
    ''' </summary>
    Private Sub refreshviewer(ByVal index As Integer)

        Dim baseserver As Short
        Dim clusterserver As Boolean
        Dim basedevice As Short
        Dim audiounchanged As Boolean
        Dim ptzunchanged As Boolean
        Dim outputunchanged As Boolean
        Dim talkunchanged As Boolean
        Dim newcontext As DEVICECONTEXT

        If index = -1 Then
            Exit Sub
        End If

        'refresh device mapping
        If verifydevicecontext(index) = False Then
            resetaudio(index)
            resetdevicecontext(index, DEVICECONTEXT.ALL)
            Exit Sub
        End If

        'get server context
        baseserver = liveviewbaseservers(index) - 1
        basedevice = liveviewbasedevices(index)
        If liveviewclusterservers(index) > 0 Then
            clusterserver = True
        Else
            clusterserver = False
        End If

        ' check audio permissions
        audiounchanged = attachedaudio(index) = (recordviewopen Or GetCameraPermission(clusterserver, baseserver, basedevice, CameraPermissions.AllowAudio))

        ' ptz/output/talk
        ptzunchanged = attachedptz(index) = GetCameraPermission(clusterserver, baseserver, basedevice, CameraPermissions.AllowPTZControl)
        ' Cluster viewers never get outputs or talk, and AndAlso skips the permission query for
        ' them.
        outputunchanged = attachedoutputs(index) = (clusterserver = False AndAlso GetCameraPermission(False, baseserver, basedevice, CameraPermissions.AllowOutputControl))
        talkunchanged = attachedtalk(index) = (clusterserver = False AndAlso GetCameraPermission(False, baseserver, basedevice, CameraPermissions.AllowOneWayAudio))

        ' update context
        If ptzunchanged = False Then newcontext = newcontext Or DEVICECONTEXT.PTZ
        If outputunchanged = False Then newcontext = newcontext Or DEVICECONTEXT.OUTPUTS
        If talkunchanged = False Then newcontext = newcontext Or DEVICECONTEXT.TALK

        ' handle attached streams (audio only) else reference other 'reset
        If audiounchanged = False Then
            resetaudio(index)
        End If

        ' set new state
        resetdevicecontext(index, newcontext)

        ' setup new state
        If audiounchanged = False Then
            If recordviewopen = True Or GetCameraPermission(clusterserver, baseserver, basedevice, CameraPermissions.AllowAudio) Then
                tryopenaudio(index)
            End If
        End If

        ' setup if new
        setupdevicecontext(index, newcontext)

        ' The PTZ priority is refreshed from permissions only when PTZ is unchanged and attached.
        If ptzunchanged = True Then
            If attachedptz(index) = True Then
                activeptzpriority = GetCameraPTZPriority(clusterserver, baseserver, basedevice)
            End If
        End If
    End Sub
#End Region

#Region "Device control"
    ''' <summary>
    ''' Stores a per-device output pulse time under a combined key of (server + 1) * 1000 + device,
    ''' so server 2 with device 15 is stored as 3015. Keys stay distinct only while device ids are
    ''' below 1000.
    ''' </summary>
    Private Sub setdeviceoutputpulsetime(ByVal servercontext As Short, ByVal deviceid As Short, ByVal pulsetime As Integer)
        Dim globalid As Integer

        globalid = ((servercontext + 1) * 1000) + deviceid
        If deviceoutputpulsetimes.ContainsKey(globalid) Then
            deviceoutputpulsetimes(globalid) = pulsetime
        Else
            deviceoutputpulsetimes.Add(globalid, pulsetime)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same combined key as the setter and returns DEFAULTPULSETIME when no time has been
    ''' stored.
    ''' </summary>
    Private Function getdeviceoutputpulsetime(ByVal servercontext As Short, ByVal deviceid As Short) As Integer
        Dim globalid As Integer
        globalid = ((servercontext + 1) * 1000) + deviceid
        If deviceoutputpulsetimes.ContainsKey(globalid) Then
            Return deviceoutputpulsetimes(globalid)
        End If
        Return DEFAULTPULSETIME
    End Function
#End Region

    ''' <summary>
    ''' Chooses stream 0 or 1 for a live viewer. Outside center mode, a single-viewer layout gets 0
    ''' and multi-viewer layouts get 1.
    ''' </summary>
    Private Function getlivestream(ByVal index As Integer) As Integer

        If liveviewcentermode = False Then

            If liveviewmode = 1 Then
                Return 0
            Else
                Return 1
            End If
        End If

        ' get primary stream for center window, remote for all others
        If index = 0 Then
            Return 0
        End If

        Return 1

    End Function

    ''' <summary>
    ''' The record stream ignores the viewer index and is based on liveviewwindow, offset by 4 when
    ''' Storage is 0 and by 10 otherwise; window 2 with storage 1 gives 12.
    ''' </summary>
    Private Function getrecordstream(ByVal index As Integer) As Integer

        'if running database playback, differ
        If replayengine.Storage = 0 Then
            Return liveviewwindow + 4
        Else
            Return liveviewwindow + 10
        End If
    End Function

    ''' <summary>
    ''' Reconnects a live viewer that asked to reconnect, finding its slot through the viewer's Tag.
    ''' It does nothing in record view, when liveviewtype is 0, or when the slot is outside the
    ''' visible count.
    ''' </summary>
    Private Sub liveviewerreconnecthandler(ByVal sender As Object)
        Dim viewer As atscontrols2.ucLiveViewer2
        Dim index As Integer
        Dim stream As Integer

        viewer = CType(sender, atscontrols2.ucLiveViewer2)
        index = viewer.Tag
        If recordviewopen Then
            Exit Sub
        End If
        If liveviewtype = 0 Or index >= liveviewmode Then
            Exit Sub
        End If

        'determine stream
        stream = getlivestream(index)
        ' A viewer with no cluster server passes 0 - 1 = -1 as its cluster index.
        If liveviewbaseservers(index) > 0 Then
            liveviewers(index).Close()
            liveviewers(index).Open()
            liveviewers(index).OpenMedia(liveviewbaseservers(index) - 1, liveviewclusterservers(index) - 1, liveviewbasedevices(index), stream, -1, -1)
        End If
        refreshrecordingstates2()
    End Sub


    Private Sub UcPanelButton18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton18.Click
        RaiseEvent OpenCustomButtons()
    End Sub
    ''' <summary>
    ''' Creates a bookmark at loadfirsttime on the active camera, sent as a UTC file time, with a
    ''' name and text from fBookmark. It exits when Label19 starts with "(", for cluster viewers,
    ''' without the AllowBookmark permission, or when the name is empty.
    ''' </summary>
    Private Sub UcPanelButton26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton26.Click
        Dim baseserver As Short
        Dim basedevice As Short
        Dim command(7) As String
        Dim btext As String
        Dim bname As String
        Dim bookmarkdialog As fBookmark
        Dim filetime As Long

        'maybe not so much is selected
        If Label19.Text.StartsWith("(") = True Then
            Exit Sub
        End If

        'preset properties
        If liveviewindex = -1 OrElse liveviewers(liveviewindex).MediaStatus < 1 Then
            MsgBox2(Me, GetText(Name, 102), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If liveviewclusterservers(liveviewindex) > 0 Then
            MsgBox2(Me, GetText("common", 21), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        baseserver = liveviewbaseservers(liveviewindex) - 1
        basedevice = liveviewbasedevices(liveviewindex)

        'permission check
        If GetCameraPermission(False, baseserver, basedevice, CameraPermissions.AllowBookmark) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        'get time to book
        filetime = loadfirsttime.ToUniversalTime.ToFileTimeUtc

        'enter name
        bookmarkdialog = New fBookmark
        ' Cancelling the dialog leaves the name empty, which stops the request after the dialog is
        ' disposed.
        bname = ""
        btext = ""
        If bookmarkdialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            bname = bookmarkdialog.TextBox2.Text.Trim
            btext = bookmarkdialog.TextBox1.Text.Trim
        End If
        bookmarkdialog.Dispose()
        If bname = "" Then
            Exit Sub
        End If

        'request bookmark
        command(0) = "bookmark"
        command(1) = "create"
        command(2) = cConvert.ToString(basedevice)
        command(3) = cConvert.ToString(filetime)
        command(4) = cConvert.ToString(admin.userinternalid)
        command(5) = bname
        command(6) = btext
        command(7) = cConvert.ToString(liveviewwindow)

        If commanders(baseserver).SendCommand(command, 0, False, 0, False) = -1 Then
            MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' UcPanelButton27 and UcPanelButton28 act as a pair. Checking one unchecks the other and
    ''' selects storage 0 or 1, while unchecking does nothing.
    ''' </summary>
    Private Sub UcPanelButton27_CheckedChanged(ByVal sender As Object) Handles UcPanelButton27.CheckedChanged
        If UcPanelButton27.Checked = False Then Exit Sub
        UcPanelButton28.Checked = False
        togglereplaystorage(0)
    End Sub

    Private Sub UcPanelButton28_CheckedChanged(ByVal sender As Object) Handles UcPanelButton28.CheckedChanged
        If UcPanelButton28.Checked = False Then Exit Sub
        UcPanelButton27.Checked = False
        togglereplaystorage(1)
    End Sub

    ''' <summary>
    ''' Switches the replay source. It resets the engine and controller, sets the new storage and
    ''' bar color, closes the viewers, reinitializes the engine and reopens them. Viewers with only
    ''' a base server are closed and reopened each time, while cluster viewers are handled only in
    ''' live view. If the active viewer was reopened, it is selected again.
    ''' </summary>
    Private Sub togglereplaystorage(ByVal storage As StorageEnum)
        Dim stream As Integer
        Dim i As Integer
        Dim customactive As Boolean


        'reset box play
        replayengine.Reset(False)
        UcReplayController1.ResetDirection()

        'code logic as usual
        UcRecStatViewer1.Clear()
        playmediadirection = 0
        playmediapaused = False
        ' Storage is set before the reopen loop because getrecordstream reads it.
        replayengine.Storage = storage
        UcRecStatViewer1.BaseColor = IIf(storage = 0, Color.SteelBlue, Color.Orange)
        For i = 0 To liveviewmode - 1
            'close p&p
            If liveviewbaseservers(i) > 0 And liveviewclusterservers(i) = 0 Then
                liveviewers(i).Close()
            End If
            If liveviewclusterservers(i) > 0 And recordviewopen = False Then
                liveviewers(i).Close()
            End If
        Next
        replayengine.Init(liveviewwindow, recordextended, recordcompatibilitymode)

        For i = 0 To liveviewmode - 1

            'live or record
            If recordviewopen = False Then
                stream = getlivestream(i)
            Else
                stream = getrecordstream(i)
            End If

            'use play ident
            If liveviewbaseservers(i) > 0 And liveviewclusterservers(i) = 0 Then
                liveviewers(i).Open()
                ' Viewers with only a base server are opened with cluster index -1.
                liveviewers(i).OpenMedia(liveviewbaseservers(i) - 1, -1, liveviewbasedevices(i), stream, -1, -1)
                If i = liveviewindex Then
                    customactive = True
                End If
            End If

            'use rec serv
            If liveviewclusterservers(i) > 0 And recordviewopen = False Then
                liveviewers(i).Open()
                liveviewers(i).OpenMedia(liveviewbaseservers(i) - 1, liveviewclusterservers(i) - 1, liveviewbasedevices(i), stream, -1, -1)
                If i = liveviewindex Then
                    customactive = True
                End If
            End If
        Next

        'if custom selection changed...
        If customactive Then
            selectviewer(liveviewindex, False)
        End If

        refreshrecordingstates2()

    End Sub

    ''' <summary>
    ''' Clears every check mark and then checks the item at the resolution index reported by
    ''' UcRecStatViewer1, which must be within the menu's item count.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        Dim i As Integer

        For i = 0 To ContextMenu1.MenuItems.Count - 1
            ContextMenu1.MenuItems(i).Checked = False
        Next
        ContextMenu1.MenuItems(UcRecStatViewer1.GetResolutionIndex).Checked = True

    End Sub

    ''' <summary>
    ''' Works as a one-shot timer by disabling itself on each tick. It restores the local view (type
    ''' 1) or shared view (type 5) only in live view and when UcPanelButton22 is unchecked.
    ''' </summary>
    Private Sub eventtimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eventtimer.Tick

        'disable timer
        eventtimer.Enabled = False

        'maybe current 'reset factor is changed
        If recordviewopen Then
            Exit Sub
        End If
        If UcPanelButton22.Checked Then
            Exit Sub
        End If
        If Not eventresetviewtype = 1 And Not eventresetviewtype = 5 Then
            Exit Sub
        End If

        'reset local/shared view
        Select Case eventresetviewtype
            Case 1
                OpenLocalView(eventresetviewid, True, False)
            Case 5
                OpenSharedView(eventresetviewid, True, False)
        End Select

    End Sub

    ''' <summary>
    ''' Double-clicking an event row calls closealarm with 0, while UcPanelButton29 calls it with 1.
    ''' </summary>
    Private Sub SListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles SListView1.DoubleClick
        closealarm(0)
    End Sub

    Private Sub UcPanelButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton29.Click
        closealarm(1)
    End Sub
End Class
