' Public entry points of the live-view form that the rest of the program calls. They load a camera
' layout from one of four sources: a stored local view, a shared view, a list of map events or a
' single hotspot device. They also start replay, keep the event list in step with the global event
' dictionary, route joystick input and reopen viewers after a server reconnects. Each Open* method
' follows the same order: leave any record view, close the current live view, fill the view-type
' fields and the per-tile arrays sized by liveviewmode, then hand off to openviewcore. Server
' numbers in the tile arrays are stored one above the server context, so 0 means no server, and
' callers subtract 1 before talking to a viewer.
Imports System.Data.SqlClient
Imports pelverex

Imports pelbera
Imports ixleza
Imports lanradex
Imports atscontrols2
Imports solrenor
Imports solrenoron

Imports telmevia

Partial Public Class fLiveView
    Inherits fSkin

#Region "Class-level declarations"

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to its events; OpenReplay seeks through it
    ''' when the requested hotspot is already showing recordings.
    ''' </summary>
    Private WithEvents replayengine As cClientReplayEngine

#End Region

#Region "Control handlers"

    ''' <summary>
    ''' Loads a view stored in the LIVEVIEWS table and lays out one tile per LIVEVIEWDEVICES row.
    ''' interactive is passed straight to closeliveview. changetab decides whether the menu jumps
    ''' back to the live tab.
    ''' </summary>
    Public Sub OpenLocalView(ByVal liveviewid As Integer, Optional ByVal interactive As Boolean = True, Optional ByVal changetab As Boolean = True)

        Dim index As Integer

        ' Select the view from the database
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT COUNT(*) FROM LIVEVIEWS WHERE id=" & cConvert.ToString(liveviewid))
        galvefen.observerset.Read()
        ' The count is checked before anything is closed, so an unknown id leaves the current view
        ' and selection untouched.
        If galvefen.observerset.Item(0) = "0" Then
            Exit Sub
        End If

        If recordviewopen Then
            resetrecordview()
        End If

        closeliveview(interactive)
        SListView1.SelectedIndices.Clear()
        If changetab Then
            ' SetWindow only adds the "basic" menu item when the window is 1, so other windows
            ' fall back to "events".
            UcMenuBar1.ForceItem(IIf(liveviewwindow = 1, "basic", "events"), False)
        End If

        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM LIVEVIEWS WHERE id=" & cConvert.ToString(liveviewid))
        galvefen.observerset.Read()
        ' Columns are read by position: 1 is the name, 2 the tile count that sizes every array
        ' below, 3 the group id (0 or less means no group) and 4 the presets value.
        Dim liveviewname As String = galvefen.observerset.Item(1)
        Dim liveviewmode As Integer = cConvert.ToInteger(galvefen.observerset.Item(2))
        Dim livegroupid As Integer = cConvert.ToInteger(galvefen.observerset.Item(3))
        Dim liveviewpresets As Integer = cConvert.ToInteger(galvefen.observerset.Item(4))

        Dim livegroupname As String = ""
        If livegroupid > 0 Then
            galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM LIVEGROUPS WHERE id=" & cConvert.ToString(livegroupid))
            If galvefen.observerset.Read() Then
                livegroupname = galvefen.observerset.Item(1)
            End If
        End If

        ' Type 1 marks a local view. The same type and id are copied into eventresetviewtype and
        ' eventresetviewid, as OpenSharedView does with type 5.
        Me.liveviewtype = 1
        Me.liveviewdata = liveviewid
        Me.liveviewname = liveviewname
        Me.liveviewmode = liveviewmode
        Me.livegroupname = livegroupname
        Me.liveviewpresets = liveviewpresets
        eventresetviewtype = 1
        eventresetviewid = liveviewid

        ' Every per-tile array gets exactly liveviewmode slots (indices 0 to mode-1); a mode of 4
        ' gives four slots in each. They must stay the same length because openviewcore and the
        ' reconnect methods index them together.
        ReDim Me.liveviewbaseservers(liveviewmode - 1)
        ReDim Me.liveviewbasedevices(liveviewmode - 1)
        ReDim Me.liveviewbasedevices2(liveviewmode - 1)
        ReDim Me.liveviewclusterservers(liveviewmode - 1)
        ReDim Me.liveviewclusterdevices(liveviewmode - 1)
        ReDim Me.liveviewautomodes(liveviewmode - 1)
        ReDim Me.liveviewpresetids(liveviewmode - 1)

        ReDim Me.attachedaudio(liveviewmode - 1)
        ReDim Me.attachedptz(liveviewmode - 1)
        ReDim Me.attachedoutputs(liveviewmode - 1)
        ReDim Me.attachedtalk(liveviewmode - 1)

        ' index starts at 0, so rows fill tiles in position order with no gaps. This requires the
        ' view to have no more device rows than liveviewmode. Columns 2 to 5 hold server, device,
        ' auto mode and preset id.
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM LIVEVIEWDEVICES WHERE id=" & cConvert.ToString(liveviewid) & " ORDER BY position")
        While galvefen.observerset.Read
            liveviewbaseservers(index) = cConvert.ToShort(galvefen.observerset.Item(2))
            liveviewbasedevices(index) = cConvert.ToShort(galvefen.observerset.Item(3))
            liveviewautomodes(index) = cConvert.ToInteger(galvefen.observerset.Item(4))
            liveviewpresetids(index) = cConvert.ToInteger(galvefen.observerset.Item(5))
            index += 1
        End While

        openviewcore()

    End Sub

    ''' <summary>
    ''' Same flow as OpenLocalView but reads the in-memory administrator dataset instead of the
    ''' database, and marks the view as type 5. An id with no SHAREDVIEWS row exits before the
    ''' current view is closed.
    ''' </summary>
    Public Sub OpenSharedView(ByVal liveviewid As Integer, Optional ByVal interactive As Boolean = True, Optional ByVal changetab As Boolean = True)

        Dim viewrows() As cAdministratorDataSet.SHAREDVIEWSRow
        Dim devicerows() As cAdministratorDataSet.SHAREDVIEWDEVICESRow

        viewrows = galvefen.administratordataset.SHAREDVIEWS.Select("id=" & cConvert.ToString(liveviewid))
        If UBound(viewrows) = -1 Then Exit Sub

        If recordviewopen Then
            resetrecordview()
        End If

        closeliveview(interactive)
        SListView1.SelectedIndices.Clear()
        If changetab Then
            UcMenuBar1.ForceItem(IIf(liveviewwindow = 1, "basic", "events"), False)
        End If

        liveviewtype = 5
        liveviewdata = liveviewid
        liveviewname = viewrows(0).name
        liveviewmode = viewrows(0).mode
        livegroupname = ""
        liveviewpresets = viewrows(0).presets
        eventresetviewtype = 5
        eventresetviewid = liveviewid
        If viewrows(0).livegroup > 0 Then
            Dim grouprows() As cAdministratorDataSet.SHAREDGROUPSRow = galvefen.administratordataset.SHAREDGROUPS.Select("id=" & cConvert.ToString(viewrows(0).livegroup))
            If UBound(grouprows) > -1 Then livegroupname = grouprows(0).name
        End If

        devicerows = galvefen.administratordataset.SHAREDVIEWDEVICES.Select("id=" & cConvert.ToString(liveviewid), "position ASC")

        Dim dynamicreference As Boolean = False
        Dim mediaservercontext As Short
        Dim deviceclusterserver As Short
        Dim deviceid As Short
        Dim openresult As Integer
        Dim mediaids As List(Of Short) = Nothing
        Dim mediadevices As List(Of Short) = Nothing
        Dim mediapresetids As List(Of Integer) = Nothing
        ' A dynamic view keeps only devices that liveviewers(0).TryOpenMedia accepts (a result
        ' above 0, or -2 or -4), then picks the layout size with getviewmode. For example, six
        ' stored devices of which three open give getviewmode(3) tiles, packed at 0, 1 and 2. If
        ' none open, the stored mode and positions are used as for a static view.
        If viewrows(0).dynamic = 1 Then
            mediaids = New List(Of Short)
            mediadevices = New List(Of Short)
            mediapresetids = New List(Of Integer)
            For index = 0 To UBound(devicerows)
                ' serverid is stored one-based, so a value of 0 becomes -1 and that row is
                ' skipped.
                mediaservercontext = devicerows(index).serverid - 1
                deviceid = devicerows(index).deviceid
                If mediaservercontext > -1 Then
                    deviceclusterserver = galvefen.GetClusterContext(mediaservercontext, deviceid)
                    openresult = liveviewers(0).TryOpenMedia(mediaservercontext, deviceclusterserver, deviceid, 0)
                    If (openresult > 0) Or (openresult = -2) Or (openresult = -4) Then
                        ' The one-based offset is added back so the list matches the
                        ' liveviewbaseservers convention.
                        mediaids.Add(mediaservercontext + 1)
                        mediadevices.Add(deviceid)
                        mediapresetids.Add(devicerows(index).presetid)
                    End If
                End If
            Next
            If mediaids.Count > 0 Then
                liveviewmode = getviewmode(mediaids.Count)
                dynamicreference = True
            End If
        End If
        ReDim Me.liveviewbaseservers(liveviewmode - 1)
        ReDim Me.liveviewbasedevices(liveviewmode - 1)
        ReDim Me.liveviewbasedevices2(liveviewmode - 1)
        ReDim Me.liveviewclusterservers(liveviewmode - 1)
        ReDim Me.liveviewclusterdevices(liveviewmode - 1)
        ReDim Me.liveviewautomodes(liveviewmode - 1)
        ReDim Me.liveviewpresetids(liveviewmode - 1)
        ReDim Me.attachedaudio(liveviewmode - 1)
        ReDim Me.attachedptz(liveviewmode - 1)
        ReDim Me.attachedoutputs(liveviewmode - 1)
        ReDim Me.attachedtalk(liveviewmode - 1)

        ' Static layout places each device at its stored position minus 1, so tiles with no row
        ' stay empty. Positions must lie between 1 and liveviewmode.
        If Not dynamicreference Then
            For index = 0 To UBound(devicerows)
                liveviewbaseservers(devicerows(index).position - 1) = devicerows(index).serverid
                liveviewbasedevices(devicerows(index).position - 1) = devicerows(index).deviceid
                liveviewautomodes(devicerows(index).position - 1) = 0
                liveviewpresetids(devicerows(index).position - 1) = devicerows(index).presetid
            Next
        Else
            For index = 0 To mediaids.Count - 1
                liveviewbaseservers(index) = mediaids(index)
                liveviewbasedevices(index) = mediadevices(index)
                liveviewautomodes(index) = 0
                liveviewpresetids(index) = mediapresetids(index)
            Next
        End If

        openviewcore()

    End Sub

    ''' <summary>
    ''' Builds a view of type 6 from event strings. The current view is closed even when the list is
    ''' empty; in that case the method exits afterwards and leaves no view open.
    ''' </summary>
    Public Sub OpenMapView(ByVal events As List(Of String))

        If recordviewopen Then
            resetrecordview()
        End If

        closeliveview(False)
        SListView1.SelectedIndices.Clear()
        UcMenuBar1.ForceItem(IIf(liveviewwindow = 1, "basic", "events"), False)

        If events.Count = 0 Then
            Exit Sub
        End If

        liveviewtype = 6
        liveviewdata = events
        liveviewname = galvefen.GetText(Name, 61)
        ' getviewmode chooses the tile count from the number of events. The loop below stops at
        ' the smaller of the two, so events beyond the layout are dropped.
        liveviewmode = getviewmode(events.Count)
        livegroupname = ""
        liveviewpresets = 0

        ReDim Me.liveviewbaseservers(liveviewmode - 1)
        ReDim Me.liveviewbasedevices(liveviewmode - 1)
        ReDim Me.liveviewbasedevices2(liveviewmode - 1)
        ReDim Me.liveviewclusterservers(liveviewmode - 1)
        ReDim Me.liveviewclusterdevices(liveviewmode - 1)
        ReDim Me.liveviewautomodes(liveviewmode - 1)
        ReDim Me.liveviewpresetids(liveviewmode - 1)
        ReDim Me.attachedaudio(liveviewmode - 1)
        ReDim Me.attachedptz(liveviewmode - 1)
        ReDim Me.attachedoutputs(liveviewmode - 1)
        ReDim Me.attachedtalk(liveviewmode - 1)

        Dim eventparts() As String
        For index = 0 To Math.Min(events.Count, liveviewmode) - 1
            ' Fields are space-separated, and fields 2 and 3 go unchanged into server and device;
            ' for example "a b 3 12" gives server 3 and device 12. Every string needs at least
            ' four fields.
            eventparts = events(index).Split(" ")
            liveviewbaseservers(index) = cConvert.ToShort(eventparts(2))
            liveviewbasedevices(index) = cConvert.ToShort(eventparts(3))
            liveviewautomodes(index) = 0
            liveviewpresetids(index) = 0
        Next

        openviewcore()

    End Sub

    ''' <summary>
    ''' Opens a single-tile view (type 7) for one device, named from detailtext. servercontext is
    ''' zero-based and is stored plus 1; context 2 with device 5 gives liveviewbaseservers(0) = 3
    ''' and liveviewbasedevices(0) = 5.
    ''' </summary>
    Public Sub OpenHotspotView(ByVal servercontext As Short, ByVal deviceid As Short)

        If recordviewopen Then
            resetrecordview()
        End If

        closeliveview(True)
        SListView1.SelectedIndices.Clear()
        UcMenuBar1.ForceItem(IIf(liveviewwindow = 1, "basic", "events"), False)

        liveviewtype = 7
        liveviewdata = Nothing
        liveviewname = detailtext
        liveviewmode = 1
        livegroupname = ""
        liveviewpresets = 0

        ReDim Me.liveviewbaseservers(liveviewmode - 1)
        ReDim Me.liveviewbasedevices(liveviewmode - 1)
        ReDim Me.liveviewbasedevices2(liveviewmode - 1)
        ReDim Me.liveviewclusterservers(liveviewmode - 1)
        ReDim Me.liveviewclusterdevices(liveviewmode - 1)
        ReDim Me.liveviewautomodes(liveviewmode - 1)
        ReDim Me.liveviewpresetids(liveviewmode - 1)
        ReDim Me.attachedaudio(liveviewmode - 1)
        ReDim Me.attachedptz(liveviewmode - 1)
        ReDim Me.attachedoutputs(liveviewmode - 1)
        ReDim Me.attachedtalk(liveviewmode - 1)

        liveviewbaseservers(0) = servercontext + 1
        liveviewbasedevices(0) = deviceid

        openviewcore()

    End Sub

    Public Sub OpenReplay(ByVal servercontext As Short, ByVal deviceid As Short, ByVal timestamp As Long)

        ' replay/download from event table context menu

        Dim newview As Boolean

        ' timestamp is a UTC Windows file time, as read by FromFileTimeUtc; 0 means there is
        ' nothing to replay.
        If timestamp = 0 Then Exit Sub

        newview = False
        ' The current view is reused only when it is a hotspot view (type 7), its record view is
        ' open and it shows the same server and device. Otherwise a new hotspot view is opened.
        If Me.liveviewtype <> 7 Then
            newview = True
        ElseIf recordviewopen = False Then
            newview = True
        ElseIf liveviewbaseservers(0) - 1 <> servercontext Or liveviewbasedevices(0) <> deviceid Then
            newview = True
        End If
        Dim replaytime As DateTime
        replaytime = DateTime.FromFileTimeUtc(timestamp).ToLocalTime()

        If newview Then
            ' lastreplaytime is stored before the view opens and the replay tab is forced, because
            ' this branch passes the time on in no other way. recordblockoffset is True only
            ' around those two calls.
            lastreplaytime = replaytime
            recordblockoffset = True
            OpenHotspotView(servercontext, deviceid)
            UcMenuBar1.ForceItem("replay", False)
            recordblockoffset = False
        Else
            ' For the reused view, the direction is reset and direction 0 applied before seeking
            ' to the requested time.
            UcReplayController1.ResetDirection()
            updatemediadirection(0, False)
            Me.replayengine.AbsoluteSeek(replaytime, True)
        End If

    End Sub

    ''' <summary>
    ''' Overload for the event form. It always opens the event's own view through openeventview and
    ''' switches to replay, with no check for reuse.
    ''' </summary>
    Public Sub OpenReplay(ByVal eventsourceid As Integer, ByVal timestamp As Long)

        ' replay/download event form context menu

        Dim replaytime As DateTime

        If timestamp = 0 Then Exit Sub

        replaytime = DateTime.FromFileTimeUtc(timestamp).ToLocalTime()
        lastreplaytime = replaytime
        openeventview(eventsourceid)
        UcMenuBar1.ForceItem("replay", False)

    End Sub

    ''' <summary>
    ''' Builds the menu: "basic" only for window 1, "events" and "replay" always. Draw runs before
    ''' ForceItem selects a tab, with "basic" ending up selected when it exists. When the window is
    ''' the event form, it then fills the list from the global event dictionary, leaving out
    ''' excludeeventid.
    ''' </summary>
    Public Sub SetWindow(ByVal window As Integer, ByVal excludeeventid As String)

        Dim localevents As New List(Of galvefen.cEvent)

        If window = 1 Then
            UcMenuBar1.AddMenuItem("basic", galvefen.GetText(Name, 1))
        End If
        UcMenuBar1.AddMenuItem("events", galvefen.GetText(Name, 2))
        UcMenuBar1.AddMenuItem("replay", galvefen.GetText(Name, 20))
        UcMenuBar1.Draw()

        UcMenuBar1.ForceItem("events", False)
        If window = 1 Then
            UcMenuBar1.ForceItem("basic", False)
        End If
        liveviewwindow = window

        If liveviewwindow = galvefen.atslocal.eventform Then

            For Each following As KeyValuePair(Of String, galvefen.cEvent) In galvefen.eventdictionary
                If following.Key <> excludeeventid Then
                    localevents.Add(following.Value)
                End If
            Next

            ' Events are sorted first and each is then inserted at index 0, so the list shows them
            ' in reverse sorted order; sorted A, B, C appear as C, B, A. BeginUpdate and EndUpdate
            ' hold redraws until all rows are in.
            localevents.Sort()
            SListView1.BeginUpdate()
            Dim atsevent As galvefen.cEvent
            For rowindex As Integer = 0 To localevents.Count() - 1
                atsevent = localevents(rowindex)
                addeventitemtolist(0, atsevent.eventsourceid, atsevent.Time, atsevent.significancy, atsevent.usermessage, atsevent.Data, atsevent.eventid, 1)
            Next
            SListView1.EndUpdate()

        End If

    End Sub

    Public Sub FullScreen(ByVal full As Boolean)
        togglefullscreen(full)
    End Sub

    Public Sub HandleEvent( _
        ByVal eventsourceid As Integer, _
        ByVal time As DateTime, _
        ByVal significancy As Integer, _
        ByVal usermessage As String, _
        ByVal data As String, _
        ByVal eventid As String, _
        ByVal extendedhandling As Integer)

        ' Events with significancy 0 are dropped entirely: no sound and no row.
        If significancy = 0 Then Exit Sub
        playeventsound(significancy)
        addeventtotable(eventsourceid, time, significancy, usermessage, data, eventid, extendedhandling)

    End Sub

    Public Sub CloseEvent(ByVal eventid As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal comment As String)
        ' Only events that have a row in eventitemdictionary are handled.
        If Not eventitemdictionary.ContainsKey(eventid) Then
            Exit Sub
        End If
        For index = 0 To eventitemlist.Count - 1
            If eventitemlist(index).eventid = eventid Then
                ' Blanking the row's eventid stops later CloseEvent calls from matching the row
                ' again. Image column 3 is then refreshed for that row only, and the loop stops at
                ' the first match.
                eventitemlist(index).eventid = ""
                SListView1.RefreshItemImage(index, 3)
                Exit For
            End If
        Next
        eventitemdictionary.Remove(eventid)
    End Sub

    Public Sub CloseEventResult(ByVal eventid As String, ByVal result As String)
        ' Every call shows the same critical message, built from texts 111 and 112.
        galvefen.MsgBox2(Me, galvefen.GetText(Name, 111) + " " + galvefen.GetText(Name, 112), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
    End Sub

    Public Sub HandleAction(ByVal devicetext As String, ByVal sourcetext As String, ByVal time As DateTime, ByVal significancy As Integer, ByVal usermessage As String, ByVal data As String)
        ' Same filter as HandleEvent: actions with significancy 0 produce neither sound nor row.
        If significancy = 0 Then Exit Sub
        playeventsound(significancy)
        addactiontotable(devicetext, sourcetext, time, significancy, usermessage, data)
    End Sub

    ''' <summary>
    ''' Adds rows only for events that are in the global dictionary but not yet in
    ''' eventitemdictionary, each at the position findeventlistindex returns, so existing rows keep
    ''' their place.
    ''' </summary>
    Public Sub RefreshEvents()

        Dim listindex As Integer
        Dim atsevent As galvefen.cEvent

        For Each following As KeyValuePair(Of String, galvefen.cEvent) In galvefen.eventdictionary
            atsevent = following.Value
            If eventitemdictionary.ContainsKey(atsevent.eventid) Then
                Continue For
            End If
            listindex = findeventlistindex(atsevent)
            addeventitemtolist(listindex, atsevent.eventsourceid, atsevent.Time, atsevent.significancy, atsevent.usermessage, atsevent.Data, atsevent.eventid, 1)
        Next

    End Sub

