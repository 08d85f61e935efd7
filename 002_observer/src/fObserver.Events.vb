' Keeps the observer form's local data and live windows in step with callbacks about event rules,
' servers, events and actions. The handleeventdevice methods add or remove rows in the
' administrator dataset's event tables, keyed by event source id, and the handledevice methods
' overwrite matching rows in a server's own dataset copy. Admin and server events both pass
' through handleeventcore, which calls acceptevent for permissions, then createextendedevent to
' drop repeated event ids, and only then opens or feeds the live form chosen by
' ats.atslocal.eventform. Actions take a shorter path through acceptaction to the same live form.
' handleserveradd registers a new server in the dataset and in the ats arrays, then opens and
' connects its commander.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports telmevia.telmeVia
Imports talriro.fLiveView
Imports solrenoron.cCommon
Imports atsadministration.fAdministration
Imports solrenor
Imports solrenor.cConvert
Imports atsreplay.fPlayBack
Imports solrenor.mProcesses
Imports solrenor.mComputers
Imports solrenor.mKeycode
Imports solrenor.mStrings
Imports solrenor.mAes
Imports solrenor.mVersions
Imports solrenor.mMouse
Imports ixleza
Imports ixleza.ats
Imports jalderex.fUpdate
Imports System.Net.NetworkInformation
Imports solrenoron.Gui

Imports atsjoystick2
Imports atsjoystick2.fJoystick

Imports ixleza.cSkin

Imports ixleza.ats.CameraPermissions
Imports ixleza.ats.CommonPermissions

Imports talriro
Imports dradedex
Imports dradedex.fSnapShot
Imports solrenor.cTools
Imports pelbera
Imports pelbera.cCommon

#End Region

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Event Callbacks"

#Region "Events"

#Region "Service Specific Events"

#Region "Device Specific Events"

#Region "Control Unit Events"

    ''' <summary>
    ''' Clears every rule attached to one event source from the five event tables: linked devices,
    ''' PTZ presets, outputs, mail and URLs. Each table's matching rows are gathered with Select
    ''' first and removed afterwards, so the table is never changed while it is being searched. When
    ''' no rows match, UBound gives -1 and the loop body never runs.
    ''' </summary>
    Private Sub handleeventdeviceremove(ByVal eventsourceid As Integer)
        Dim eventdevicerows() As solrenoron.cAdministratorDataSet.EVENTDEVICESRow
        Dim k As Integer
        Dim eventptzrows() As solrenoron.cAdministratorDataSet.EVENTPTZRow
        Dim j As Integer
        Dim eventoutputrows() As solrenoron.cAdministratorDataSet.EVENTOUTPUTRow
        Dim l As Integer
        Dim eventmailrows() As solrenoron.cAdministratorDataSet.EVENTMAILRow
        Dim i As Integer
        Dim eventurlrows() As solrenoron.cAdministratorDataSet.EVENTURLRow
        Dim m As Integer

        eventdevicerows = administratordataset.EVENTDEVICES.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For k = 0 To UBound(eventdevicerows)
            administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventdevicerows(k))
        Next

        eventptzrows = administratordataset.EVENTPTZ.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For j = 0 To UBound(eventptzrows)
            administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventptzrows(j))
        Next

        eventoutputrows = administratordataset.EVENTOUTPUT.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For l = 0 To UBound(eventoutputrows)
            administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(l))
        Next

        eventmailrows = administratordataset.EVENTMAIL.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For i = 0 To UBound(eventmailrows)
            administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventmailrows(i))
        Next

        eventurlrows = administratordataset.EVENTURL.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For m = 0 To UBound(eventurlrows)
            administratordataset.EVENTURL.RemoveEVENTURLRow(eventurlrows(m))
        Next

    End Sub
    ''' <summary>
    ''' Adds a PTZ preset rule for an event source. The new id is one more than the id of the last
    ''' row Select returns, or 1 when the table is empty. For example, if the last row returned has
    ''' id 7, the new row gets id 8.
    ''' </summary>
    Private Sub handleeventdeviceptz(ByVal eventsourceid As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal presetid As Integer)
        Dim dr() As solrenoron.cAdministratorDataSet.EVENTPTZRow
        Dim id As Integer
        Dim r As solrenoron.cAdministratorDataSet.EVENTPTZRow

        dr = administratordataset.EVENTPTZ.Select
        If UBound(dr) = -1 Then
            id = 1
        Else
            id = dr(UBound(dr)).id + 1
        End If

        r = administratordataset.EVENTPTZ.NewEVENTPTZRow
        With r
            .id = id
            .eventsourceid = eventsourceid
            .serverid = serverid
            .deviceid = deviceid
            .presetid = presetid
        End With
        administratordataset.EVENTPTZ.AddEVENTPTZRow(r)

    End Sub
    ''' <summary>
    ''' Adds an output rule that links an event source to a device output with two pulse values and
    ''' an object and element id. The id is chosen the same way as in handleeventdeviceptz: 1 for an
    ''' empty table, otherwise the id of the last row Select returns plus 1.
    ''' </summary>
    Private Sub handleeventdeviceoutput(ByVal eventsourceid As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal output As Short, ByVal pulse1 As Integer, ByVal pulse2 As Integer, ByVal objectid As Integer, ByVal elementid As Integer)
        Dim dr() As solrenoron.cAdministratorDataSet.EVENTOUTPUTRow
        Dim id As Integer
        Dim r As solrenoron.cAdministratorDataSet.EVENTOUTPUTRow

        dr = administratordataset.EVENTOUTPUT.Select
        If UBound(dr) = -1 Then
            id = 1
        Else
            id = dr(UBound(dr)).id + 1
        End If

        r = administratordataset.EVENTOUTPUT.NewEVENTOUTPUTRow
        With r
            .id = id
            .eventsourceid = eventsourceid
            .serverid = serverid
            .deviceid = deviceid
            .output = output
            .pulse1 = pulse1
            .pulse2 = pulse2
            .objectid = objectid
            .elementid = elementid
        End With
        administratordataset.EVENTOUTPUT.AddEVENTOUTPUTRow(r)

    End Sub

