' Applies server-sent changes to the per-server dataset held in
' ats.servers(servercontext).serverdataset and routes server replies to whichever forms are open.
' Change handlers add, update or remove rows for presets, dynamic events, backup tasks and
' recording rules, while the matching result handlers only forward the result string to the
' administration form and drop it when that form is closed. Extended events share
' ats.eventdictionary and the eventrefreshflag field: handleeventexevent is called per event and
' only sets the flag, and handleeventexeventall must follow it to refresh the chosen live form
' once and clear the flag. Event ids are parsed by parseeventid, which close handling relies on to
' update the server's last event id.
Imports System.Globalization
Imports System.Net.NetworkInformation
Imports System.Runtime.InteropServices
Imports ixleza
Imports solrenoron
Imports solrenor

Partial Public Class fObserver
    Inherits telmevia.fSkin


    ''' <summary>
    ''' Rebuilds preset rows for a comma-separated list of device ids by copying presets from the
    ''' device at id + detailoffset. For example, with deviceids "3,5" and offset 10, the presets of
    ''' 3 and 5 are deleted; if 3 and 13 are both PTZ devices, each preset of 13 is re-added under
    ''' deviceid 3. If device 5 fails any check, it is left with no presets.
    ''' </summary>
    Private Sub synchronizepresets(ByVal servercontext As Short, ByVal deviceids As String, ByVal detailoffset As Integer)
        Dim deviceidnumbers As Short
        Dim deviceidlist() As String
        Dim deviceidrows() As cServerDataSet.DEVICESRow
        Dim presetrows() As cServerDataSet.PRESETSRow
        Dim presetrow As cServerDataSet.PRESETSRow
        Dim destinationid As Short
        Dim i, k As Integer

        deviceidlist = deviceids.Split(",")
        ' deviceids is placed directly inside the filter, so it must be a comma list of numeric
        ' ids. Deleting first makes every later step a full rebuild rather than a merge.
        presetrows = ats.servers(servercontext).serverdataset.PRESETS.Select("deviceid IN (" & deviceids & ")")
        For i = 0 To UBound(presetrows)
            ats.servers(servercontext).serverdataset.PRESETS.RemovePRESETSRow(presetrows(i))
        Next

        For i = 0 To UBound(deviceidlist)
            deviceidnumbers = cConvert.ToShort(deviceidlist(i))
            destinationid = deviceidnumbers + detailoffset
            deviceidrows = ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & deviceidlist(i))
            If UBound(deviceidrows) > -1 Then
                If deviceidrows(0).ptz Then
                    ' Sources whose destination falls outside 1..200 are skipped, so they keep no
                    ' presets after the deletion above.
                    If destinationid < 1 Or destinationid > 200 Then
                        Continue For
                    End If
                    ' deviceidrows is reused here for the destination device, which must also
                    ' exist and be PTZ.
                    deviceidrows = ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(destinationid))
                    If UBound(deviceidrows) > -1 Then
                        If deviceidrows(0).ptz Then
                            presetrows = ats.servers(servercontext).serverdataset.PRESETS.Select("deviceid=" & cConvert.ToString(destinationid))
                            For k = 0 To UBound(presetrows)
                                presetrow = ats.servers(servercontext).serverdataset.PRESETS.NewPRESETSRow
                                presetrow.deviceid = deviceidnumbers
                                ' The preset id, type and name are copied unchanged, so source and
                                ' destination end up with matching preset ids.
                                presetrow.id = presetrows(k).id
                                presetrow.type = presetrows(k).type
                                presetrow.name = presetrows(k).name
                                ats.servers(servercontext).serverdataset.PRESETS.AddPRESETSRow(presetrow)
                            Next
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Decides whether a message reaches this user and shows it. A target of 2 means all users. A
    ''' target of 1 means a group, where id 0 selects the administrator group and any other id
    ''' selects a user group id. A target of 0 means a single user.
    ''' </summary>
    Private Sub handleusermessage(ByVal clientcontext As Short, ByVal userid As Integer, ByVal username As String, ByVal target As Integer, ByVal id As Integer, ByVal internalid As Integer, ByVal group As String, ByVal level As Integer, ByVal text As String)

        Dim groupitem As cAdministratorDataSet.USERGROUPRow

        ' On a video wall, broadcasts and administrator-group messages are dropped, but user-group
        ' and single-user messages still pass.
        If ats.admin.videowall = 1 AndAlso (target = 2 Or (target = 1 And id = 0)) Then
            Exit Sub
        End If
        ' groupitem can be Nothing, so each use below checks it first.
        groupitem = ats.GetMyGroupRow

        Select Case target
            Case 2 ' to all users
                displaymessage(username, level, text)
            Case 1 ' to group/usergroup
                If id = 0 Then ' to administrator
                    If group = ats.admin.group Then
                        displaymessage(username, level, text)
                    End If
                Else ' to usergroup
                    If Not groupitem Is Nothing Then
                        If groupitem.id = id Then
                            displaymessage(username, level, text)
                        End If
                    End If
                End If
                ' bericht alleen weergeven voor gebruikers die authenticeren op administrator
            Case 0 ' to user 
                ' An empty group means the user is in administrator scope. There, both
                ' admin.userid and userinternalid must equal the message's id pair, so an id match
                ' alone is not enough.
                If group = "" Then ' administrator scope
                    If ats.admin.userid = id And ats.admin.userinternalid = internalid Then ' user has received message
                        displaymessage(username, level, text)
                    End If
                Else ' mygroup scope
                    If Not groupitem Is Nothing Then
                        ' In group scope the id and internalid pair is compared against this
                        ' user's group row instead.
                        If groupitem.id = id And groupitem.internalid = internalid Then
                            displaymessage(username, level, text)
                        End If
                    End If
                End If
        End Select

    End Sub

    Private Sub displaymessage(ByVal username As String, ByVal level As Integer, ByVal text As String)

        ' The localized text 64 has its "<u>" placeholder replaced by the sender's name, and the
        ' message text goes on the next line.
        Dim msg As String = ats.GetText(Me.Name, 64).Replace("<u>", username) + vbNewLine + text
        ' Level 0 shows the Information icon; any other level shows Exclamation.
        Dim msgstyle As MsgBoxStyle = MsgBoxStyle.OkOnly Or IIf(level = 0, MsgBoxStyle.Information, MsgBoxStyle.Exclamation)

        ats.MsgBox2(Me, msg, msgstyle, "NORTEVIO Security", CType(0, MsgBoxResult))

    End Sub

    Private Sub handledevicedynamiceventload(ByVal servercontext As Short, ByVal deviceid As Short, ByVal sessionid As Long, ByVal dynamiceventdata As String)

        ' Loaded data is passed on only when both the administration form and its event setup form
        ' are open; otherwise it is discarded.
        If administrationformopen AndAlso administrationform.setupeventsformopen Then
            administrationform.setupeventsform.DynamicEventLoadCallback(servercontext, deviceid, sessionid, dynamiceventdata)
        End If

    End Sub

    ''' <summary>
    ''' Adds a new dynamic event row without checking for an existing deviceid/sourceid pair. The
    ''' row is left in the Added state, unlike the update handler, which accepts its changes.
    ''' </summary>
    Private Sub handledevicedynamiceventadd(ByVal servercontext As Short, ByVal deviceid As Short, ByVal sourceid As Integer, ByVal name As String, ByVal token As String, ByVal sourcestartdata As String, ByVal sourcestopdata As String, ByVal include As Integer)

        Dim eventsourcerow As cServerDataSet.DYNAMICEVENTRow

        eventsourcerow = ats.servers(servercontext).serverdataset.DYNAMICEVENT.NewDYNAMICEVENTRow
        eventsourcerow.deviceid = deviceid
        eventsourcerow.sourceid = sourceid
        eventsourcerow.name = name
        eventsourcerow.token = token

        eventsourcerow.startcondition = sourcestartdata
        eventsourcerow.stopcondition = sourcestopdata
        eventsourcerow.include = include

        ats.servers(servercontext).serverdataset.DYNAMICEVENT.AddDYNAMICEVENTRow(eventsourcerow)

    End Sub

    Private Sub handledevicedynamiceventaddresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen AndAlso administrationform.setupeventsformopen Then
            ' ADD, UPDATE and REMOVE results all go to one callback, told apart by the operation
            ' tag passed first.
            administrationform.setupeventsform.DynamicEventCallback("ADD", servercontext, result)
        End If

    End Sub

    Private Sub handledevicedynamiceventupdate(ByVal servercontext As Short, ByVal deviceid As Short, ByVal sourceid As Integer, ByVal sourcestartdata As String, ByVal sourcestopdata As String, ByVal include As Integer)

        Dim eventsourcerows() As cServerDataSet.DYNAMICEVENTRow

        ' Rows are matched on the deviceid and sourceid pair, and only the first match is changed.
        ' Nothing happens when there is no match.
        eventsourcerows = ats.servers(servercontext).serverdataset.DYNAMICEVENT.Select("deviceid=" & cConvert.ToString(deviceid) & " AND sourceid=" & cConvert.ToString(sourceid))
        If UBound(eventsourcerows) > -1 Then
            eventsourcerows(0).startcondition = sourcestartdata
            eventsourcerows(0).stopcondition = sourcestopdata
            eventsourcerows(0).include = include
            ' AcceptChanges marks the edited row Unchanged, so values received from the server are
            ' not left as pending edits.
            eventsourcerows(0).AcceptChanges()
        End If

    End Sub

    Private Sub handledevicedynamiceventupdateresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen AndAlso administrationform.setupeventsformopen Then
            administrationform.setupeventsform.DynamicEventCallback("UPDATE", servercontext, result)
        End If

    End Sub

    Private Sub handledevicedynamiceventremove(ByVal servercontext As Short, ByVal deviceid As Short, ByVal sourceid As Integer, ByVal eventsourceid As Integer)

        Dim eventsourcerows() As cServerDataSet.EVENTSOURCESRow
        Dim sourceeventrows() As cServerDataSet.DYNAMICEVENTRow

        ' The EVENTSOURCES row (matched by eventsourceid) and the DYNAMICEVENT row (matched by
        ' device/source pair) are removed independently. Either can be missing without affecting
        ' the other, and only the first match of each is removed.
        eventsourcerows = ats.servers(servercontext).serverdataset.EVENTSOURCES.Select("id=" & cConvert.ToString(eventsourceid))
        If UBound(eventsourcerows) > -1 Then
            ats.servers(servercontext).serverdataset.EVENTSOURCES.RemoveEVENTSOURCESRow(eventsourcerows(0))
        End If
        sourceeventrows = ats.servers(servercontext).serverdataset.DYNAMICEVENT.Select("deviceid=" & cConvert.ToString(deviceid) & " AND sourceid=" & cConvert.ToString(sourceid))
        If UBound(sourceeventrows) > -1 Then
            ats.servers(servercontext).serverdataset.DYNAMICEVENT.RemoveDYNAMICEVENTRow(sourceeventrows(0))
        End If

    End Sub

    Private Sub handledevicedynamiceventremoveresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen AndAlso administrationform.setupeventsformopen Then
            administrationform.setupeventsform.DynamicEventCallback("REMOVE", servercontext, result)
        End If

    End Sub

    ''' <summary>
    ''' Creates a backup task row from the server's values without checking whether the task id
    ''' already exists.
    ''' </summary>
    Private Sub handlebackuptaskcreate(ByVal servercontext As Short, ByVal taskid As Integer, ByVal taskname As String, ByVal targetpath As String, ByVal taskpassword As String, ByVal deviceids As String, ByVal storage As Integer, ByVal downloadstart As DateTime, ByVal downloadduration As Integer, ByVal taskstart As DateTime, ByVal taskperiod As Integer, ByVal framerate As Integer, ByVal daylimit As Integer)

        Dim taskrow As cServerDataSet.BACKUPTASKRow

        taskrow = ats.servers(servercontext).serverdataset.BACKUPTASK.NewBACKUPTASKRow
        taskrow.id = taskid
        taskrow.taskname = taskname
        taskrow.targetpath = targetpath
        taskrow.taskpassword = taskpassword
        taskrow.deviceids = deviceids
        taskrow.storage = storage
        taskrow.downloadstart = downloadstart
        taskrow.downloadduration = downloadduration
        taskrow.taskstart = taskstart
        taskrow.taskperiod = taskperiod
        taskrow.framerate = framerate
        taskrow.daylimit = daylimit
        ats.servers(servercontext).serverdataset.BACKUPTASK.AddBACKUPTASKRow(taskrow)

    End Sub

    Private Sub handlebackuptaskcreateresult(ByVal servercontext As Short, ByVal result As String)

        ' Unlike the dynamic event results, backup task results need only the administration form
        ' to be open.
        If administrationformopen Then
            administrationform.BackupTaskCallback(servercontext, "CREATE", result)
        End If

    End Sub

    Private Sub handlebackuptaskupdate(ByVal servercontext As Short, ByVal taskid As Integer, ByVal taskname As String, ByVal targetpath As String, ByVal taskpassword As String, ByVal deviceids As String, ByVal storage As Integer, ByVal downloadstart As DateTime, ByVal downloadduration As Integer, ByVal taskstart As DateTime, ByVal taskperiod As Integer, ByVal framerate As Integer, ByVal daylimit As Integer)

        Dim taskrows() As cServerDataSet.BACKUPTASKRow

        ' When the id is found, every field of the first matching row is overwritten and then
        ' accepted. An unknown id is ignored.
        taskrows = ats.servers(servercontext).serverdataset.BACKUPTASK.Select("id=" & cConvert.ToString(taskid))
        If UBound(taskrows) > -1 Then
            taskrows(0).taskname = taskname
            taskrows(0).targetpath = targetpath
            taskrows(0).taskpassword = taskpassword
            taskrows(0).deviceids = deviceids
            taskrows(0).storage = storage
            taskrows(0).downloadstart = downloadstart
            taskrows(0).downloadduration = downloadduration
            taskrows(0).taskstart = taskstart
            taskrows(0).taskperiod = taskperiod
            taskrows(0).framerate = framerate
            taskrows(0).daylimit = daylimit
            taskrows(0).AcceptChanges()
        End If

    End Sub

    Private Sub handlebackuptaskupdateresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen Then
            administrationform.BackupTaskCallback(servercontext, "UPDATE", result)
        End If

    End Sub

    Private Sub handlebackuptaskremove(ByVal servercontext As Short, ByVal taskid As Integer)

        Dim taskrows() As cServerDataSet.BACKUPTASKRow
        Dim i As Integer

        taskrows = ats.servers(servercontext).serverdataset.BACKUPTASK.Select("id=" & cConvert.ToString(taskid))
        ' Every row with the task id is removed, not just the first.
        For i = 0 To UBound(taskrows)
            ats.servers(servercontext).serverdataset.BACKUPTASK.RemoveBACKUPTASKRow(taskrows(i))
        Next

    End Sub

    Private Sub handlebackuptaskremoveresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen Then
            administrationform.BackupTaskCallback(servercontext, "REMOVE", result)
        End If

    End Sub

    ''' <summary>
    ''' Updates the recording rule columns for all rows whose deviceid is in the comma list.
    ''' Integer.MinValue means "leave unchanged": the values (5, MinValue, MinValue, 7) set rule 2
    ''' to 5 and rule 5 to 7, and keep rules 3 and 4.
    ''' </summary>
    Private Sub handledeviceupdaterecordingrules(ByVal servercontext As Short, ByVal deviceids As String, ByVal recordingruleid2 As Integer, ByVal recordingruleid3 As Integer, ByVal recordingruleid4 As Integer, ByVal recordingruleid5 As Integer)

        Dim recordingrulerows() As cServerDataSet.DEVICERECORDINGRULERow

        recordingrulerows = ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("deviceid IN (" & deviceids & ")")
        For Each recordingrulerow As cServerDataSet.DEVICERECORDINGRULERow In recordingrulerows
            If recordingruleid2 <> Integer.MinValue Then
                recordingrulerow.recordingruleid2 = recordingruleid2
            End If
            If recordingruleid3 <> Integer.MinValue Then
                recordingrulerow.recordingruleid3 = recordingruleid3
            End If
            If recordingruleid4 <> Integer.MinValue Then
                recordingrulerow.recordingruleid4 = recordingruleid4
            End If
            If recordingruleid5 <> Integer.MinValue Then
                recordingrulerow.recordingruleid5 = recordingruleid5
            End If
            recordingrulerow.AcceptChanges()
        Next

    End Sub

    Private Sub handletimezone(ByVal servercontext As Short, ByVal baseutcoffset As Integer, ByVal daylightinfodata As String)

        Dim daylightinfoitems() As String
        Dim daylightinfo As New Dictionary(Of Integer, DaylightTime)

        ' Empty data returns before anything is replaced, so the server keeps its previous time
        ' zone info.
        If daylightinfodata = "" Then
            Exit Sub
        End If

        ' Each comma-separated item has the form
        ' year:month.day.hour.minute:month.day.hour.minute:deltaminutes. The times are built with
        ' seconds 0 as local time, and a delta field of 60 gives a one-hour shift.
        daylightinfoitems = daylightinfodata.Split(",")
        For Each daylightinfoitem As String In daylightinfoitems
            Dim itemfields() As String = daylightinfoitem.Split(":")
            Dim year As Integer = cConvert.ToInteger(itemfields(0))
            Dim startparts() As String = itemfields(1).Split(".")
            Dim endparts() As String = itemfields(2).Split(".")
            Dim starttime As New Date(year, cConvert.ToInteger(startparts(0)), cConvert.ToInteger(startparts(1)), cConvert.ToInteger(startparts(2)), cConvert.ToInteger(startparts(3)), 0, DateTimeKind.Local)
            Dim endtime As New Date(year, cConvert.ToInteger(endparts(0)), cConvert.ToInteger(endparts(1)), cConvert.ToInteger(endparts(2)), cConvert.ToInteger(endparts(3)), 0, DateTimeKind.Local)
            Dim delta As TimeSpan = System.TimeSpan.FromMinutes(cConvert.ToInteger(itemfields(3)))
            ' A repeated year makes Dictionary.Add throw, and no new time zone info is stored.
            daylightinfo.Add(year, New DaylightTime(starttime, endtime, delta))
        Next
        ' The whole time zone object is replaced, using the base UTC offset and the per-year
        ' daylight table.
        ats.servers(servercontext).timezoneinfo = New cTimeZoneInfo(baseutcoffset, daylightinfo)

    End Sub

    Private Sub handleeventexevent(ByVal eventsourceid As Integer, ByVal time As Date, ByVal significancy As Integer, ByVal usermessage As String, ByVal duration As Integer, ByVal resettime As Integer, ByVal name1 As String, ByVal name2 As String, ByVal data As String, ByVal eventid As String)

        ' Event ids already in the dictionary are ignored, so a repeated event is never created
        ' twice.
        If ats.eventdictionary.ContainsKey(eventid) Then
            Exit Sub
        End If

        If Not acceptevent(eventsourceid) Then
            Exit Sub
        End If
        createextendedevent(eventsourceid, time, significancy, usermessage, duration, resettime, name1, name2, data, "", eventid)

        ' Only the flag is set here; handleeventexeventall does the refresh, so a batch of events
        ' causes one refresh instead of one per event.
        eventrefreshflag = True

    End Sub

    Private Sub handleeventexeventall()

        If eventrefreshflag = True Then
            ' Only the live form selected by atslocal.eventform (1 or 2) is refreshed, and only
            ' when it is open.
            If ats.atslocal.eventform = 1 And liveformopen1 Then
                liveform1.RefreshEvents()
            End If
            If ats.atslocal.eventform = 2 And liveformopen2 Then
                liveform2.RefreshEvents()
            End If
        End If

        ' The flag is cleared even when no form was refreshed, so pending changes are not
        ' refreshed later.
        eventrefreshflag = False

    End Sub

    Private Sub handleeventexclose(ByVal eventid As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal comment As String, ByVal context As Integer)

        ' Closing an unknown event id does nothing.
        If Not ats.eventdictionary.ContainsKey(eventid) Then
            Exit Sub
        End If

        Dim id As Long
        Dim serverid As Short
        Dim source As String = ""

        parseeventid(eventid, source, serverid, id)
        ' The server number inside the id is 1-based, while ats.servers is indexed from 0. For
        ' example, serverid 2 updates servers(1). A value of 0 or less skips the update.
        If serverid > 0 Then
            ats.servers(serverid - 1).eventlastid = id
        End If
        ats.eventdictionary.Remove(eventid)

        ' Both open live forms are told about the close, whichever one requested it.
        If liveformopen1 Then
            liveform1.CloseEvent(eventid, userid, userinternalid, comment)
        End If
        If liveformopen2 Then
            liveform2.CloseEvent(eventid, userid, userinternalid, comment)
        End If

    End Sub

    Private Sub handleeventexcloseresult(ByVal eventid As String, ByVal context As Integer, ByVal result As String)

        ' The result goes only to the live form whose number equals context, and any other context
        ' is ignored.
        Select Case context
            Case 1
                If liveformopen1 Then
                    liveform1.CloseEventResult(eventid, result)
                End If
            Case 2
                If liveformopen2 Then
                    liveform2.CloseEventResult(eventid, result)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Splits an event id on "-" and ignores the first part. For example, "x-cam-2-150" gives
    ''' source "cam", serverid 2 and id 150. An id with fewer than four parts throws when it is
    ''' indexed.
    ''' </summary>
    Private Sub parseeventid(ByVal eventid As String, ByRef source As String, ByRef serverid As Short, ByRef id As Long)

        Dim identifiers() As String

        identifiers = eventid.Split("-")
        source = identifiers(1)
        serverid = cConvert.ToShort(identifiers(2))
        id = cConvert.ToLong(identifiers(3))

    End Sub

    Private Sub handleeventexload(ByVal sessionid As Long, ByVal firststamp As Long, ByVal laststamp As Long, ByVal readdata As String)

        ' Replay data is dropped when the replay form is closed.
        If Not replayformopen Then
            Exit Sub
        End If
        replayform.EventExLoadCallback(sessionid, firststamp, laststamp, readdata)

    End Sub

    Private Sub handleeventexaddcomment(ByVal sessionid As Long, ByVal eventid As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal comment As String)

        If Not replayformopen Then
            Exit Sub
        End If
        replayform.EventExAddCommentCallback(sessionid, eventid, userid, userinternalid, comment)

    End Sub

    ''' <summary>
    ''' Holds a named item's position, size and three integer parameters, with no behavior of its
    ''' own.
    ''' </summary>
    Private Class cWorkspaceItem
        Public itemname As String
        Public locationx As Integer
        Public locationy As Integer
        Public sizewidth As Integer
        Public sizeheight As Integer
        Public paramlong1 As Integer
        Public paramlong2 As Integer
        Public paramlong3 As Integer
    End Class

    ''' <summary>
    ''' Bundles the server context, device, user context, session, read data and extended flag, so
    ''' they travel as one object alongside the record rows passed to MediaStateDelegate.
    ''' </summary>
    Private Class cMediaDataState

        Public servercontext As Short
        Public deviceid As Short
        Public usercontext As Integer
        Public sessionid As Long
        Public readdata As String
        Public extended As Boolean

    End Class

    Private Delegate Sub MediaStateDelegate(ByVal mediastate As cMediaDataState, ByVal recordrows() As ats.cRecordRow)

    Private Enum PlaceModeEnum

        ADAPTIVE = 0
        CENTER = 1
        ADAPTIVE2 = 2

    End Enum

End Class