#Region "Joystick"

    Public Sub JoystickPanTilt(ByVal pan As Integer, ByVal tilt As Integer)
        ' Every joystick call to UcPTZ1 passes the same constant 4 as its last argument.
        UcPTZ1.ExternalPanTilt(pan, tilt, 4)
    End Sub

    Public Sub JoystickZoom(ByVal zoom As Integer)
        UcPTZ1.ExternalZoom(zoom, 4)
    End Sub

    Public Function JoystickButton(ByVal button As Integer, ByVal pressed As Boolean) As Boolean

        Dim joybutton As galvefen.cJoyButton
        Dim handled As Boolean

        ' button is one-based and indexes joybuttonconfiguration from 0, so button 1 uses entry 0.
        joybutton = galvefen.joybuttonconfiguration(button - 1)
        handled = True

        ' Returns False only for an unrecognised function id; function 0 counts as handled.
        Select Case joybutton.functionid

            Case 0 ' no function
            Case 1 ' zoom in
                ' A press sends zoom 20 (or -20 for zoom out) and the release sends 0, which ends
                ' the zoom started by the press.
                If pressed Then
                    UcPTZ1.ExternalZoom(20, 4)
                Else
                    UcPTZ1.ExternalZoom(0, 4)
                End If
            Case 2 ' zoom out
                If pressed Then
                    UcPTZ1.ExternalZoom(-20, 4)
                Else
                    UcPTZ1.ExternalZoom(0, 4)
                End If
            Case 3 ' preset
                If pressed Then
                    ' The button number itself is passed as the preset to select.
                    UcPresets1.TrySelectPreset(button)
                End If
            Case 4 ' device
                If pressed Then
                    ' number1 is a one-based server and number2 a device id, and both must be
                    ' positive; number1 minus 1 gives the server context OpenHotspotView expects.
                    If joybutton.number1 > 0 And joybutton.number2 > 0 Then
                        OpenHotspotView(joybutton.number1 - 1, joybutton.number2)
                    End If
                End If

            Case 5 ' view
                If pressed Then
                    ' number1 is used as a LIVEVIEWS id, with default interactive and tab
                    ' switching.
                    OpenLocalView(joybutton.number1)
                End If

            Case Else
                handled = False
        End Select

        Return handled

    End Function