#End Region

#Region "Analog Card Events"

    ''' <summary>
    ''' Links an event source to a list of devices. The four strings are parallel lists, and entry i
    ''' of each list describes the same device. The server list sets the count, so the other three
    ''' lists must hold at least as many entries.
    ''' </summary>
    Private Sub handleeventdeviceadd(ByVal eventsourceid As Integer, ByVal servers As String, ByVal devices As String, ByVal alarmviews As String, ByVal recordviews As String)
        Dim i As Integer

        Dim serverlist() As String
        Dim devicelist() As String
        Dim alarmviewlist() As String
        Dim recordviewlist() As String

        Dim serverid As Short
        Dim deviceid As Short

        Dim alarmview As Integer
        Dim recordview As Integer

        Dim r As solrenoron.cAdministratorDataSet.EVENTDEVICESRow

        serverlist = ASplit(0, servers)
        devicelist = ASplit(0, devices)
        alarmviewlist = ASplit(0, alarmviews)
        recordviewlist = ASplit(0, recordviews)

        ' Position is 1-based and follows list order: three entries produce positions 1, 2 and 3.
        ' Each entry's text is converted to the column types before the row is filled.
        For i = 0 To UBound(serverlist)
            serverid = cConvert.ToShort(serverlist(i))
            deviceid = cConvert.ToShort(devicelist(i))
            alarmview = cConvert.ToInteger(alarmviewlist(i))
            recordview = cConvert.ToInteger(recordviewlist(i))

            r = administratordataset.EVENTDEVICES.NewEVENTDEVICESRow
            With r
                .eventsourceid = eventsourceid
                .position = CShort(i + 1)
                .serverid = serverid
                .deviceid = deviceid
                .alarmview = alarmview
                .recordview = recordview
            End With
            administratordataset.EVENTDEVICES.AddEVENTDEVICESRow(r)
        Next

    End Sub

#End Region

#Region "LPR Card Events"

    ''' <summary>
    ''' Passes the server's answer to an event-rule update back to the open administration form.
    ''' Nothing happens when that form is closed. Only the contexts "device", "element" and
    ''' "timesource" are routed, and any other context is ignored.
    ''' </summary>
    Private Sub handleeventdeviceupdateresult(ByVal context As String, ByVal id As Integer, ByVal result As String)

        If administrationformopen = False Then Exit Sub

        Select Case context
            Case "device"
                administrationform.DeviceCallback(-1S, "EVENTUPDATE", cConvert.ToString(id), result)
            Case "element"
                administrationform.ObjectElementCallback("EVENTUPDATE", 0, 0, result)
            Case "timesource"
                administrationform.TimeSourceCallback(-1S, "EVENTUPDATE", 0, result)
        End Select

    End Sub

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Renames a device's input and output names in the server's dataset copy. Rows are matched by
    ''' position, not by key: the rows of each group are sorted by nameid, and row i takes entry i
    ''' of the matching list. Each list must hold at least as many entries as the device has rows in
    ''' that group.
    ''' </summary>
    Private Sub handledeviceupdatesymbolicnames(ByVal servercontext As Short, ByVal deviceid As Short, ByVal inputnames As String, ByVal outputnames As String)
        Dim i, j As Integer

        Dim inputnamelist() As String
        Dim outputnamelist() As String
        Dim dr() As solrenoron.cServerDataSet.SYMBOLICNAMESRow

        inputnamelist = ASplit(0, inputnames)
        outputnamelist = ASplit(0, outputnames)

        dr = ats.servers(servercontext).serverdataset.SYMBOLICNAMES.Select("deviceid=" & cConvert.ToString(deviceid) & " AND [group]='INPUT'", "nameid")
        For i = 0 To UBound(dr)
            dr(i).name = inputnamelist(i)
            ' AcceptChanges marks the edited row as unchanged, so the renamed value counts as the
            ' server's current state rather than a pending local edit.
            dr(i).AcceptChanges()
        Next

        dr = ats.servers(servercontext).serverdataset.SYMBOLICNAMES.Select("deviceid=" & cConvert.ToString(deviceid) & " AND [group]='OUTPUT'", "nameid")
        For j = 0 To UBound(dr)
            dr(j).name = outputnamelist(j)
            dr(j).AcceptChanges()
        Next

    End Sub

    ''' <summary>
    ''' A changed event source of a device: the local copy of the server's data follows the
    ''' device and source it now belongs to. The source's settings (port, configuration, account,
    ''' script, timing, severity, category, base flag) have no columns in that copy.
    ''' </summary>
    Private Sub handledeviceupdateeventsource(ByVal servercontext As Short, ByVal deviceid As Short, ByVal source As solrenoron.DeviceSource, ByVal eventsourceid As Integer, ByVal port As String, ByVal config As String, ByVal username As String, ByVal password As String, ByVal sourceid As String, ByVal tripwireid As String, ByVal commandscript As String, ByVal ourport As String, ByVal waittime As Integer, ByVal savelatency As Integer, ByVal severityid As Integer, ByVal eventcategoryid As Integer, ByVal eventitemgroup1id As Integer, ByVal baseflag As Integer)
        Dim eventsourcerows() As solrenoron.cServerDataSet.EVENTSOURCESRow
        ' The source is looked up by its id in the server's EVENTSOURCES copy.
        eventsourcerows = ats.servers(servercontext).serverdataset.EVENTSOURCES.Select("id=" & cConvert.ToString(eventsourceid))
        ' An id unknown to this copy is ignored, and no row is added for it.
        If UBound(eventsourcerows) = -1 Then Exit Sub
        eventsourcerows(0)("deviceid") = deviceid
        ' The DeviceSource value is stored as its underlying integer.
        eventsourcerows(0)("devicesourceid") = CInt(source)
        eventsourcerows(0).AcceptChanges()
    End Sub

#Region "Events"

    ''' <summary>
    ''' Events from the administration side are passed on unchanged, except that an id not starting
    ''' with "EVENT" is blanked before it reaches handleeventcore.
    ''' </summary>
    Private Sub handleadminevent(ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal duration As Integer, ByVal resettime As Integer, ByVal name1 As String, ByVal name2 As String, ByVal data As String, ByVal eventid As String, ByVal extendedhandling As Integer)

        If eventid.StartsWith("EVENT") = False Then
            eventid = ""
        End If

        handleeventcore(eventsourceid, time, significancy, usermessage, duration, resettime, name1, name2, data, eventid, extendedhandling)

    End Sub
    ''' <summary>
    ''' Events from a server. An event that needs acknowledging (significancy 2 and extendedhandling
    ''' 1) is dropped if its counter is not newer than the last id this server has handled.
    ''' </summary>
    Private Sub handleserverevent(ByVal servercontext As Short, ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal duration As Integer, ByVal resettime As Integer, ByVal servername As String, ByVal devicename As String, ByVal data As String, ByVal eventid As String, ByVal extendedhandling As Integer)
        Dim eventlastcount As Long
        Dim eventlastserverid As Short
        Dim eventlasttitle As String = ""

        If significancy = 2 And extendedhandling = 1 Then '2 View Commander hierdie eventsource moet ge-acknowledge word 

            ' parseeventid splits the event id into title, server id and counter, and only the
            ' counter is used here.
            parseeventid(eventid, eventlasttitle, eventlastserverid, eventlastcount)

            ' With eventlastid 40, an event with counter 40 is dropped and one with counter 41
            ' goes on.
            If eventlastcount <= ats.servers(servercontext).eventlastid Then Exit Sub '2 The event has already been handled

        End If

        handleeventcore(eventsourceid, time, significancy, usermessage, duration, resettime, servername, devicename, data, eventid, extendedhandling)

    End Sub
    ''' <summary>
    ''' The common path for admin and server events, with name1 and name2 carrying the two display
    ''' names. The checks run in order: access rights, duplicate registration, then whether and
    ''' where the event is shown. Any failing check ends the event silently.
    ''' </summary>
    Private Sub handleeventcore(ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal duration As Integer, ByVal resettime As Integer, ByVal name1 As String, ByVal name2 As String, ByVal data As String, ByVal eventid As String, ByVal extendedhandling As Integer)

        '+ Check access rights to this event
        If acceptevent(eventsourceid) = False Then Exit Sub

        '+ Register any plugin events
        If significancy = 2 And extendedhandling = 1 Then '2 View Commander hierdie eventsource moet ge-acknowledge word 

            ' For events that need acknowledging, the event is stored under its id in
            ' ats.eventdictionary. An id that is already stored makes createextendedevent return
            ' False, so a repeated event goes no further. name3 is always stored empty on this
            ' path.
            If createextendedevent(eventsourceid, time, significancy, usermessage, duration, resettime, name1, name2, data, "", eventid) = False Then Exit Sub

        End If

        '+ Everything following can't be shown in the setup screen
        If administrationformopen = True Then Exit Sub
        ' An eventform value of 0 means events are not shown at all. Values 1 and 2 pick liveform1
        ' or liveform2.
        If ats.atslocal.eventform = 0 Then Exit Sub
        ' Significancy 1 events are shown only when eventshowall is set. Significancy 0 events
        ' pass this check but never open a form.
        If significancy = 1 And ats.atslocal.eventshowall = 0 Then Exit Sub

        ' When the chosen live form is closed, placeform opens it and SetWindow receives the
        ' window number and event id.
        If significancy > 0 Then
            If ats.atslocal.eventform = 1 And liveformopen1 = False Then
                placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                liveform1.SetWindow(1, eventid)
            End If
            If ats.atslocal.eventform = 2 And liveformopen2 = False Then
                placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                liveform2.SetWindow(2, eventid)
            End If
        End If

        ' The open flags are read again here, so the event reaches a live form only if that form
        ' is open by now.
        If ats.atslocal.eventform = 1 And liveformopen1 = True Then
            liveform1.HandleEvent(eventsourceid, time, significancy, usermessage, data, eventid, extendedhandling)
        End If
        If ats.atslocal.eventform = 2 And liveformopen2 = True Then
            liveform2.HandleEvent(eventsourceid, time, significancy, usermessage, data, eventid, extendedhandling)
        End If

    End Sub
    ''' <summary>
    ''' Decides whether this client may see an event from the given source. Every Exit Function
    ''' returns the Boolean default, False, so only reaching the final Return accepts. The source id
    ''' is sorted into three kinds: device, external and time. Any other kind is rejected.
    ''' </summary>
    Private Function acceptevent(ByVal eventsourceid As Integer) As Boolean
        Dim devicesource As solrenoron.DeviceSource
        Dim deviceid As Short
        Dim eventdevicerows() As solrenoron.cAdministratorDataSet.EVENTDEVICESRow
        Dim rejectsource As Boolean
        Dim dictionary As Dictionary(Of Short, Object)
        Dim servercontext As Short
        Dim clientid As Short
        Dim timesourceid As Integer

        ' A video wall client rejects every event.
        If ats.admin.videowall = 1 Then Exit Function '0 videowall to make call has no events

        If solrenoron.cCommon.IsEventSourceDevice(eventsourceid) = True Then '2 device event

            solrenoron.cCommon.ParseDeviceEventSource(eventsourceid, clientid, deviceid, devicesource)
            ' The client id packed in the source is 1-based and the ats arrays are 0-based, so
            ' client 3 maps to servercontext 2.
            servercontext = clientid - 1

            If ats.commanders(servercontext) Is Nothing Then Exit Function '0 event from device of a server that is not open
            If ats.servers(servercontext) Is Nothing Then Exit Function '0 event from device of a server that is not open
            If ats.servers(servercontext).online = False Then Exit Function '0 event from device of an offline server

            If ats.GetCameraPermission(False, servercontext, deviceid, ats.CameraPermissions.Live) = False Then Exit Function '0 event from unpermitted camera

        ElseIf solrenoron.cCommon.IsEventSourceExternal(eventsourceid) = True Then

            ' External sources need the common Live permission before their linked devices are
            ' checked.
            If ats.GetCommonPermission(ats.CommonPermissions.Live) = False Then Exit Function

            '+ Is there a device from a restricted server?
            eventdevicerows = administratordataset.EVENTDEVICES.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
            ' An external source with no linked devices is accepted. With linked devices, it is
            ' accepted once any one of them passes: its server has no restriction entries, or its
            ' device id is in that server's dictionary.
            If UBound(eventdevicerows) > -1 Then

                rejectsource = True
                For i2 As Integer = 0 To UBound(eventdevicerows)

                    ' The server index again subtracts 1 from the stored server id, matching the
                    ' 0-based ats arrays.
                    dictionary = ats.GetRestrictionDictionary(False, CType((eventdevicerows(i2).serverid - 1), Short), New ats.CameraPermissions() {})
                    '2 no restricted cameras (only restricted server) (exactly same as for normal event above)
                    '2 pre Metro:  cameras of this server restricted only
                    '2 Metro:      only restricted cameras (irrespective of server)
                    If dictionary.Count = 0 Or dictionary.ContainsKey(CType(eventdevicerows(i2).deviceid, Short)) Then
                        rejectsource = False : Exit For
                    End If

                Next

                If rejectsource = True Then Exit Function

            End If

        ElseIf solrenoron.cCommon.IsEventSourceTime(eventsourceid) = True Then '2 device event

            ' Time sources carry a client id and a time source id. Only the commander's presence
            ' is checked here, not the server's online state or the common permission.
            solrenoron.cCommon.ParseTimeEventSource(eventsourceid, clientid, timesourceid)
            servercontext = clientid - 1

            If ats.commanders(servercontext) Is Nothing Then Exit Function '0 event from device of a server that is not open

            '+ Is there a device from a restricted server?
            eventdevicerows = administratordataset.EVENTDEVICES.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
            ' Linked devices of a time source go through the same any-one-device-passes test as
            ' external sources.
            If UBound(eventdevicerows) > -1 Then

                rejectsource = True
                For i2 As Integer = 0 To UBound(eventdevicerows)

                    dictionary = ats.GetRestrictionDictionary(False, CType((eventdevicerows(i2).serverid - 1), Short), New ats.CameraPermissions() {})
                    '2 no restricted cameras (only restricted server) (exactly same as for normal event above)
                    '2 pre Metro:  cameras of this server restricted only
                    '2 Metro:      only restricted cameras (irrespective of server)
                    If dictionary.Count = 0 Or dictionary.ContainsKey(CType(eventdevicerows(i2).deviceid, Short)) Then
                        rejectsource = False : Exit For
                    End If

                Next

                If rejectsource = True Then Exit Function

            End If

        Else

            ' Source ids that are neither device, external nor time events are rejected.
            Exit Function

        End If

        Return True

    End Function

    ''' <summary>
    ''' Stores the event under its id in the shared ats.eventdictionary and returns True. It returns
    ''' False, with no change, when that id is already present.
    ''' </summary>
    Private Function createextendedevent(ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal duration As Integer, ByVal resettime As Integer, ByVal name1 As String, ByVal name2 As String, ByVal data As String, ByVal name3 As String, ByVal eventid As String) As Boolean
        Dim r As ats.cEvent

        If ats.eventdictionary.ContainsKey(eventid) = True Then
            Return False
        End If

        r = New ats.cEvent
        With r
            .eventid = eventid
            .eventsourceid = eventsourceid
            .time = time
            .significancy = significancy
            .usermessage = usermessage
            .duration = duration
            .resettime = resettime
            .name1 = name1
            .name2 = name2
            .name3 = name3
            .data = data
        End With
        ats.eventdictionary.Add(eventid, r)

        Return True

    End Function

#End Region

#Region "Action"

    ''' <summary>
    ''' Shows an action the same way handleeventcore shows an event, but with no duplicate check.
    ''' SetWindow gets an empty event id because actions carry none.
    ''' </summary>
    Private Sub handleaction(ByVal devicetext As String, ByVal sourcetext As String, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal data As String)

        '+ Check access rights to this action
        If acceptaction(0) = False Then Exit Sub

        '+ Everything following can't be shown in the setup screen
        If administrationformopen = True Then Exit Sub
        If ats.atslocal.eventform = 0 Then Exit Sub
        If significancy = 1 And ats.atslocal.eventshowall = 0 Then Exit Sub

        If significancy > 0 Then
            If ats.atslocal.eventform = 1 And liveformopen1 = False Then
                placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                liveform1.SetWindow(1, "")
            End If
            If ats.atslocal.eventform = 2 And liveformopen2 = False Then
                placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                liveform2.SetWindow(2, "")
            End If
        End If

        If ats.atslocal.eventform = 1 And liveformopen1 = True Then
            liveform1.HandleAction(devicetext, sourcetext, time, significancy, usermessage, data)
        End If
        If ats.atslocal.eventform = 2 And liveformopen2 = True Then
            liveform2.HandleAction(devicetext, sourcetext, time, significancy, usermessage, data)
        End If

    End Sub
    ''' <summary>
    ''' Only the video wall setting is checked, so the action source id passed in has no effect on
    ''' the result.
    ''' </summary>
    Private Function acceptaction(ByVal actionsourceid As Integer) As Boolean

        If ats.admin.videowall = 1 Then Exit Function '0 videowall end no actions
        Return True

    End Function

#End Region

#Region "Actions"

    ''' <summary>
    ''' Adds a mail rule for an event source, numbered the same way as the other rule tables. It
    ''' also keeps one SMTP row per server, keyed by the server id: a missing row is inserted, and
    ''' an existing row has its server, sender and login overwritten.
    ''' </summary>
    Private Sub handleeventdevicemail(ByVal eventsourceid As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal addressto As String, ByVal snapshotnumber As Short, ByVal snapshotdelay As Short, ByVal smtpserver As String, ByVal addressfrom As String, ByVal username As String, ByVal password As String)
        Dim mailrows() As solrenoron.cAdministratorDataSet.EVENTMAILRow
        Dim id As Integer
        Dim mailrow As solrenoron.cAdministratorDataSet.EVENTMAILRow
        Dim smtprows() As solrenoron.cAdministratorDataSet.SMTPRow
        Dim smtprow As solrenoron.cAdministratorDataSet.SMTPRow

        mailrows = administratordataset.EVENTMAIL.Select
        If UBound(mailrows) = -1 Then
            id = 1
        Else
            id = mailrows(UBound(mailrows)).id + 1
        End If

        mailrow = administratordataset.EVENTMAIL.NewEVENTMAILRow
        With mailrow
            .id = id
            .eventsourceid = eventsourceid
            .serverid = serverid
            .deviceid = deviceid
            .addressto = addressto
            .snapshotnumber = snapshotnumber
            .snapshotdelay = snapshotdelay
        End With
        administratordataset.EVENTMAIL.AddEVENTMAILRow(mailrow)

        ' Mail settings are shared per server, so the latest mail rule added for a server sets
        ' that server's SMTP details for all of its mail rules.
        smtprows = administratordataset.SMTP.Select("id=" & cConvert.ToString(serverid))
        If UBound(smtprows) = -1 Then
            smtprow = administratordataset.SMTP.NewSMTPRow
            smtprow.id = serverid
            smtprow.server = smtpserver
            smtprow.addressfrom = addressfrom
            smtprow.username = username
            smtprow.password = password
            administratordataset.SMTP.AddSMTPRow(smtprow)
        Else
            smtprows(0).server = smtpserver
            smtprows(0).addressfrom = addressfrom
            smtprows(0).username = username
            smtprows(0).password = password
            smtprows(0).AcceptChanges()
        End If

    End Sub
    ''' <summary>
    ''' Adds a URL rule holding ten URL slots for an event source. Its id is taken the same way as
    ''' in the other rule tables.
    ''' </summary>
    Private Sub handleeventdeviceurl(ByVal eventsourceid As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal url0 As String, ByVal url1 As String, ByVal url2 As String, ByVal url3 As String, ByVal url4 As String, ByVal url5 As String, ByVal url6 As String, ByVal url7 As String, ByVal url8 As String, ByVal url9 As String)
        Dim dr() As solrenoron.cAdministratorDataSet.EVENTURLRow
        Dim id As Integer
        Dim r As solrenoron.cAdministratorDataSet.EVENTURLRow

        dr = administratordataset.EVENTURL.Select
        If UBound(dr) = -1 Then
            id = 1
        Else
            id = dr(UBound(dr)).id + 1
        End If

        r = administratordataset.EVENTURL.NewEVENTURLRow
        With r
            .id = id
            .eventsourceid = eventsourceid
            .serverid = serverid
            .deviceid = deviceid
            .url0 = url0
            .url1 = url1
            .url2 = url2
            .url3 = url3
            .url4 = url4
            .url5 = url5
            .url6 = url6
            .url7 = url7
            .url8 = url8
            .url9 = url9
        End With
        administratordataset.EVENTURL.AddEVENTURLRow(r)

    End Sub

