' Callbacks and helpers for the live view form that react to server notifications, such as
' reconnects, data refreshes, recording statistics and command results, and that open, switch and
' close the viewer grid. They all share the form's parallel per-slot arrays (liveviewbaseservers,
' liveviewbasedevices, liveviewclusterservers and others, sized by liveviewmode), where server
' numbers are stored one-based and 0 marks an empty slot. The open methods fill those arrays and
' then call openviewcore, which starts the viewers, and closeliveview tears them down. New events
' go into the list view and a parallel eventitemlist, and can force a switch from record view back
' to the live event view.
Imports solrenor.cMain
Imports atscontrols2.ucBaseViewer
Imports atscontrols2.ucMenuBar
Imports ixleza.ats
Imports atscontrols2.ucMapHolder
Imports atscontrols2

Partial Public Class fLiveView
    Inherits telmevia.fSkin
#Region " Events "

#End Region

#Region "Private Fields"

#End Region

#Region " Controls "

#End Region

    ''' <summary>
    ''' Reopens every viewer that shows the given device straight from its base server. The
    ''' servercontext argument is zero-based, so it is matched against the one-based slot value
    ''' (context 2 matches a stored 3). Slots routed through a cluster are skipped.
    ''' </summary>
    Public Sub ReconnectBase(ByVal servercontext As Short, ByVal deviceid As Short)

        Dim streamsubtype As Integer
        Dim pcurrentviewerchange As Boolean

        For i = 0 To liveviewmode - 1

            If liveviewbaseservers(i) = servercontext + 1 And liveviewbasedevices(i) = deviceid And liveviewclusterservers(i) = 0 Then

                If Not recordviewopen Then
                    ' The stream subtype follows the current mode, so a reconnect during record
                    ' view keeps the recording stream.
                    streamsubtype = getlivestream(i)
                Else
                    streamsubtype = getrecordstream(i)
                End If

                ' Close and Open run before OpenMedia so each viewer starts its media afresh.
                liveviewers(i).Close()
                liveviewers(i).Open()
                liveviewers(i).OpenMedia(servercontext, -1, deviceid, streamsubtype, -1, -1)

                If i = liveviewindex Then
                    pcurrentviewerchange = True
                End If

            End If

        Next

        ' The current viewer is reselected once after the loop, and only if it was one of the
        ' reopened viewers.
        If pcurrentviewerchange Then selectviewer(liveviewindex, False)

        refreshrecordingstates2()

    End Sub

    ''' <summary>
    ''' Reports only the result of the most recently sent command, matched by uuid. Other replies,
    ''' and results other than "ok", are ignored without any message.
    ''' </summary>
    Public Sub CommonCallback(ByVal servercontext As Short, ByVal uuid As String, ByVal result As String)

        If lastcommanduuid = uuid Then
            If result = "ok" Then
                MsgBox2(Me, GetText("fSetupAll", 109), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            End If
        End If

    End Sub

    Public Sub RefreshCallback(ByVal subject As String, ByVal servercontext As Short, ByVal deviceid As Short)

        Dim pservercontext As Short
        Dim presetrows() As solrenoron.cServerDataSet.PRESETSRow

        ' servercontext is zero-based here, like the servers array, while the slot arrays are
        ' one-based, hence the "- 1" under PRESETS.
        Select Case subject
            Case "DEVICES"
                ' A context of -1 means "whichever server the device viewer has open". The refresh
                ' is dropped when no server is open or when it targets another server.
                If servercontext = -1 Then
                    pservercontext = ucDeviceViewer1.servercontext
                Else
                    pservercontext = servercontext
                End If
                If pservercontext = -1 Or ucDeviceViewer1.servercontext <> pservercontext Then Exit Sub
                ucDeviceViewer1.OpenServer(pservercontext, False, True)
            Case "PRESETS"
                ' Presets are reloaded only when the selected viewer shows exactly the device that
                ' changed. The rows are filtered by device and ordered by id.
                If liveviewindex = -1 Then Exit Sub
                If servercontext <> liveviewbaseservers(liveviewindex) - 1 Then Exit Sub
                If deviceid <> liveviewbasedevices(liveviewindex) Then Exit Sub
                presetrows = servers(servercontext).serverdataset.PRESETS.Select("deviceid=" & solrenor.cConvert.ToString(deviceid), "id")
                UcPresets1.Close(False)
                UcPresets1.Open(presetrows)
            Case "TOURS"
                If tourdialogopen Then
                    tourdialog.RefreshCallback(servercontext, deviceid)
                End If
            Case "RECORDINGSTATES"
                refreshrecordingstates2()
            Case "VIEWERS"
                refreshviewers()
        End Select

    End Sub

    ''' <summary>
    ''' Server-side statistics arrive for a whole server, so they are cached per context and passed
    ''' on with device id 0, which loadrecordrowscore treats as "every device".
    ''' </summary>
    Public Sub LoadStatsCallback(ByVal servercontext As Short, ByVal recordrows() As cRecordRow)

        If Not recordrowsserverdictionary.ContainsKey(servercontext) Then
            recordrowsserverdictionary.Add(servercontext, recordrows)
        Else
            recordrowsserverdictionary.Item(servercontext) = recordrows
        End If

        loadrecordrowscore(servercontext, 0, recordrows, StorageEnum.Server)

    End Sub

    ''' <summary>
    ''' Edge statistics arrive per device, so they are cached in a two-level dictionary keyed by
    ''' server context, then device id. The inner dictionary is created on the first result for a
    ''' server.
    ''' </summary>
    Public Sub LoadStatsCallback(ByVal servercontext As Short, ByVal deviceid As Short, ByVal recordrows() As cRecordRow)

        If Not recordrowsedgedictionary.ContainsKey(servercontext) Then
            recordrowsedgedictionary.Add(servercontext, New Dictionary(Of Short, cRecordRow()))
        End If

        If Not recordrowsedgedictionary(servercontext).ContainsKey(deviceid) Then
            recordrowsedgedictionary(servercontext).Add(deviceid, recordrows)
        Else
            recordrowsedgedictionary(servercontext).Item(deviceid) = recordrows
        End If

        loadrecordrowscore(servercontext, deviceid, recordrows, StorageEnum.Edge)

    End Sub

    ''' <summary>
    ''' Maps each action and result pair to a text code. For example, START with "isrunning" gives
    ''' 80 with an exclamation icon. A result or action not listed leaves the code at 0.
    ''' </summary>
    Public Sub ManualRecordingCallback(ByVal action As String, ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)

        Dim msgboxstyle As MsgBoxStyle = MsgBoxStyle.OkOnly
        Dim messagecode As Integer
        Dim messagetext As String

        If action = "START" Then
            messagecode = Switch(result = "ok", 78, result = "error", 79, result = "isrunning", 80)
        ElseIf action = "STOP" Then
            messagecode = Switch(result = "ok", 81, result = "error", 82, result = "notrunning", 83)
        End If

        If result = "ok" Then
            ' OkOnly is zero, so the Or only adds the icon: Information for ok, Critical for
            ' error, and Exclamation for every other result.
            msgboxstyle = msgboxstyle Or MsgBoxStyle.Information
        ElseIf result = "error" Then
            msgboxstyle = msgboxstyle Or MsgBoxStyle.Critical
        Else
            msgboxstyle = msgboxstyle Or MsgBoxStyle.Exclamation
        End If

        ' <d> becomes the device id and <s> the one-based server number, so context 2 is shown as
        ' 3.
        messagetext = GetText(Me.Name, messagecode).Replace("<d>", deviceid).Replace("<s>", servercontext + 1)
        MsgBox2(Me, messagetext, msgboxstyle, "NORTEVIO Security", 0)

    End Sub

    Public Sub PTZLockCallback()

        refreshptzlockcontext()

    End Sub

    ''' <summary>
    ''' Only CREATE results are reported, and any result other than "ok" is shown as a failure.
    ''' </summary>
    Public Sub BookmarkCallback(ByVal action As String, ByVal result As String)

        If action = "CREATE" Then
            If result = "ok" Then
                MsgBox2(Me, GetText(Me.Name, 103), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            Else
                MsgBox2(Me, GetText(Me.Name, 104), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            End If
        End If

    End Sub

#Region " Map Holder "

    ''' <summary>
    ''' Both the wanted and the actual index are set to the pinned slot. The layout is copied from
    ''' that viewer before the holder is shown and given the map.
    ''' </summary>
    Public Sub PinMap(ByVal map As Form, ByVal index As Integer)
        mapform = map
        mapholdermostwantedindex = index
        mapholderactualindex = index
        updatemapholderlayout()
        UcMapHolder1.Visible = True
        UcMapHolder1.BringToFront()
        UcMapHolder1.SetMap(map)
    End Sub

    ''' <summary>
    ''' Resets both indexes to -1. updatemapholderlayout must not run in this state, because it
    ''' indexes liveviewers with the actual index.
    ''' </summary>
    Public Sub UnpinMap()
        mapform = Nothing
        mapholdermostwantedindex = -1
        mapholderactualindex = -1
        UcMapHolder1.Visible = False
        UcMapHolder1.ResetMap()
    End Sub

    Public Function GetMapIndex() As Integer
        Return mapholdermostwantedindex
    End Function

    ''' <summary>
    ''' Returns the highest slot a map may be pinned to, or -1 when no view is open or replay detail
    ''' is active. For example, liveviewmode 4 gives 3.
    ''' </summary>
    Public Function GetMaxIndex() As Integer

        If liveviewtype = 0 Or replaydetail Then
            Return -1
        Else
            Return liveviewmode - 1
        End If

    End Function

#End Region

    ''' <summary>
    ''' Hands back the current view's type, data and full flag through the ByRef arguments.
    ''' </summary>
    Public Sub GetViewInfo(ByRef viewtype As Integer, ByRef viewdata As Object, ByRef viewfull As Boolean)
        viewtype = liveviewtype
        viewdata = liveviewdata
        viewfull = liveviewfull
    End Sub

    ''' <summary>
    ''' Writes the statistics rows into the record statistics viewer, one row per slot. It does
    ''' nothing unless record view is open and the replay engine accepts this context and storage.
    ''' Device id 0 matches every slot on the server.
    ''' </summary>
    Private Sub loadrecordrowscore(ByVal servercontext As Short, ByVal deviceid As Short, ByVal recordrows() As cRecordRow, ByVal storage As StorageEnum)

        If Not recordviewopen Then Exit Sub
        If Not replayengine.IsContextValid(servercontext, storage) Then Exit Sub

        For i = 0 To liveviewmode - 1
            ' In detail mode only the replayed slot is checked, and that test does not depend on
            ' i. So either row 0 is written on the first pass and the loop ends, or nothing is
            ' written.
            If replaydetail Then
                If liveviewbaseservers(replayindex) - 1 = servercontext Then
                    If deviceid = 0 OrElse liveviewbasedevices(replayindex) = deviceid Then
                        UcRecStatViewer1.SetRow(i, recordrows, liveviewbasedevices(replayindex), servers(servercontext).timezoneinfo)
                        Exit For
                    End If
                End If
            Else
                If liveviewbaseservers(i) - 1 = servercontext Then
                    If deviceid = 0 OrElse liveviewbasedevices(i) = deviceid Then
                        UcRecStatViewer1.SetRow(i, recordrows, liveviewbasedevices(i), servers(servercontext).timezoneinfo)
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Places the map holder exactly over the viewer at mapholderactualindex, which must be a valid
    ''' slot.
    ''' </summary>
    Private Sub updatemapholderlayout()

        UcMapHolder1.Location = liveviewers(mapholderactualindex).Location
        UcMapHolder1.Size = liveviewers(mapholderactualindex).Size

    End Sub

    ''' <summary>
    ''' Puts the record view back to its live defaults. That means stopping record mode on open
    ''' viewers, resetting the replay engine and its direction and statistics, and returning storage
    ''' to Server with its matching colour and button states. replaydetail is cleared last.
    ''' </summary>
    Private Sub resetrecordview()

        recordviewopen = False
        audiorefuse(False)
        If liveviewtype > 0 Then
            For i = 0 To liveviewmode - 1
                liveviewers(i).SetRecordMode(False)
            Next
        End If
        replayengine.Reset(True)
        UcReplayController1.ResetDirection()
        UcRecStatViewer1.Clear()
        playmediadirection = 0
        playmediapaused = False
        replayengine.Storage = StorageEnum.Server
        UcRecStatViewer1.BaseColor = Color.SteelBlue
        UcPanelButton27.SilentCheck(True)
        UcPanelButton28.SilentCheck(False)
        replaydetail = False

    End Sub

#Region " Events View "

    ' if eventsourceid = -1 then the event is an action
    Private Sub addeventtotable(ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, _
        ByVal data As String, ByVal eventid As String, ByVal extendedhandling As Integer)

        ' An event already in the list is neither inserted again nor passed to the map or view.
        If eventitemdictionary.ContainsKey(eventid) Then Exit Sub

        ' Events are always inserted at the top, index 0, so the list runs from newest to oldest
        ' and SListView1 stays index-aligned with eventitemlist.
        addeventitemtolist(0, eventsourceid, time, significancy, usermessage, data, eventid, extendedhandling)

        ' The list is trimmed and scrolled to the top, and the source device is synchronised to
        ' the map, before any of the checks below can return early.
        If SListView1.Items.Count > atslocal.eventcount Then cleareventitems()
        SListView1.EnsureVisible(0)
        mapsynchronizeevent(eventsourceid, True)

        ' if event is not important return
        If significancy = 1 Then Exit Sub
        ' if the event view is pinned return
        If UcPanelButton22.Checked Then Exit Sub
        ' if last view change is too recent return
        If Now.Subtract(eventlastviewchange).TotalSeconds < atslocal.eventchange Then Exit Sub

        ' Emptiness is tested before resetrecordview changes the state. An empty event view also
        ' leaves replay detail first and then switches to live.
        If recordviewopen Then
            Dim pisempty As Boolean = iseventviewtotalempty2(eventsourceid)
            If pisempty And replaydetail Then togglereplaymodedetail()
            resetrecordview()
            If pisempty Then switchviewtolive()
        End If

        ' eventautoselect is true only while the top item is selected here. openviewcore passes
        ' Not eventautoselect to selectviewer.
        UcMenuBar1.ForceItem("events", False)
        eventautoselect = True
        SListView1.Items(0).Selected = True
        eventautoselect = False
        ' The reset timer is restarted by disabling it and then enabling it. eventreset is in
        ' seconds, so 30 gives a 30000 ms interval.
        If atslocal.eventreset > 0 And eventresetviewtype > 0 Then
            eventtimer.Enabled = False
            eventtimer.Interval = atslocal.eventreset * 1000
            eventtimer.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Works like addeventtotable for actions, but without a duplicate check, map synchronisation
    ''' or automatic selection. When the view may change, record view is always left for live.
    ''' </summary>
    Private Sub addactiontotable(ByVal devicetext As String, ByVal sourcetext As String, ByVal time As Date, ByVal significancy As Integer, _
        ByVal usermessage As String, ByVal data As String)

        addactionitemtolist(0, devicetext, sourcetext, time, significancy, usermessage, data)

        If SListView1.Items.Count > atslocal.eventcount Then cleareventitems()
        SListView1.EnsureVisible(0)

        ' if event is not important return
        If significancy = 1 Then Exit Sub
        ' if the event view is pinned return
        If UcPanelButton22.Checked Then Exit Sub
        ' if last view change is too recent return
        If Now.Subtract(eventlastviewchange).TotalSeconds < atslocal.eventchange Then Exit Sub

        If recordviewopen Then
            If replaydetail Then togglereplaymodedetail()
            resetrecordview()
            switchviewtolive()
        End If

        UcMenuBar1.ForceItem("events", False)

    End Sub

    ''' <summary>
    ''' Builds the list row and its parallel cEventItem at the same index. The duplicate check
    ''' repeats here because this method can be called with any index.
    ''' </summary>
    Private Sub addeventitemtolist(ByVal index As Integer, ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, _
        ByVal data As String, ByVal eventid As String, ByVal extendedhandling As Integer)

        Dim peventitem As cEventItem

        ' if we already have inserted the event then exit here
        If eventitemdictionary.ContainsKey(eventid) Then Exit Sub

        Dim pitem As ListViewItem

        pitem = SListView1.Items.Insert(index, "")
        ' Icon 0 marks significancy 1. Other events use 1, or 2 when they have extended handling.
        If significancy = 1 Then
            pitem.ImageIndex = 0
        Else
            If extendedhandling = 0 Then
                pitem.ImageIndex = 1
            Else
                pitem.ImageIndex = 2
            End If
        End If
        pitem.SubItems.Add(Format(time, "HH:mm:ss"))
        pitem.SubItems.Add(GetText1(eventsourceid))
        pitem.SubItems.Add(GetText2(eventsourceid))
        pitem.SubItems.Add(data)
        pitem.SubItems.Add(usermessage)

        peventitem = New cEventItem(eventsourceid, eventid, time)
        eventitemlist.Insert(index, peventitem)
        ' Events with an empty id are not stored in the dictionary, so they are never detected as
        ' duplicates. cleareventitems also treats them as removable.
        If eventid <> "" Then
            eventitemdictionary.Add(eventid, peventitem)
        End If

    End Sub

    Private Sub addactionitemtolist(ByVal index As Integer, ByVal devicetext As String, ByVal sourcetext As String, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, _
        ByVal data As String)

        Dim pitem As ListViewItem
        Dim peventitem As cEventItem

        pitem = SListView1.Items.Insert(index, "")
        ' Choose is one-based: significancy 1 maps to image 0 and 2 maps to image 1.
        pitem.ImageIndex = Choose(significancy, 0, 1)
        pitem.SubItems.Add(Format(time, "HH:mm:ss"))
        pitem.SubItems.Add(devicetext)
        pitem.SubItems.Add(sourcetext)
        pitem.SubItems.Add(data)
        pitem.SubItems.Add(usermessage)

        ' Actions are stored with source -1 and an empty id, which keeps them out of the
        ' dictionary and makes them removable by cleareventitems.
        peventitem = New cEventItem(-1, "", time)
        eventitemlist.Insert(index, peventitem)

    End Sub

    ' remove events if items are more than atslocal.eventscount
    ' the list goes down, from most recent event to most old event
    Private Sub cleareventitems()

        ' Example: with 105 items and an eventcount of 100, five removals are wanted, and the scan
        ' runs from index 104 down to 5. Items that have an event id are kept, so the list can
        ' stay above the limit.
        Dim pitemstoremove As New List(Of Integer)
        Dim puppercount As Integer

        ' compute the difference beetween real items displayed in the list and the maximum items 
        puppercount = SListView1.Items.Count - atslocal.eventcount

        ' from last item to first item, find items to remove searching for item without event id
        For i = SListView1.Items.Count - 1 To 0 Step -1
            ' first 5 items should not be removed
            If i < 5 Then Exit For
            ' if the item is not part of a load for older events add it to items to remove
            If eventitemlist(i).eventid = "" Then pitemstoremove.Add(i)
            ' if we have enough items to remove exit loop
            If pitemstoremove.Count = puppercount Then Exit For
        Next

        ' The indices were collected from the bottom up, so each removal leaves the remaining
        ' indices unchanged. Both the list view and eventitemlist lose the same index, which keeps
        ' them aligned.
        Dim pindex As Integer
        For i = 0 To pitemstoremove.Count - 1
            pindex = pitemstoremove(i)
            SListView1.Items.RemoveAt(pindex)
            eventitemlist.RemoveAt(pindex)
        Next

    End Sub

    ''' <summary>
    ''' For device event sources only, looks up the device on its server (serverid is one-based)
    ''' and, if it has a geolevel above 0, notifies the map. The text message is sent only when
    ''' mapsynchronization is above 1, and the add event only when addevent is set, stamped with UTC
    ''' ticks.
    ''' </summary>
    Private Sub mapsynchronizeevent(ByVal eventsourceid As Integer, ByVal addevent As Boolean)

        Dim serverid As Short
        Dim deviceid As Short
        Dim devicerow() As solrenoron.cServerDataSet.DEVICESRow
        Dim devicesource As solrenoron.DeviceSource
        Dim pmsg As String

        If solrenoron.cCommon.IsEventSourceDevice(eventsourceid) Then

            solrenoron.cCommon.ParseDeviceEventSource(eventsourceid, serverid, deviceid, devicesource)
            If Not servers(serverid - 1) Is Nothing Then
                devicerow = servers(serverid - 1).serverdataset.DEVICES.Select("id=" & deviceid)
                If UBound(devicerow) > -1 Then
                    If devicerow(0).geolevel > 0 Then

                        If atslocal.mapsynchronization > 1 Then
                            pmsg = "dev " & devicerow(0).geolevel & " " & serverid & " " & deviceid
                            RaiseEvent MapSynchroEvent(pmsg)
                        End If

                        If addevent Then
                            RaiseEvent MapAddEvent(devicerow(0).geolevel, devicerow(0).geocoorx, devicerow(0).geocoory, eventsourceid, Now.ToUniversalTime.Ticks)
                        End If

                    End If
                End If

            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Starts every slot from the already filled arrays. The title comes from the view and group
    ''' names, and modes 13, 17 and 21 turn on center mode. Upsampling applies to a single viewer
    ''' when the setting is above 0, and to a grid only when it is 2.
    ''' </summary>
    Private Sub openviewcore()

        eventtimer.Enabled = False
        If ucMsgTextBox1.Visible Then
            ucMsgTextBox1.Visible = False
        End If
        Me.Text = liveviewname
        If livegroupname <> "" Then Me.Text &= " (" & livegroupname & ")"
        placeliveviewers(liveviewmode, 0)
        Select Case liveviewmode
            Case 13, 17, 21
                liveviewcentermode = True
            Case 14, 16, 18, 20
                liveviewcentermode = False
            Case Else
                liveviewcentermode = False
        End Select
        For i = 0 To liveviewmode - 1
            liveviewers(i).SetDefaultCaptionText(defaultcaptiontext)
            liveviewers(i).SetVideoStyle(ucBaseViewer.VideoStyles.Ordinary, atslocal.aspectratio = 1)
            If liveviewmode = 1 Then
                liveviewers(i).SetVideoStyle(ucBaseViewer.VideoStyles.Movie, atslocal.upsampling > 0)
            Else
                liveviewers(i).SetVideoStyle(ucBaseViewer.VideoStyles.Movie, atslocal.upsampling = 2)
            End If
            ' A stored server of 0 becomes context -1, an empty slot. For an occupied slot, a
            ' cluster context, if one exists, is recorded one-based with the device id offset by
            ' 200.
            Dim pbasecontext As Short = liveviewbaseservers(i) - 1
            Dim pbasedevice As Short = liveviewbasedevices(i)
            If pbasecontext > -1 Then
                Dim pclustercontext As Short = GetClusterContext(pbasecontext, pbasedevice)
                If pclustercontext > -1 Then
                    liveviewclusterservers(i) = pclustercontext + 1
                    liveviewclusterdevices(i) = pbasedevice + 200
                End If
                Dim pstreamsubtype As Integer = getlivestream(i)
                liveviewers(i).Open()
                liveviewers(i).OpenMedia(pbasecontext, pclustercontext, pbasedevice, pstreamsubtype, -1, -1)
                ' With presets enabled and a preset id set for the slot, the camera is sent to
                ' that preset. The command goes through the cluster, using the offset device, when
                ' one exists, and otherwise through the base server.
                If liveviewpresets = 1 Then If liveviewpresetids(i) > 0 Then If pclustercontext > -1 Then sendgotopreset(pclustercontext, pbasedevice + 200, liveviewpresetids(i), GetCameraPTZPriority(True, pbasecontext, pbasedevice)) Else sendgotopreset(pbasecontext, pbasedevice, liveviewpresetids(i), GetCameraPTZPriority(False, pbasecontext, pbasedevice))
            Else
                ' Empty slots with an auto mode get a cAutoMode. Its handler is attached before
                ' Read and Run so no change is missed.
                If liveviewautomodes(i) > 0 Then
                    automodes(i) = New cAutoMode(i, liveviewautomodes(i))
                    AddHandler automodes(i).AutoChange, AddressOf automodeautochangehandler
                    automodes(i).Read()
                    automodes(i).Run()
                End If
            End If
        Next
        ' A single-viewer layout selects its only viewer at once.
        If liveviewmode = 1 Then selectviewer(0, Not eventautoselect)
        refreshrecordingstates2()

    End Sub

    ''' <summary>
    ''' Opens an alarm view (type 3) built from the devices flagged alarmview=1 for this event
    ''' source, ordered by position.
    ''' </summary>
    Private Sub openeventview(ByVal eventsourceid As Integer)

        Dim pdevicerows() As solrenoron.cAdministratorDataSet.EVENTDEVICESRow
        Dim i As Integer
        Dim pserver As Short
        Dim pdevice As Short
        Dim psource As solrenoron.DeviceSource

        pdevicerows = administratordataset.EVENTDEVICES.Select("eventsourceid=" & eventsourceid & " AND alarmview=1", "[position]")
        liveviewtype = 3
        liveviewdata = eventsourceid
        liveviewname = eventtext
        liveviewmode = getviewmode(UBound(pdevicerows) + 1)
        livegroupname = ""
        liveviewpresets = 0
        ' if liveviewmode is zero it is because the are no view devices... it is an exceptional case
        If liveviewmode = 0 Then liveviewmode = 1
        ReDim liveviewbaseservers(liveviewmode - 1)
        ReDim liveviewbasedevices(liveviewmode - 1)
        ReDim liveviewbasedevices2(liveviewmode - 1)
        ReDim liveviewclusterservers(liveviewmode - 1)
        ReDim liveviewclusterdevices(liveviewmode - 1)
        ReDim liveviewautomodes(liveviewmode - 1)
        ReDim liveviewpresetids(liveviewmode - 1)
        ReDim attachedaudio(liveviewmode - 1)
        ReDim attachedptz(liveviewmode - 1)
        ReDim attachedoutputs(liveviewmode - 1)
        ReDim attachedtalk(liveviewmode - 1)

        i = 0
        For index = 0 To UBound(pdevicerows)
            liveviewbaseservers(i) = pdevicerows(index).serverid
            liveviewbasedevices(i) = pdevicerows(index).deviceid
            liveviewautomodes(i) = 0
            liveviewpresetids(i) = 0
            i = i + 1
        Next

        ' A device event with no configured view devices falls back to showing the event's own
        ' device in slot 0.
        If solrenoron.cCommon.IsEventSourceDevice(eventsourceid) Then
            solrenoron.cCommon.ParseDeviceEventSource(eventsourceid, pserver, pdevice, psource)
            If i = 0 Then
                liveviewbaseservers(i) = pserver
                liveviewbasedevices(i) = pdevice
                i = 1
            End If
        End If

        openviewcore()

        ' Viewers that show the event's own device get a caption style and source text. For
        ' non-device sources pserver stays 0, and the > 0 guard means no slot matches.
        For ii As Integer = 0 To liveviewmode - 1
            If liveviewbaseservers(ii) > 0 Then
                If liveviewbaseservers(ii) = pserver And liveviewbasedevices(ii) = pdevice Then
                    liveviewers(ii).SetCaptionStyle(1)
                    liveviewers(ii).SetCaptionTextRight(GetText2(eventsourceid))
                End If
            End If
        Next

        ' Records the switch time that addeventtotable uses to throttle further automatic view
        ' changes.
        eventlastviewchange = Now

    End Sub

#Region "Detail View"

    ''' <summary>
    ''' Opens a one-viewer detail view (type 4) for a device on the server of the given slot.
    ''' </summary>
    Private Sub opendetailview(ByVal index As Integer, ByVal deviceid As Short)
        liveviewtype = 4
        liveviewdata = Nothing
        liveviewname = detailtext
        liveviewmode = 1
        livegroupname = ""
        liveviewpresets = 0
        ' The server is read before the ReDims because ReDim without Preserve clears the arrays.
        Dim tserver As Short = liveviewbaseservers(index)
        Dim tdevice As Short = deviceid
        ReDim liveviewbaseservers(liveviewmode - 1)
        ReDim liveviewbasedevices(liveviewmode - 1)
        ReDim liveviewclusterservers(liveviewmode - 1)
        ReDim liveviewclusterdevices(liveviewmode - 1)
        ReDim liveviewautomodes(liveviewmode - 1)
        ReDim liveviewpresetids(liveviewmode - 1)
        ReDim attachedaudio(liveviewmode - 1)
        ReDim attachedptz(liveviewmode - 1)
        ReDim attachedoutputs(liveviewmode - 1)
        ReDim attachedtalk(liveviewmode - 1)
        liveviewbaseservers(0) = tserver
        liveviewbasedevices(0) = tdevice
        openviewcore()
    End Sub

#End Region

    ' close the current liveview
    Private Sub closeliveview(ByVal asktosave As Boolean)

        Dim pmsgresult As MsgBoxResult

        ' Nothing more is done when no view is open.
        If dragflag Then resetdragselection()
        If liveviewtype = 0 Then Exit Sub
        ' by deselecting the current viewer, any active macro gets executed
        selectviewer(-1, False)

        ' liveviewchange is checked again after the question, before the view is saved.
        If liveviewchange And asktosave Then
            pmsgresult = MsgBox2(Me, GetText(Me.Name, 8), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0)
            If pmsgresult = MsgBoxResult.Yes AndAlso liveviewchange Then savelocalliveview(liveviewdata, liveviewpresets = 1)
        End If

        ' The view state is cleared first. Automodes are closed and viewers closed only for
        ' occupied slots, then every slot is hidden and the idle message shown.
        liveviewtype = 0
        liveviewdata = Nothing
        liveviewchange = False
        For i = 0 To liveviewmode - 1
            If Not automodes(i) Is Nothing Then closeautomode(i)
            If liveviewbaseservers(i) > 0 Then liveviewers(i).Close()
        Next
        For i = 0 To liveviewmode - 1
            liveviewers(i).Visible = False
        Next
        UcMapHolder1.Visible = False
        ucMsgTextBox1.Visible = True
        Me.Text = GetText(Me.Name, 1)

    End Sub

End Class
