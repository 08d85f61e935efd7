' These handlers receive administration and replay callbacks and mirror each change into the
' shared tables of ats.administratordataset: shared views and groups, user rights, device event
' sources, event channels, external objects and their elements. Each change arrives as a pair of
' calls. A data handler edits the tables, and a matching result handler passes the outcome string
' on to the administration form, tagged with an action word such as "ADDVIEW" or "REMOVE". Every
' result handler, and both replay handlers, returns at once when its target form is not open, so
' that outcome is dropped. Changes to shared views rebuild the shared live submenu. Rights changes
' are saved by handing the dataset's XML to writeadmindata, and they refresh the client only when
' they touch the signed-in user. A demo dialog timer, a metadata fan-out and two small UI handlers
' sit alongside these.
Imports System.Configuration.Install
Imports System.Drawing.Imaging
Imports telmevia
Imports solrenor
Imports solrenoron.cCommon
Imports solrenoron.mConnection
Imports solrenoron.mEncryption
Imports ixleza
Imports ixleza.ats
Imports dradedex
Imports System.ComponentModel

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region " Instances "

#End Region

#Region " Replay Callback Wrapper "

    ''' <summary>
    ''' Passes event data for the given stamp range on to the replay form unchanged. If the replay
    ''' form is closed, the call is discarded rather than queued.
    ''' </summary>
    Private Sub handlemedialoadevents(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal eventdata As String)
        If Not replayformopen Then Exit Sub
        replayform.MediaLoadEventsCallback(servercontext, deviceid, firststamp, laststamp, eventdata)
    End Sub

    ''' <summary>
    ''' Same forwarding rule as the events callback, but for bookmark data. Nothing is buffered when
    ''' the replay form is closed.
    ''' </summary>
    Private Sub handlemedialoadbookmarks(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal bookmarkdata As String)
        If Not replayformopen Then Exit Sub
        replayform.MediaLoadBookmarksCallback(servercontext, deviceid, firststamp, laststamp, bookmarkdata)
    End Sub

#End Region

#Region " Administration Callback Wrapper "