#End Region

#Region "Servers"

    ''' <summary>
    ''' Registers a new server. The server row and a DEFAULT profile for user 1 are always added to
    ''' the administrator dataset. The in-memory server entry, the id list and the connection are
    ''' set up only when the current user id is 1 or lower.
    ''' </summary>
    Private Sub handleserveradd(ByVal id As Short, ByVal name As String, ByVal lanaddress As String, ByVal wanaddress As String, ByVal devices As Integer, ByVal availableoffline As Integer, ByVal replicatedata1 As Integer)
        Dim wanaddress2 As String
        Dim wanport2 As Integer
        Dim serverid As Short
        Dim serverrow As solrenoron.cAdministratorDataSet.SERVERSRow
        Dim serverrows() As solrenoron.cAdministratorDataSet.SERVERSRow
        Dim i As Integer
        Dim profilerow As solrenoron.cAdministratorDataSet.USERPROFILESRow

        ' When the new server carries replicatedata1, the flag is cleared on all existing rows
        ' first, leaving the new server as the only row with it set.
        If replicatedata1 = 1 Then
            serverrows = administratordataset.SERVERS.Select
            For i = 0 To UBound(serverrows)
                serverrows(i).replicatedata1 = 0
                serverrows(i).AcceptChanges()
            Next
        End If

        serverrow = administratordataset.SERVERS.NewSERVERSRow
        With serverrow
            .id = id
            .name = name
            .lanaddress = lanaddress
            .wanaddress = wanaddress
            .maxdevices = CShort(devices)
            ' Cluster columns start at 0 for a newly added server.
            .clusterid = 0
            .clusterparam1 = 0
            .clusterparam2 = 0
            .availableoffline = CShort(availableoffline)
            .replicatedata1 = CShort(replicatedata1)
        End With
        administratordataset.SERVERS.AddSERVERSRow(serverrow)

        '+ Add "DEFAULT" profile for the new server
        profilerow = administratordataset.USERPROFILES.NewUSERPROFILESRow
        profilerow.userid = 1
        profilerow.serverid = id
        profilerow.profile = "DEFAULT"
        administratordataset.USERPROFILES.AddUSERPROFILESRow(profilerow)

        If ats.admin.userid > 1 Then Exit Sub

        ' Server ids are 1-based and the ats.servers slots are 0-based, so server id 5 goes in
        ' slot 4.
        serverid = id - 1

        ats.servers(serverid) = New ats.cServer
        ats.servers(serverid).id = id
        ats.servers(serverid).name = name
        ats.servers(serverid).lanaddress = lanaddress
        ats.servers(serverid).profile = "DEFAULT"

        wanaddress2 = ats.UpdateWAN(wanaddress) '2 Always use client's WAN address if service'es WAN address have changed
        ' GetNetworkPort takes the updated WAN address and the server's wanaddress2 field and
        ' returns a port. A result of 0 falls back to the system server port.
        wanport2 = solrenoron.cCommon.GetNetworkPort(wanaddress2, ats.servers(serverid).wanaddress2)
        If wanport2 = 0 Then
            ats.servers(serverid).wanport = ats.atssystem.serverport
        Else
            ats.servers(serverid).wanport = wanport2
        End If

        ' The id is appended and the list re-sorted, so {1, 4} plus 2 becomes {1, 2, 4}.
        ReDim Preserve ats.serverids(UBound(ats.serverids) + 1)
        ats.serverids(UBound(ats.serverids)) = id
        Array.Sort(ats.serverids)

        ' The commander must exist before its connection parameters are set and Connect is called.
        ' The connection uses the LAN address and the system server port.
        openservercommander(serverid)
        ats.commanders(serverid).SetConnectionParams(3, ats.connectiondeskey, ats.connectiondesiv, ats.connectionaeskey, ats.connectionaesiv)
        ats.commanders(serverid).Connect(ats.servers(serverid).lanaddress, ats.atssystem.serverport, "")

    End Sub
    ''' <summary>
    ''' Passes the add result to the administration form only while it is open. The action name
    ''' passed to the form is always "ADD".
    ''' </summary>
    Private Sub handleserveraddresult(ByVal serverid As Short, ByVal result As String)

        If administrationformopen = True Then
            administrationform.ServerCallback("ADD", 0, result)
        End If

    End Sub

#End Region

#Region "Connection"

#Region "Administrationform"

    ''' <summary>
    ''' When the administration form raises Disconnect for a server slot, that slot's commander is
    ''' closed.
    ''' </summary>
    Private Sub administrationform_Disconnect(ByVal servercontext As Short) Handles administrationform.Disconnect

        closeservercommander(servercontext)

    End Sub

#End Region

#End Region

#End Region

#End Region

#Region "Variables"

#End Region

End Class