#End Region

    ''' <summary>
    ''' Recomputes the cluster routing of every tile whose base server equals servercontext plus 1;
    ''' context 1 affects tiles holding 2. Viewers are closed and reopened only outside record view.
    ''' If the selected tile was affected it is reselected, and recording states are refreshed in
    ''' every case.
    ''' </summary>
    Public Sub ReconnectCluster(ByVal servercontext As Short)

        If servercontext = -1 Then Exit Sub

        Dim clustercontext As Short
        Dim deviceid As Short
        Dim livestream As Integer
        Dim selectedviewerchanged As Boolean

        For index As Integer = 0 To liveviewmode - 1
            If liveviewbaseservers(index) <> servercontext + 1 Then Continue For
            If recordviewopen = False Then
                liveviewers(index).Close()
            End If
            deviceid = liveviewbasedevices(index)
            clustercontext = galvefen.GetClusterContext(servercontext, deviceid)
            If clustercontext > -1 Then
                liveviewclusterservers(index) = clustercontext + 1
                ' A found cluster is stored one-based and the device id offset by 200, so device 7
                ' is stored as 207. When there is no cluster, both are zeroed.
                liveviewclusterdevices(index) = deviceid + 200
            Else
                liveviewclusterservers(index) = 0
                liveviewclusterdevices(index) = 0
            End If
            If recordviewopen = False Then
                livestream = getlivestream(index)
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(servercontext, clustercontext, deviceid, livestream, -1, -1)
            End If
            If index = liveviewindex Then
                selectedviewerchanged = True
            End If
        Next

        If selectedviewerchanged Then
            selectviewer(liveviewindex, False)
        End If

        refreshrecordingstates2()

    End Sub

    ''' <summary>
    ''' Reopens every tile that depends on servercontext. Tiles whose base server matches and that
    ''' have no cluster server reconnect directly, using the record stream when a record view is
    ''' open. Tiles routed through servercontext as their cluster server reconnect through it, but
    ''' only in live mode. The stream is chosen for each tile before either check.
    ''' </summary>
    Public Sub ReconnectBase(ByVal servercontext As Short)

        Dim livestream As Integer
        Dim selectedviewerchanged As Boolean

        For index As Integer = 0 To liveviewmode - 1

            If recordviewopen = False Then
                livestream = getlivestream(index)
            Else
                livestream = getrecordstream(index)
            End If

            ' liveviewclusterservers = 0 limits this branch to tiles with no cluster routing, so
            ' clustered tiles are left to the branch below.
            If (liveviewbaseservers(index) = servercontext + 1) And (liveviewclusterservers(index) = 0) Then
                liveviewers(index).Close()
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(servercontext, -1, liveviewbasedevices(index), livestream, -1, -1)
                If index = liveviewindex Then
                    selectedviewerchanged = True
                End If
            End If

            If (liveviewclusterservers(index) = servercontext + 1) And (recordviewopen = False) Then
                liveviewers(index).Close()
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(liveviewbaseservers(index) - 1, servercontext, liveviewbasedevices(index), livestream, -1, -1)
                If index = liveviewindex Then
                    selectedviewerchanged = True
                End If
            End If

        Next

        If selectedviewerchanged Then
            selectviewer(liveviewindex, False)
        End If

        refreshrecordingstates2()

    End Sub

#End Region


#Region "replay engine"
#If False Then ' the old handlers; the live ones are in fLiveView.DeviceContext.vb (SyncClock) and fLiveView.Replay.vb (NeedClock)


    Private Sub replayengine_SyncClock(ByVal datetime As Date) Handles replayengine.SyncClock
        playbacktime = datetime.ToFileTimeUtc
    End Sub

    Private Sub replayengine_NeedClock() Handles replayengine.NeedClock
        replayengine.SyncMyClock(replayclock, replaystreams)
    End Sub
#End If


#End Region


End Class