#Region " Views "

    ''' <summary>
    ''' Mirrors a shared view that another party created. The view row is added first, then one
    ''' SHAREDVIEWDEVICES row per device entry, all keyed by viewid. Adding a row whose id already
    ''' exists in SHAREDVIEWS is left to the table's own constraints.
    ''' </summary>
    Private Sub handleviewsadd(ByVal viewid As Integer, ByVal name As String, ByVal mode As Short, ByVal presets As Integer, ByVal groupid As Integer, ByVal viewdata As String, ByVal dynamic As Integer)

        ' add view
        Dim viewrow As solrenoron.cAdministratorDataSet.SHAREDVIEWSRow
        viewrow = ats.administratordataset.SHAREDVIEWS.NewSHAREDVIEWSRow
        viewrow.id = viewid
        viewrow.name = name
        viewrow.mode = mode
        viewrow.livegroup = groupid
        viewrow.presets = presets
        viewrow.dynamic = dynamic
        ats.administratordataset.SHAREDVIEWS.AddSHAREDVIEWSRow(viewrow)

        ' add viewdevices
        Dim itemlist() As String
        Dim devicelist() As String
        ' viewdata is split twice with mStrings.ASplit: first with selector 1 into per-device
        ' entries, then each entry with selector 0 into its fields.
        devicelist = mStrings.ASplit(1, viewdata)
        Dim viewdevicerow As solrenoron.cAdministratorDataSet.SHAREDVIEWDEVICESRow
        For i As Integer = 0 To UBound(devicelist)
            itemlist = mStrings.ASplit(0, devicelist(i))
            viewdevicerow = ats.administratordataset.SHAREDVIEWDEVICES.NewSHAREDVIEWDEVICESRow
            viewdevicerow.id = viewid
            ' Field indexes are fixed: 1 is position, 2 is serverid, 3 is deviceid and 5 is
            ' presetid, and field 4 is skipped. For example, fields [x, "2", "7", "15", y, "3"]
            ' give position 2, server 7, device 15 and preset 3. An entry with fewer than six
            ' fields fails at itemlist(5).
            viewdevicerow.position = cConvert.ToShort(itemlist(1))
            viewdevicerow.serverid = cConvert.ToInteger(itemlist(2))
            viewdevicerow.deviceid = cConvert.ToInteger(itemlist(3))
            ' automodeid is always stored as 0, whatever the entry carries.
            viewdevicerow.automodeid = 0
            viewdevicerow.presetid = cConvert.ToInteger(itemlist(5))
            ats.administratordataset.SHAREDVIEWDEVICES.AddSHAREDVIEWDEVICESRow(viewdevicerow)
        Next

        ' update menu
        createsharedlivesubmenu()

    End Sub
    ''' <summary>
    ''' Reports the server's answer to an add-view request to the administration form under the tag
    ''' "ADDVIEW".
    ''' </summary>
    Private Sub handleviewsaddresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ViewsCallback2("ADDVIEW", result)
    End Sub

    ''' <summary>
    ''' Removes child device rows before the view row, so no SHAREDVIEWDEVICES row is left pointing
    ''' at a missing view.
    ''' </summary>
    Private Sub handleviewsremove(ByVal viewid As Integer)

        ' remove viewdevices
        Dim viewdevicerows() As solrenoron.cAdministratorDataSet.SHAREDVIEWDEVICESRow
        ' The filter is built by string concatenation of the numeric id, giving an expression like
        ' "id=12".
        viewdevicerows = ats.administratordataset.SHAREDVIEWDEVICES.Select("id=" & solrenor.cConvert.ToString(viewid))
        For i As Integer = 0 To UBound(viewdevicerows)
            ats.administratordataset.SHAREDVIEWDEVICES.RemoveSHAREDVIEWDEVICESRow(viewdevicerows(i))
        Next

        ' remove view
        Dim viewrows() As solrenoron.cAdministratorDataSet.SHAREDVIEWSRow
        viewrows = ats.administratordataset.SHAREDVIEWS.Select("id=" & solrenor.cConvert.ToString(viewid))
        ' A view that is already absent is skipped quietly. The menu is still rebuilt afterwards.
        If UBound(viewrows) > -1 Then
            ats.administratordataset.SHAREDVIEWS.RemoveSHAREDVIEWSRow(viewrows(0))
        End If

        ' update menu

        createsharedlivesubmenu()

    End Sub
    Private Sub handleviewsremoveresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ViewsCallback2("REMOVEVIEW", result)
    End Sub

    ''' <summary>
    ''' Adds the shared group row and rebuilds the live submenu, so the new group shows up at once.
    ''' </summary>
    Private Sub handleviewsaddgroup(ByVal groupid As Integer, ByVal groupname As String)

        Dim grouprow As solrenoron.cAdministratorDataSet.SHAREDGROUPSRow
        grouprow = ats.administratordataset.SHAREDGROUPS.NewSHAREDGROUPSRow
        grouprow.id = groupid
        grouprow.name = groupname
        ats.administratordataset.SHAREDGROUPS.AddSHAREDGROUPSRow(grouprow)

        ' update menu
        createsharedlivesubmenu()

    End Sub
    ''' <summary>
    ''' Deletes a group together with everything beneath it, in this order: device rows of every
    ''' view in the group, then those views, then the group row itself.
    ''' </summary>
    Private Sub handleviewsremovegroup(ByVal groupid As Integer)

        ' remove views and viewdevices
        Dim viewrows() As solrenoron.cAdministratorDataSet.SHAREDVIEWSRow
        Dim viewdevicerows() As solrenoron.cAdministratorDataSet.SHAREDVIEWDEVICESRow
        Dim grouprows() As solrenoron.cAdministratorDataSet.SHAREDGROUPSRow

        ' Views belong to a group through their livegroup column.
        viewrows = ats.administratordataset.SHAREDVIEWS.Select("livegroup=" & solrenor.cConvert.ToString(groupid))
        Dim viewlist As String = ""
        For i As Integer = 0 To UBound(viewrows)
            viewlist &= solrenor.cConvert.ToString(viewrows(i).id) & ","
        Next
        ' The view ids are joined into a comma list and the trailing comma is trimmed. For
        ' example, views 4 and 9 give "4,9", and the device filter becomes "id IN(4,9)".
        viewlist = viewlist.TrimEnd(","c)
        ' A group with no views yields an empty list, and "id IN()" is not a valid filter
        ' expression, so the device lookup is skipped in that case.
        If viewlist <> "" Then
            viewdevicerows = ats.administratordataset.SHAREDVIEWDEVICES.Select("id IN(" & viewlist & ")")
            For j As Integer = 0 To UBound(viewdevicerows)
                ats.administratordataset.SHAREDVIEWDEVICES.RemoveSHAREDVIEWDEVICESRow(viewdevicerows(j))
            Next
        End If
        ' The view rows are removed only after their device rows are gone, matching the order used
        ' in handleviewsremove.
        For i As Integer = 0 To UBound(viewrows)
            ats.administratordataset.SHAREDVIEWS.RemoveSHAREDVIEWSRow(viewrows(i))
        Next

        ' remove group
        grouprows = ats.administratordataset.SHAREDGROUPS.Select("id=" & solrenor.cConvert.ToString(groupid))
        ' Element 0 is read without a bound check, so the group row must exist when this runs.
        ats.administratordataset.SHAREDGROUPS.RemoveSHAREDGROUPSRow(grouprows(0))

        ' update menu
        createsharedlivesubmenu()

    End Sub
    ''' <summary>
    ''' The add-group and remove-group outcomes go to the same views callback as view changes, told
    ''' apart only by the tag string.
    ''' </summary>
    Private Sub handleviewsaddgroupresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ViewsCallback2("ADDGROUP", result)
    End Sub
    Private Sub handleviewsremovegroupresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ViewsCallback2("REMOVEGROUP", result)
    End Sub

#End Region

#Region " User Rights "

    ''' <summary>
    ''' Applies new rights, PTZ priority and record limit to one user row. AcceptChanges marks the
    ''' edit as already committed, so the row is not left in a modified state.
    ''' </summary>
    Private Sub handleuserrights(ByVal userid As Integer, ByVal userinternalid As Integer, ByVal permission As String, ByVal ptzpriority As Integer, ByVal recordlimit As Integer)

        Dim ROW() As solrenoron.cAdministratorDataSet.USERSRow
        ROW = ats.administratordataset.USERS.Select("id=" & solrenor.cConvert.ToString(userid))
        If UBound(ROW) > -1 Then
            ROW(0).rights = permission
            ROW(0).mptzpriority = ptzpriority
            ROW(0).recordlimit = recordlimit
            ROW(0).AcceptChanges()
        End If

        ' The client refreshes only when both the public and internal user ids match the signed-in
        ' admin. And evaluates both comparisons, with no short-circuit.
        If ats.admin.userid = userid And ats.admin.userinternalid = userinternalid Then

            refreshbasicpermissions()
            ats.autoptzlocks.RevalidateAll()
            refreshviewers()
            refreshdevices(-1)

        End If

        ' This runs for every user, not only the signed-in one. resetadmindata is called first,
        ' then the whole dataset is serialised with GetXml and passed to writeadmindata.
        resetadmindata()
        writeadmindata(ats.administratordataset.GetXml)

    End Sub
    ''' <summary>
    ''' Pushes group rights down to every user row whose groupid matches, and also to the USERGROUP
    ''' row. Both are committed with AcceptChanges.
    ''' </summary>
    Private Sub handleuserrightsgroup(ByVal groupid As Integer, ByVal groupinternalid As Integer, ByVal permission As String, ByVal ptzpriority As Integer, ByVal recordlimit As Integer)

        Dim ROW() As solrenoron.cAdministratorDataSet.USERSRow
        Dim ROW2() As solrenoron.cAdministratorDataSet.USERGROUPRow

        ROW = ats.administratordataset.USERS.Select("groupid=" & solrenor.cConvert.ToString(groupid))
        For i As Integer = 0 To UBound(ROW)
            ROW(i).rights = permission
            ROW(i).mptzpriority = ptzpriority
            ROW(i).recordlimit = recordlimit
            ROW(i).AcceptChanges()
        Next

        ' A missing group row is tolerated here, unlike the user loop above, which simply runs
        ' zero times when no users match.
        ROW2 = ats.administratordataset.USERGROUP.Select("id=" & solrenor.cConvert.ToString(groupid))
        If UBound(ROW2) > -1 Then
            ROW2(0).rights = permission
            ROW2(0).mptzpriority = ptzpriority
            ROW2(0).recordlimit = recordlimit
            ROW2(0).AcceptChanges()
        End If

        Dim currentgroupid As Integer

        ' Works out which group the signed-in user currently counts under, to decide whether this
        ' change affects the running client.
        ROW = ats.administratordataset.USERS.Select("id=" & solrenor.cConvert.ToString(ats.admin.userid))
        If UBound(ROW) > -1 Then

            ' Any dynamicgroupids value other than the literal "EMPTY" means the session's
            ' dynamicgroupid applies instead of the row's own groupid. For example, with "EMPTY"
            ' and groupid 5, a change to group 5 triggers the refresh.
            If ROW(0).dynamicgroupids <> "EMPTY" Then
                currentgroupid = ats.admin.dynamicgroupid
            Else
                currentgroupid = ROW(0).groupid
            End If

            ' If the signed-in user has no USERS row, this check is never reached and no refresh
            ' happens, but the data is still saved below.
            If currentgroupid = groupid Then

                refreshbasicpermissions()
                ats.autoptzlocks.RevalidateAll()
                refreshviewers()
                refreshdevices(-1)

            End If

        End If

        resetadmindata()
        writeadmindata(ats.administratordataset.GetXml)

    End Sub
    ''' <summary>
    ''' The userid argument is not passed on; only the action tag and the result string reach the
    ''' form.
    ''' </summary>
    Private Sub handleuserrightsresult(ByVal userid As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.UserCallback("RIGHTS", result)
    End Sub
    Private Sub handleuserrightsgroupresult(ByVal userid As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.UserCallback("RIGHTSGROUP", result)
    End Sub

#End Region


#End Region

#Region " Demo Dialog "

    ''' <summary>
    ''' Shows the demo dialog modally on each tick, but only when the session's versiontype is
    ''' "DEMO".
    ''' </summary>
    Private Sub demotimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles demotimer.Tick
        ' While ShowDialog blocks, the message loop keeps running, so the timer can tick again.
        ' The flag stops a second dialog opening on top of the first, and it is cleared only after
        ' the dialog is disposed.
        If demodialogflag Then Exit Sub
        If ats.admin.versiontype <> "DEMO" Then Exit Sub
        demodialogflag = True
        demodialog = New fDemo
        demodialog.ShowDialog(Me)
        demodialog.Dispose()
        demodialogflag = False
    End Sub
#End Region

    ''' <summary>
    ''' Opens a fixed web address through the shell. Any exception from Process.Start, such as a
    ''' missing handler, is swallowed so a click can never crash the form.
    ''' </summary>
    Private Sub IcImageBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox2.Click
        Try
            Process.Start("http://www.nortevio.example")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends each metadata message, unchanged, to every invoker registered in ats.metadatainvokers.
    ''' The keys are ignored, and with no invokers registered the message is dropped.
    ''' </summary>
    Private Sub handlemetadatadata(ByVal servercontext As Short, ByVal deviceid As Short, ByVal metadata As String)
        For Each it As KeyValuePair(Of String, ats.MetaDataMethodInvoker) In ats.metadatainvokers
            it.Value.Invoke(servercontext, deviceid, metadata)
        Next
    End Sub

    ''' <summary>
    ''' Shows an information box only on a middle click with Ctrl as the sole modifier. The equality
    ''' test means Ctrl+Shift does not match.
    ''' </summary>
    Private Sub Label3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Middle AndAlso Control.ModifierKeys = Keys.Control Then
            ats.MsgBox2(Me, "Very special thanks to Jan Novak for his work.", MsgBoxStyle.Information, "NORTEVIO Security", CType(0, MsgBoxResult))
        End If
    End Sub


#Region " Administration: Event Sources "

    ''' <summary>
    ''' Adds one device event source row holding its code and description.
    ''' </summary>
    Private Sub handledeviceeventsourceadd(ByVal id As Integer, ByVal eventcode As String, ByVal eventdescription As String)

        Dim treerow As solrenoron.cAdministratorDataSet.DEVICEEVENTSOURCESRow
        treerow = ats.administratordataset.DEVICEEVENTSOURCES.NewDEVICEEVENTSOURCESRow
        treerow.id = id
        treerow.code = eventcode
        treerow.description = eventdescription
        ats.administratordataset.DEVICEEVENTSOURCES.AddDEVICEEVENTSOURCESRow(treerow)

    End Sub
    Private Sub handledeviceeventsourceaddresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.DeviceEventSourceCallback("ADD", result)
    End Sub

    Private Sub handledeviceeventsourceremove(ByVal id As Integer)

        Dim treerow() As solrenoron.cAdministratorDataSet.DEVICEEVENTSOURCESRow
        treerow = ats.administratordataset.DEVICEEVENTSOURCES.Select("id=" & solrenor.cConvert.ToString(id))
        ' Removal happens only when exactly one row matches (UBound = 0). No match, or duplicate
        ' ids, leaves the table untouched.
        If UBound(treerow) = 0 Then ats.administratordataset.DEVICEEVENTSOURCES.RemoveDEVICEEVENTSOURCESRow(treerow(0))

    End Sub
    Private Sub handledeviceeventsourceremoveresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.DeviceEventSourceCallback("REMOVE", result)
    End Sub

#End Region

#Region " Administration: Event channels "

    ''' <summary>
    ''' The network channel row always takes id 1. That is the id handleeventchannelclosenetwork
    ''' selects, and the channel number its result handler reports.
    ''' </summary>
    Private Sub handleeventchannelopennetwork(ByVal id As Integer, ByVal codepage As Integer)

        Dim eventchannelrow As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        eventchannelrow = ats.administratordataset.EVENTCHANNELS.NewEVENTCHANNELSRow
        eventchannelrow.id = 1
        eventchannelrow.channel = "TCPIP"
        eventchannelrow.encoding = codepage
        ats.administratordataset.EVENTCHANNELS.AddEVENTCHANNELSRow(eventchannelrow)

    End Sub
    Private Sub handleeventchannelopennetworkresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("OPEN", result, 1)
    End Sub

    ''' <summary>
    ''' The SNMP channel row always takes id 4, matching the "id=4" lookup on close and the 4 passed
    ''' in the result callback. It stores no encoding.
    ''' </summary>
    Private Sub handleeventchannelopensnmp(ByVal id As Integer)

        Dim eventchannelrow As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        eventchannelrow = ats.administratordataset.EVENTCHANNELS.NewEVENTCHANNELSRow
        eventchannelrow.id = 4
        eventchannelrow.channel = "SNMP"
        ats.administratordataset.EVENTCHANNELS.AddEVENTCHANNELSRow(eventchannelrow)

    End Sub
    Private Sub handleeventchannelopensnmpresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("OPEN", result, 4)
    End Sub

    Private Sub handleeventchannelclosenetwork(ByVal id As Integer)

        Dim eventchannelrows() As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        ' A missing row is skipped quietly, so closing an already closed channel is harmless to
        ' the table.
        eventchannelrows = ats.administratordataset.EVENTCHANNELS.Select("id=1")
        If UBound(eventchannelrows) > -1 Then ats.administratordataset.EVENTCHANNELS.RemoveEVENTCHANNELSRow(eventchannelrows(0))

    End Sub
    Private Sub handleeventchannelclosenetworkresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("CLOSE", result, 1)
    End Sub

    Private Sub handleeventchannelclosesnmp(ByVal id As Integer)

        Dim eventchannelrows() As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        eventchannelrows = ats.administratordataset.EVENTCHANNELS.Select("id=4")
        If UBound(eventchannelrows) > -1 Then ats.administratordataset.EVENTCHANNELS.RemoveEVENTCHANNELSRow(eventchannelrows(0))

    End Sub
    Private Sub handleeventchannelclosesnmpresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("CLOSE", result, 4)
    End Sub

    ''' <summary>
    ''' Serial channels are stored at row id = port id + 1, named "COM" plus the port id. For
    ''' example, port 2 becomes channel "COM2" at row id 3.
    ''' </summary>
    Private Sub handleeventchannelopenserial(ByVal id As Integer, ByVal codepage As Integer, ByVal baudrate As Integer, ByVal parity As String, ByVal databits As Integer, ByVal stopbits As String)

        Dim eventchannelrow As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        eventchannelrow = ats.administratordataset.EVENTCHANNELS.NewEVENTCHANNELSRow
        eventchannelrow.id = id + 1
        eventchannelrow.channel = "COM" & solrenor.cConvert.ToString(id)
        eventchannelrow.encoding = codepage
        eventchannelrow.baudrate = baudrate
        eventchannelrow.parity = parity
        eventchannelrow.databits = databits
        eventchannelrow.stopbits = stopbits
        ats.administratordataset.EVENTCHANNELS.AddEVENTCHANNELSRow(eventchannelrow)

    End Sub
    Private Sub handleeventchannelopenserialresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("OPEN", result, 0)
    End Sub

    ''' <summary>
    ''' Uses the same id + 1 offset as the open handler, so port 2 looks up row id 3.
    ''' </summary>
    Private Sub handleeventchannelcloseserial(ByVal id As Integer)

        Dim eventchannelrows() As solrenoron.cAdministratorDataSet.EVENTCHANNELSRow
        eventchannelrows = ats.administratordataset.EVENTCHANNELS.Select("id=" & solrenor.cConvert.ToString(id + 1))
        If UBound(eventchannelrows) > -1 Then ats.administratordataset.EVENTCHANNELS.RemoveEVENTCHANNELSRow(eventchannelrows(0))

    End Sub
    Private Sub handleeventchannelcloseserialresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.EventChannelCallback("CLOSE", result, 0)
    End Sub

#End Region

#Region " Administration: External Objects "

    ''' <summary>
    ''' Adds an external object row, storing its address and credentials exactly as they were
    ''' received.
    ''' </summary>
    Private Sub handleobjectadd(ByVal id As Integer, ByVal name As String, ByVal snmptype As Integer, ByVal snmpid As String, ByVal address As String, ByVal username As String, ByVal password As String)

        Dim objectrow As solrenoron.cAdministratorDataSet.OBJECTSRow
        objectrow = ats.administratordataset.OBJECTS.NewOBJECTSRow
        objectrow.id = id
        objectrow.name = name
        objectrow.snmptype = snmptype
        objectrow.snmpid = snmpid
        objectrow.address = address
        objectrow.username = username
        objectrow.password = password
        ats.administratordataset.OBJECTS.AddOBJECTSRow(objectrow)

    End Sub
    Private Sub handleobjectaddresult(ByVal id As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectCallback("ADD", id, result)
    End Sub

    ''' <summary>
    ''' Overwrites every editable field of an existing object and commits the row. Element 0 is read
    ''' without a check, so the object must already be in OBJECTS.
    ''' </summary>
    Private Sub handleobjectupdate(ByVal id As Integer, ByVal name As String, ByVal snmptype As Integer, ByVal snmpid As String, ByVal address As String, ByVal username As String, ByVal password As String)

        Dim objectrow() As solrenoron.cAdministratorDataSet.OBJECTSRow
        objectrow = ats.administratordataset.OBJECTS.Select("id=" & solrenor.cConvert.ToString(id))
        objectrow(0).name = name
        objectrow(0).snmptype = snmptype
        objectrow(0).snmpid = snmpid
        objectrow(0).address = address
        objectrow(0).username = username
        objectrow(0).password = password
        objectrow(0).AcceptChanges()

    End Sub
    Private Sub handleobjectupdateresult(ByVal id As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectCallback("UPDATE", id, result)
    End Sub

    ''' <summary>
    ''' Deletes an external object and everything that points at it: event actions tied to its event
    ''' sources, then its elements, the object row, its dynamic schedules, and finally output rows
    ''' that name it by objectid.
    ''' </summary>
    Private Sub handleobjectremove(ByVal id As Integer)

        ' remove eventdevices, eventptz, eventoutput, eventmail, eventurl
        Dim eventsourceid1 As Integer
        Dim eventsourceid2 As Integer
        ' The event source ids for element 0 and element 99 of this object bound the inclusive
        ' range used by the five event-action deletions below.
        eventsourceid1 = solrenoron.cCommon.GetExternalEventSource(id, 0)
        eventsourceid2 = solrenoron.cCommon.GetExternalEventSource(id, 99)

        Dim eventdevicerows() As solrenoron.cAdministratorDataSet.EVENTDEVICESRow
        Dim eventptzrows() As solrenoron.cAdministratorDataSet.EVENTPTZRow
        Dim eventoutputrows() As solrenoron.cAdministratorDataSet.EVENTOUTPUTRow
        Dim eventmailrows() As solrenoron.cAdministratorDataSet.EVENTMAILRow
        Dim eventurlrows() As solrenoron.cAdministratorDataSet.EVENTURLRow

        ' Each of the five action tables is cleared with the same filter, "eventsourceid>=low AND
        ' eventsourceid<=high".
        eventdevicerows = ats.administratordataset.EVENTDEVICES.Select("eventsourceid>=" & solrenor.cConvert.ToString(eventsourceid1) & " AND eventsourceid<=" & solrenor.cConvert.ToString(eventsourceid2))
        For i As Integer = 0 To UBound(eventdevicerows)
            ats.administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventdevicerows(i))
        Next

        eventptzrows = ats.administratordataset.EVENTPTZ.Select("eventsourceid>=" & solrenor.cConvert.ToString(eventsourceid1) & " AND eventsourceid<=" & solrenor.cConvert.ToString(eventsourceid2))
        For i As Integer = 0 To UBound(eventptzrows)
            ats.administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventptzrows(i))
        Next

        eventoutputrows = ats.administratordataset.EVENTOUTPUT.Select("eventsourceid>=" & solrenor.cConvert.ToString(eventsourceid1) & " AND eventsourceid<=" & solrenor.cConvert.ToString(eventsourceid2))
        For i As Integer = 0 To UBound(eventoutputrows)
            ats.administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(i))
        Next

        eventmailrows = ats.administratordataset.EVENTMAIL.Select("eventsourceid>=" & solrenor.cConvert.ToString(eventsourceid1) & " AND eventsourceid<=" & solrenor.cConvert.ToString(eventsourceid2))
        For i As Integer = 0 To UBound(eventmailrows)
            ats.administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventmailrows(i))
        Next

        eventurlrows = ats.administratordataset.EVENTURL.Select("eventsourceid>=" & solrenor.cConvert.ToString(eventsourceid1) & " AND eventsourceid<=" & solrenor.cConvert.ToString(eventsourceid2))
        For i As Integer = 0 To UBound(eventurlrows)
            ats.administratordataset.EVENTURL.RemoveEVENTURLRow(eventurlrows(i))
        Next

        ' remove elements
        Dim objectelementrows() As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
        ' Elements are removed before the object row, so no OBJECTELEMENTS row is left referring
        ' to a deleted object.
        objectelementrows = ats.administratordataset.OBJECTELEMENTS.Select("objectid=" & solrenor.cConvert.ToString(id))
        For i As Integer = 0 To UBound(objectelementrows)
            ats.administratordataset.OBJECTELEMENTS.RemoveOBJECTELEMENTSRow(objectelementrows(i))
        Next

        ' remove object
        Dim objectrows() As solrenoron.cAdministratorDataSet.OBJECTSRow
        ' Element 0 is taken without a bound check, so this expects the object row to exist.
        objectrows = ats.administratordataset.OBJECTS.Select("id=" & solrenor.cConvert.ToString(id))
        ats.administratordataset.OBJECTS.RemoveOBJECTSRow(objectrows(0))

        ' remove dynamicschedule
        Dim dynamicschedulerows() As solrenoron.cAdministratorDataSet.DYNAMICSCHEDULERow
        dynamicschedulerows = ats.administratordataset.DYNAMICSCHEDULE.Select("objectid=" & solrenor.cConvert.ToString(id))
        For i As Integer = 0 To UBound(dynamicschedulerows)
            ats.administratordataset.DYNAMICSCHEDULE.RemoveDYNAMICSCHEDULERow(dynamicschedulerows(i))
        Next

        ' remove eventoutput
        eventoutputrows = ats.administratordataset.EVENTOUTPUT.Select("objectid=" & solrenor.cConvert.ToString(id))
        ' This second EVENTOUTPUT pass catches output rows linked to the object through their
        ' objectid column rather than through an event source in the range cleared above.
        For i As Integer = 0 To UBound(eventoutputrows)
            ats.administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(i))
        Next

    End Sub
    Private Sub handleobjectremoveresult(ByVal id As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectCallback("REMOVE", id, result)
    End Sub

    ''' <summary>
    ''' Adds an element row. When the element has a dynamic source, it also adds a matching
    ''' DYNAMICSCHEDULE row. userid is set only here, since the update handler never changes it.
    ''' </summary>
    Private Sub handleobjectelementadd(ByVal objectid As Integer, ByVal elementid As Integer, ByVal name As String, ByVal eventduration As Integer, ByVal snmpclass As String, ByVal snmpnumber As Integer, ByVal dynamicsource As Integer, ByVal dynamicname2 As String, ByVal userid As Integer, ByVal extendedhandling As Integer)

        Dim objectelementrow As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
        objectelementrow = ats.administratordataset.OBJECTELEMENTS.NewOBJECTELEMENTSRow
        objectelementrow.objectid = objectid
        objectelementrow.elementid = elementid
        objectelementrow.name = name
        objectelementrow.eventduration = eventduration
        objectelementrow.snmpclass = snmpclass
        objectelementrow.snmpnumber = snmpnumber
        objectelementrow.dynamicsource = dynamicsource
        objectelementrow.userid = userid
        objectelementrow.extendedhandling = extendedhandling
        ats.administratordataset.OBJECTELEMENTS.AddOBJECTELEMENTSRow(objectelementrow)

        ' Any dynamicsource above 0 creates a schedule entry. dynamicname2 is stored only on that
        ' schedule row, never on the element row.
        If dynamicsource > 0 Then
            Dim dynamicschedulerow As solrenoron.cAdministratorDataSet.DYNAMICSCHEDULERow
            dynamicschedulerow = ats.administratordataset.DYNAMICSCHEDULE.NewDYNAMICSCHEDULERow
            ' The schedule's eventsourceid comes from GetExternalEventSource(objectid, elementid).
            ' serverid and deviceid stay 0, because an external element belongs to no server
            ' device.
            dynamicschedulerow.eventsourceid = GetExternalEventSource(objectid, elementid)
            dynamicschedulerow.serverid = 0
            dynamicschedulerow.deviceid = 0
            dynamicschedulerow.objectid = objectid
            dynamicschedulerow.elementid = elementid
            dynamicschedulerow.name = dynamicname2
            ats.administratordataset.DYNAMICSCHEDULE.AddDYNAMICSCHEDULERow(dynamicschedulerow)
        End If

    End Sub
    Private Sub handleobjectelementaddresult(ByVal objectid As Integer, ByVal elementid As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectElementCallback("ADD", objectid, elementid, result)
    End Sub

    ''' <summary>
    ''' Updates the element's fields in place, then rebuilds its schedule from scratch. Element 0 is
    ''' read without a check, so the element must exist.
    ''' </summary>
    Private Sub handleobjectelementupdate(ByVal objectid As Integer, ByVal elementid As Integer, ByVal name As String, ByVal eventduration As Integer, ByVal snmpclass As String, ByVal snmpnumber As Integer, ByVal dynamicsource As Integer, ByVal dynamicname2 As String, ByVal extendedhandling As Integer)

        Dim objectelementrows() As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
        Dim dynamicschedulerows() As solrenoron.cAdministratorDataSet.DYNAMICSCHEDULERow
        Dim dynamicschedulerow As solrenoron.cAdministratorDataSet.DYNAMICSCHEDULERow

        objectelementrows = ats.administratordataset.OBJECTELEMENTS.Select("objectid=" & solrenor.cConvert.ToString(objectid) & " AND elementid=" & solrenor.cConvert.ToString(elementid))
        objectelementrows(0).name = name
        objectelementrows(0).eventduration = eventduration
        objectelementrows(0).snmpclass = snmpclass
        objectelementrows(0).snmpnumber = snmpnumber
        objectelementrows(0).dynamicsource = dynamicsource
        objectelementrows(0).extendedhandling = extendedhandling
        objectelementrows(0).AcceptChanges()

        ' Any existing schedule rows for this element are removed first, so there is at most one
        ' after the update. For example, changing dynamicsource from 2 to 0 removes the schedule,
        ' and changing it from 0 to 1 creates one.
        dynamicschedulerows = ats.administratordataset.DYNAMICSCHEDULE.Select("objectid=" & solrenor.cConvert.ToString(objectid) & " AND elementid=" & solrenor.cConvert.ToString(elementid))
        For i As Integer = 0 To UBound(dynamicschedulerows)
            ats.administratordataset.DYNAMICSCHEDULE.RemoveDYNAMICSCHEDULERow(dynamicschedulerows(i))
        Next

        ' Builds the new schedule row the same way as handleobjectelementadd, using the derived
        ' event source id and zero server and device ids.
        If dynamicsource > 0 Then
            dynamicschedulerow = ats.administratordataset.DYNAMICSCHEDULE.NewDYNAMICSCHEDULERow
            dynamicschedulerow.eventsourceid = GetExternalEventSource(objectid, elementid)
            dynamicschedulerow.serverid = 0
            dynamicschedulerow.deviceid = 0
            dynamicschedulerow.objectid = objectid
            dynamicschedulerow.elementid = elementid
            dynamicschedulerow.name = dynamicname2
            ats.administratordataset.DYNAMICSCHEDULE.AddDYNAMICSCHEDULERow(dynamicschedulerow)
        End If

    End Sub
    Private Sub handleobjectelementupdateresult(ByVal objectid As Integer, ByVal elementid As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.ObjectElementCallback("UPDATE", objectid, elementid, result)
    End Sub

#End Region

End Class
