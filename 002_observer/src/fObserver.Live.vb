Imports System.IO
Imports System.Threading
Imports solrenoron
Imports solrenoron.cCommon
Imports solrenoron.cServerdataset
Imports solrenoron.cAdministratorDataSet
Imports solrenor
Imports telmevia
Imports ixleza.ats
Imports ixleza
Imports talriro
Imports atsreplay
Imports atsadministration

Partial Public Class fObserver
    Inherits telmevia.fSkin


    'API
    Private Sub handlestateslive(ByVal servercontext As Short, ByVal statesdata As String)
        ' statesdata is a flat comma list of device id and record count pairs. For example
        ' "3,0,7,2" splits into four items, the loop bound (4/2)-1 = 1 gives two passes, and these
        ' read device 3 with count 0 and device 7 with count 2.
        Dim stringarray() As String
        Dim devid As Short
        Dim reccount As Integer
        Dim recchanged As Boolean
        Dim i As Integer
        stringarray = statesdata.Split(","c)
        ' Pair i sits at items 2*i and 2*i+1, so an even item count is needed for every pass to
        ' find both halves.
        For i = 0 To ((UBound(stringarray) + 1) / 2) - 1
            devid = cConvert.ToShort(stringarray(2 * i))
            reccount = cConvert.ToInteger(stringarray(2 * i + 1))

            'these updates are important to occur. therefore no need to check form open status
            recchanged = False
            ' livelocks is kept as the set of device ids whose count is above zero. Only a
            ' transition changes it: a listed device is removed when its count reaches 0, and an
            ' unlisted device is added when its count is positive. A repeat of the current state
            ' leaves recchanged False.
            With ats.servers(servercontext).livelocks
                If .Contains(devid) Then
                    If reccount = 0 Then
                        .Remove(devid)
                        recchanged = True
                    End If
                Else
                    If reccount > 0 Then
                        .Add(devid)
                        recchanged = True
                    End If
                End If
            End With
            ' Only a change in set membership triggers reconnects. Each of the four live views and
            ' eight monitors reconnects this server's device, and each call is guarded by that
            ' form's open flag so closed forms are never touched.
            If recchanged Then
                'let monitors and liveviews reconnect
                If liveformopen1 Then liveform1.ReconnectBase(servercontext, devid)
                If liveformopen2 Then liveform2.ReconnectBase(servercontext, devid)
                If liveformopen3 Then liveform3.ReconnectBase(servercontext, devid)
                If liveformopen4 Then liveform4.ReconnectBase(servercontext, devid)
                If monitoropen1 Then monitorform1.ReconnectBase(servercontext, devid)
                If monitoropen2 Then monitorform2.ReconnectBase(servercontext, devid)
                If monitoropen3 Then monitorform3.ReconnectBase(servercontext, devid)
                If monitoropen4 Then monitorform4.ReconnectBase(servercontext, devid)
                If monitoropen5 Then monitorform5.ReconnectBase(servercontext, devid)
                If monitoropen6 Then monitorform6.ReconnectBase(servercontext, devid)
                If monitoropen7 Then monitorform7.ReconnectBase(servercontext, devid)
                If monitoropen8 Then monitorform8.ReconnectBase(servercontext, devid)
            End If
        Next
    End Sub

    'API
    Private Sub handledevicemanualrecordingstart(ByVal servercontext As Short, ByVal deviceid As Short, ByVal livecontext As Integer, ByVal result As String)
        ' livecontext names the live view slot that issued the request. The server result goes
        ' only to that slot and is dropped if the slot is closed or the value is not 1 to 4.
        Select Case livecontext
            Case 1
                If liveformopen1 Then
                    liveform1.ManualRecordingCallback("START", servercontext, deviceid, result)
                End If
            Case 2
                If liveformopen2 Then
                    liveform2.ManualRecordingCallback("START", servercontext, deviceid, result)
                End If
            Case 3
                If liveformopen3 Then
                    liveform3.ManualRecordingCallback("START", servercontext, deviceid, result)
                End If
            Case 4
                If liveformopen4 Then
                    liveform4.ManualRecordingCallback("START", servercontext, deviceid, result)
                End If
        End Select
    End Sub

    'API
    Private Sub handledevicemanualrecordingstop(ByVal servercontext As Short, ByVal deviceid As Short, ByVal livecontext As Integer, ByVal result As String)
        ' This mirrors the start handler but passes the "STOP" action tag, so a live view tells
        ' both outcomes apart through one callback.
        Select Case livecontext
            Case 1
                If liveformopen1 Then
                    liveform1.ManualRecordingCallback("STOP", servercontext, deviceid, result)
                End If
            Case 2
                If liveformopen2 Then
                    liveform2.ManualRecordingCallback("STOP", servercontext, deviceid, result)
                End If
            Case 3
                If liveformopen3 Then
                    liveform3.ManualRecordingCallback("STOP", servercontext, deviceid, result)
                End If
            Case 4
                If liveformopen4 Then
                    liveform4.ManualRecordingCallback("STOP", servercontext, deviceid, result)
                End If
        End Select
    End Sub

    'API
    Private Sub handleptzlock(ByVal servercontext As Short, ByVal deviceid As Short, ByVal userinternalid As Integer)
        ' ptzlocks maps a device id to the internal id of the user who holds its lock. An existing
        ' entry is overwritten, so a lock that moves to another user replaces the holder instead
        ' of adding a second entry.
        With ats.servers(servercontext).ptzlocks
            If .ContainsKey(deviceid) Then
                .Item(deviceid) = userinternalid
            Else
                .Add(deviceid, userinternalid)
            End If
        End With
        ats.autoptzlocks.RevalidateAll() 'fix all but important - otherwise, it won't be updated until the next autoptzlock event
        ' Live views are told only after the lock table and the auto locks have been updated, so
        ' they read the new state.
        ptzlockcallbacks()
    End Sub

    'API
    Private Sub handleptzunlock(ByVal servercontext As Short, ByVal deviceid As Short)
        ' Removing the entry is the only step that marks the device unlocked. The same revalidate
        ' and notify sequence as a lock then follows.
        With ats.servers(servercontext).ptzlocks
            .Remove(deviceid) 'the dictionary will be created by the server at login
        End With
        ats.autoptzlocks.RevalidateAll() 'fix all but important - otherwise, it won't be updated until the next autoptzlock event
        ptzlockcallbacks()
    End Sub

    'API
    Private Sub handleptzlockall(ByVal servercontext As Short, ByVal lockdata As String)
        ' lockdata is a complete snapshot, so the table is cleared first and any device missing
        ' from the list ends up unlocked.
        Dim locks() As String = lockdata.Split(","c)
        Dim lockindex As Integer
        Dim deviceid As Short
        Dim userinternalid As Integer
        'clear the dictionary
        ats.servers(servercontext).ptzlocks.Clear()
        If lockdata <> "EMPTY" Then 'a call to empty ptz locks for opening without registered devices
            ' The list holds device and user pairs. For example "12,5,14,5" gives two passes that
            ' lock devices 12 and 14 for user 5. The "EMPTY" check above keeps that marker from
            ' being parsed as a device id.
            For lockindex = 0 To ((UBound(locks) + 1) / 2) - 1
                deviceid = cConvert.ToShort(locks(lockindex * 2))
                userinternalid = cConvert.ToInteger(locks(lockindex * 2 + 1))
                ats.servers(servercontext).ptzlocks.Add(deviceid, userinternalid)
            Next
        End If
        ats.autoptzlocks.RevalidateAll() 'fix all but important - otherwise, it won't be updated until the next autoptzlock event
        ptzlockcallbacks()
    End Sub

    'API
    Private Sub ptzlockcallbacks()
        ' Only the four live views are notified here. Monitors receive reconnects and viewer
        ' refreshes from other methods, but never PTZ lock updates.
        If liveformopen1 Then liveform1.PTZLockCallback()
        If liveformopen2 Then liveform2.PTZLockCallback()
        If liveformopen3 Then liveform3.PTZLockCallback()
        If liveformopen4 Then liveform4.PTZLockCallback()
    End Sub

    'API
    Private Sub autoptzlockhandler(ByVal servercontext As Short, ByVal deviceid As Short, ByVal lock As Boolean, ByVal priority As Integer) Handles liveform1.AutoPTZLock, liveform2.AutoPTZLock, liveform3.AutoPTZLock, liveform4.AutoPTZLock
        ' If lock is true, then we are REQUESTING to lock.
        If lock Then
            ' Any of the four live views can raise this event. A request is stored in the shared
            ' ats.autoptzlocks with its priority. A release is removed by server and device alone.
            ats.autoptzlocks.AddDevice(servercontext, deviceid, priority)
        Else
            ats.autoptzlocks.RemoveDevice(servercontext, deviceid)
        End If
        ' All open live views are notified, including the one that raised the event, so each view
        ' redraws from the shared lock state.
        ptzlockcallbacks()
    End Sub


    'API
    Private Sub handletimesourceadd(ByVal servercontext As Short, ByVal id As Integer, ByVal name As String, ByVal basedate As Date, ByVal period As Integer, ByVal significancy As Integer, ByVal duration As Integer, ByVal extendedhandling As Integer)
        Dim row As cServerdataset.TIMESOURCERow
        ' The row is built from a fresh NewTIMESOURCERow and filled completely before
        ' AddTIMESOURCERow, so it enters the server dataset whole.
        row = ats.servers(servercontext).serverdataset.TIMESOURCE.NewTIMESOURCERow
        With row
            .id = id
            .name = name
            .basedate = basedate
            .period = period
            .significancy = significancy
            .duration = duration
            .extendedhandling = extendedhandling
        End With
        ats.servers(servercontext).serverdataset.TIMESOURCE.AddTIMESOURCERow(row)
    End Sub

    'API
    Private Sub handletimesourceaddresult(ByVal servercontext As Short, ByVal id As Integer, ByVal result As String)
        'let the administrator dialog know
        If administrationformopen Then
            ' The result string is forwarded unchanged with the "ADD" tag. When the dialog is
            ' closed, the result is dropped.
            administrationform.TimeSourceCallback(servercontext, "ADD", id, result)
        End If
    End Sub

    'API
    Private Sub handletimesourceupdate(ByVal servercontext As Short, ByVal id As Integer, ByVal name As String, ByVal basedate As Date, ByVal period As Integer, ByVal significancy As Integer, ByVal duration As Integer, ByVal extendedhandling As Integer)
        Dim rows() As cServerdataset.TIMESOURCERow
        ' The filter is built from the integer id, so it is a plain numeric comparison. When no
        ' row matches, UBound is -1 and the update is ignored.
        rows = ats.servers(servercontext).serverdataset.TIMESOURCE.Select("id=" & cConvert.ToString(id))
        If UBound(rows) > -1 Then
            With rows(0)
                .name = name
                .basedate = basedate
                .period = period
                .significancy = significancy
                .duration = duration
                .extendedhandling = extendedhandling
                ' AcceptChanges marks the row unchanged, so values pushed from the server are not
                ' treated as pending local edits.
                .AcceptChanges()
            End With
        End If
    End Sub

    'API
    Private Sub handletimesourceupdateresult(ByVal servercontext As Short, ByVal id As Integer, ByVal result As String)
        'let the administrator dialog know
        If administrationformopen Then
            administrationform.TimeSourceCallback(servercontext, "UPDATE", id, result)
        End If
    End Sub

    'API
    Private Sub handleadmintimesourceremove(ByVal serverid As Short, ByVal timeid As Integer)
        'if this is to be implemented then it must parse all the appropriate tables
        'as with rules
        Dim eventsources() As cAdministratorDataSet.EVENTDEVICESRow
        Dim eventsourceid As Integer
        ' The time id is first mapped to its event source id. Rows with that eventsourceid are
        ' then removed from five tables: devices, PTZ, outputs, mail and URL.
        eventsourceid = GetTimeEventSource(serverid, timeid)
        ' DataTable.Select returns an array snapshot, so removing rows while looping over that
        ' array does not disturb the loop.
        eventsources = ats.administratordataset.EVENTDEVICES.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        Dim index As Integer
        For index = 0 To UBound(eventsources)
            ' Only the administrator dataset is changed here. The server dataset's TIMESOURCE row
            ' is removed by handleservertimesourceremove.
            ats.administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventsources(index))
        Next
        Dim eventsourceptz() As cAdministratorDataSet.EVENTPTZRow
        eventsourceptz = ats.administratordataset.EVENTPTZ.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For index = 0 To UBound(eventsourceptz)
            ats.administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventsourceptz(index))
        Next
        Dim eventsourceoutput() As cAdministratorDataSet.EVENTOUTPUTRow
        eventsourceoutput = ats.administratordataset.EVENTOUTPUT.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For index = 0 To UBound(eventsourceoutput)
            ats.administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventsourceoutput(index))
        Next
        Dim eventsourcemail() As cAdministratorDataSet.EVENTMAILRow
        eventsourcemail = ats.administratordataset.EVENTMAIL.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For index = 0 To UBound(eventsourcemail)
            ats.administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventsourcemail(index))
        Next
        Dim eventsourceurl() As cAdministratorDataSet.EVENTURLRow
        eventsourceurl = ats.administratordataset.EVENTURL.Select("eventsourceid=" & cConvert.ToString(eventsourceid))
        For index = 0 To UBound(eventsourceurl)
            ats.administratordataset.EVENTURL.RemoveEVENTURLRow(eventsourceurl(index))
        Next
    End Sub

    'API
    Private Sub handleadmintimesourceremoveresult(ByVal serverid As Short, ByVal timeid As Integer, ByVal result As String)
        'let the administrator dialog know
        If administrationformopen Then
            ' The dialog receives -1 as the server context instead of serverid. This is how this
            ' REMOVE differs from the one sent by handleservertimesourceremoveresult.
            administrationform.TimeSourceCallback(-1, "REMOVE", timeid, result)
        End If
    End Sub

    'API
    Private Sub handleservertimesourceremove(ByVal servercontext As Short, ByVal id As Integer)
        'this call cascades a DELETE statement to the Time Source table and all tables joining to it
        Dim rows() As cServerdataset.TIMESOURCERow
        ' Only the first match is removed. A missing id leaves the table as it is.
        rows = ats.servers(servercontext).serverdataset.TIMESOURCE.Select("id=" & cConvert.ToString(id))
        If UBound(rows) > -1 Then
            ats.servers(servercontext).serverdataset.TIMESOURCE.RemoveTIMESOURCERow(rows(0))
        End If
    End Sub

    'API
    Private Sub handleservertimesourceremoveresult(ByVal servercontext As Short, ByVal id As Integer, ByVal result As String)
        'let the administrator dialog know
        If administrationformopen Then
            ' This uses the same "REMOVE" tag as the administrator-side result, but passes the
            ' real server context.
            administrationform.TimeSourceCallback(servercontext, "REMOVE", id, result)
        End If
    End Sub

    'Offline
    Private Sub tryloginoffline()
        ' Offline login runs in this order: the user confirms, the stored version is checked, the
        ' stored administrator XML is loaded, the user is authenticated against it, system values
        ' are read, and finally the offline flags and expiry timer are set. Every failure exits
        ' before ats.admin is changed.
        If ats.MsgBox2(Me, GetText(Name, 57), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security") = MsgBoxResult.No Then Exit Sub
        ats.observerset = ats.observerdata.RunResult("SELECT version FROM ADMINDATA WHERE id=1 AND used=1")
        Dim linked As String
        Dim stringreader As StringReader
        Dim versionok As Boolean
        Dim linkedversion As solrenoron.cVersion
        Dim minimumversion As solrenoron.cVersion
        ' With no used row whose id is 1, linked stays empty and the version check fails. That
        ' gives the same error as an old version.
        If ats.observerset.Read = False Then
            linked = ""
            versionok = False
        Else
            linked = ats.observerset.Item(0)
            linkedversion = solrenoron.cVersion.FromString(linked)
            minimumversion = New solrenoron.cVersion(4, 0, 1)
            ' The stored version must compare equal to or above 4.0.1. A lower version stops the
            ' login with message 58.
            If linkedversion.CompareTo(minimumversion) >= 0 Then
                versionok = True
            Else
                versionok = False
            End If
        End If
        If Not versionok Then
            ats.MsgBox2(Me, GetText(Name, 58), MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        ' The XML is stored in chunks across the used rows. Ordering by id puts the pieces back in
        ' sequence before unpreparexmlforsave restores the structure.
        ats.observerset = ats.observerdata.RunResult("SELECT data FROM ADMINDATA WHERE used=1 ORDER BY id ASC")
        Dim data As String = ""
        While ats.observerset.Read
            data = data & ats.observerset.Item(0)
        End While
        Dim structuredxml As String = unpreparexmlforsave(data)


        'load this xml into the dataset of the administrator
        For Each item As DataTable In ats.administratordataset.Tables
            item.Clear()
        Next
        stringreader = New StringReader(structuredxml)
        ats.administratordataset.ReadXml(stringreader)
        stringreader.Close()
        ' The version string is stored exactly as read from ADMINDATA.
        ats.admin.systemversion = linked

        'read user from dataset  (NOTE: Is is guaranteed that the password is not blank, since this is checked in the application login form)
        Dim users() As USERSRow
        ' Single quotes are doubled because the filter is a DataTable expression. The password is
        ' matched in its one-way protected form. With the reserved password string, only the
        ' username is matched, and the second check below is skipped.
        If ats.admin.password <> "<RESERVED_PASSWORD>" Then
            users = ats.administratordataset.USERS.Select("[username]='" & ats.admin.username.Replace("'", "''") & "' AND [password]='" & cCommon.ProtectStringOneWay(ats.admin.password).Replace("'", "''") & "'")
        Else
            users = ats.administratordataset.USERS.Select("[username]='" & ats.admin.username.Replace("'", "''") & "'")
        End If
        ' No matching user shows message 5 as an error, enables the login control again and stops,
        ' leaving the session not logged in.
        If UBound(users) = -1 Then
            UcMsgTextBox1.Text = GetText(Name, 5)
            UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.Error_
            UcLogin1.LoginEnabled = True
            Exit Sub
        End If
        ' A second comparison runs on the first matched row's stored password. It uses the same
        ' error path as a missing user.
        If ats.admin.password <> "<RESERVED_PASSWORD>" AndAlso String.Compare(users(0).password, cCommon.ProtectStringOneWay(ats.admin.password)) <> 0 Then
            UcMsgTextBox1.Text = GetText(Name, 5)
            UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.Error_
            UcLogin1.LoginEnabled = True
            Exit Sub
        End If

        ' Identity and rights are copied from the first matched row into the shared ats.admin
        ' record.
        ats.admin.userid = users(0).id
        ats.admin.userinternalid = users(0).internalid
        ats.admin.group = users(0).group
        ats.admin.permission2 = users(0).rights
        ats.admin.adminsection = users(0).adminsection
        ats.admin.dynamicgroupid = 0 'not available in this scenario, will be updates if client or dynamic groups are created from the admin dialog

        ' Each ADMINSYSTEM lookup falls back when its variable is missing: text values become an
        ' empty string and numbers become 0.
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='EDITION'")
        If ats.observerset.Read = True Then
            ats.admin.edition = ats.observerset.Item(0)
        Else
            ats.admin.edition = ""
        End If
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='VERSIONTYPE'")
        If ats.observerset.Read = True Then
            ats.admin.versiontype = ats.observerset.Item(0)
        Else
            ats.admin.versiontype = ""
        End If
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='HTTPPORT'")
        If ats.observerset.Read = True Then
            ats.admin.httpport = cConvert.ToInteger(ats.observerset.Item(0))
        Else
            ats.admin.httpport = 0
        End If
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='LICENSEKEY'")
        If ats.observerset.Read = True Then
            ats.admin.licensekey = ats.observerset.Item(0)
        Else
            ats.admin.licensekey = ""
        End If
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='CONTROLCODE'")
        If ats.observerset.Read = True Then
            ats.admin.controlcode = ats.observerset.Item(0)
        Else
            ats.admin.controlcode = ""
        End If
        ats.observerset = ats.observerdata.RunResult("SELECT value FROM ADMINSYSTEM WHERE variable='BUILD'")
        If ats.observerset.Read = True Then
            ' When ParseValue returns False, build is reset to 0, so 0 stands for both a missing
            ' entry and a value that cannot be parsed.
            If cCommon.ParseValue(ats.observerset.Item(0), ats.admin.build) = True Then
            Else
                ats.admin.build = 0
            End If
        Else
            ats.admin.build = 0
        End If
        Dim devicelicense As Integer
        Dim clientlicense As Integer
        ' The license counts overwrite ats.admin only when the key validates. Otherwise the device
        ' and client limits already in ats.admin stay as they are.
        If cCommon.ValidateLicenseKey(ats.admin.licensekey, ats.licensedeskey, ats.licensedesiv, True, 0, devicelicense, clientlicense, 0, 0) = True Then
            ats.admin.devicelicense = devicelicense
            ats.admin.clientlicense = clientlicense
        End If
        'no need to handle a temporary license since there will still be that limitation

        setupeditionlogo()
        addsystemversion()

        ' Both offline flags are set together. offlinetimer_Tick later clears only
        ' administratorofflinelogin, so administratorofflinelogin2 stays True.
        ats.administratorofflinelogin = True
        ats.administratorofflinelogin2 = True

        ' This runs after the dataset is loaded and ats.admin is filled, with an empty string as
        ' its argument.
        handlefirstdatasetgetadministrator("")

        'dont allow the administrator to stay in offline mode more than a couple of hours
        offlinetimer.Interval = MAXOFFLINEDURATION
        ' The timer is one-shot in effect, because its Tick handler disables it before doing
        ' anything else.
        offlinetimer.Enabled = True
    End Sub

    'Offline
    Private Sub offlinetimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles offlinetimer.Tick
        ' Disabling the timer first means the expiry runs once per offline session. Clearing the
        ' flag ends offline mode.
        offlinetimer.Enabled = False
        ats.administratorofflinelogin = False

        'this will eventually logoff
        Dim serveridindex As Integer
        For serveridindex = 0 To UBound(ats.serverids)
            Dim serverid As Short
            serverid = ats.serverids(serveridindex)

            ' servers is indexed by serverid - 1, so server id 1 maps to servers(0). Servers whose
            ' profile is "NO" are skipped, and every other server's commander is closed.
            If ats.servers(serverid - 1).profile <> "NO" Then closeservercommander(serverid - 1)
        Next

        ' The administrator dialog is told of the disconnect with -1, the same whole-system
        ' context used for administrator-side time source results.
        If administrationformopen Then administrationform.DisconnectedHandler(-1)

        ats.MsgBox2(Me, GetText(Name, 59), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "NORTEVIO Security")
    End Sub

    'API
    Private Sub refreshviewers()
        ' All twelve viewer forms get the same "VIEWERS" refresh with -1 and 0, each guarded by
        ' its open flag.
        If liveformopen1 = True Then liveform1.RefreshCallback("VIEWERS", -1, 0)
        If liveformopen2 = True Then liveform2.RefreshCallback("VIEWERS", -1, 0)
        If liveformopen3 = True Then liveform3.RefreshCallback("VIEWERS", -1, 0)
        If liveformopen4 = True Then liveform4.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen1 = True Then monitorform1.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen2 = True Then monitorform2.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen3 = True Then monitorform3.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen4 = True Then monitorform4.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen5 = True Then monitorform5.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen6 = True Then monitorform6.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen7 = True Then monitorform7.RefreshCallback("VIEWERS", -1, 0)
        If monitoropen8 = True Then monitorform8.RefreshCallback("VIEWERS", -1, 0)
    End Sub

    Private Sub opendownloadmanagerhandler() Handles liveform1.OpenDownloadManager, liveform2.OpenDownloadManager, liveform3.OpenDownloadManager, liveform4.OpenDownloadManager, replayform.OpenDownloadManager
        ' A closed manager is created and centred by placeform. Each call then restores it if
        ' minimized, shows it if hidden and activates it, so any of the four live views or the
        ' replay form brings it to the front.
        If downloadmanagerformopen = False Then
            placeform("downloadmanagerform", PlaceModeEnum.CENTER)
        End If
        If downloadmanagerform.WindowState = FormWindowState.Minimized Then downloadmanagerform.WindowState = FormWindowState.Normal
        If Not downloadmanagerform.Visible Then downloadmanagerform.Show()
        downloadmanagerform.Activate()
    End Sub

    Private Sub mediadownloadhandler(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal allowsplit As Boolean, ByVal storage As ats.StorageEnum) Handles liveform1.MediaDownload, liveform2.MediaDownload, liveform3.MediaDownload, liveform4.MediaDownload, replayform.MediaDownload
        ' The single device is wrapped in a one-item array and the current time Now is passed with
        ' the request. Every source form queues through this same manager.
        downloadmanagerform.QueueDownloadTask(servercontext, New Short() {deviceid}, firststamp, laststamp, Now, allowsplit, False, storage)
    End Sub

    Private Sub downloadmanagerform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles downloadmanagerform.FormClosed
        ' Clearing the flag makes the next open request go through placeform again.
        downloadmanagerformopen = False
    End Sub

    ''' <summary>
    ''' The stored scene id reaches the replay form only while it is open.
    ''' </summary>
    Private Sub downloadmanagerform_MediaSceneStored(ByVal id As Integer) Handles downloadmanagerform.MediaSceneStored
        'compatibility for layout1
        If replayformopen Then replayform.LocalRefresh(id)
    End Sub

    'API
    Private Function getdefaultmotionmask() As String
        ' StrDup builds a string of 300 "F" characters.
        Return StrDup(300, "F"c)
    End Function

    'API
    Private Sub handledevicemotionconfigurationupdate(ByVal servercontext As Short, ByVal deviceid As Short, ByVal sensitivity As Integer, ByVal history As Integer, ByVal objectsize As Integer, ByVal fpm As Integer, ByVal mask As String)
        Dim rows() As cServerdataset.MOTIONCONFIGURATIONRow
        ' The configuration row is found by device id, and every motion setting including the mask
        ' is replaced together.
        rows = ats.servers(servercontext).serverdataset.MOTIONCONFIGURATION.Select("id=" & cConvert.ToString(deviceid))
        With rows(0)
            .sensitivity = sensitivity
            .history = history
            .objectsize = objectsize
            .fpm = fpm
            .mask = mask
            ' AcceptChanges marks the server-pushed values as unchanged, the same as for time
            ' source updates.
            .AcceptChanges()
        End With
    End Sub

    'API
    Private Sub handledevicemotionconfigurationupdateresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)
        ' The result is delivered only when both the administrator dialog and its motion setup
        ' form are open. If either is closed, it is dropped.
        If administrationformopen Then
            If administrationform.setupmotionformopen Then
                administrationform.setupmotionform.ServerMotionCallback(servercontext, deviceid, result)
            End If
        End If
    End Sub

    'API
    Private Sub handleuseradminsection(ByVal userid As Integer, ByVal userinternalid As Integer, ByVal adminsection As String)
        Dim users() As USERSRow
        ' The dataset row is updated by user id alone. The live session's adminsection changes
        ' only when both the id and the internal id match the logged-in user.
        users = ats.administratordataset.USERS.Select("id=" & cConvert.ToString(userid))
        users(0).adminsection = adminsection
        users(0).AcceptChanges()

        If ats.admin.userid = userid And ats.admin.userinternalid = userinternalid Then ats.admin.adminsection = adminsection
    End Sub

    'API
    Private Sub handleuseradminsectionresult(ByVal userid As Integer, ByVal result As String)
        ' The "ADMINSECTION" tag is forwarded with the result. userid is not passed on.
        If administrationformopen Then administrationform.UserCallback("ADMINSECTION", result)
    End Sub

    'API
    Private Sub handlemediastorestats(ByVal servercontext As Short, ByVal id As Integer, ByVal day As String, ByVal sessionid As Long, ByVal allocated As Long, ByVal statsdata As String)
        ' Only sessionid, allocated and statsdata reach the store stats dialog. servercontext, id
        ' and day are not forwarded.
        If administrationformopen Then
            If administrationform.storestatsdialogopen Then
                administrationform.storestatsdialog.StatsCallback(sessionid, allocated, statsdata)
            End If
        End If
    End Sub

    'API
    Private Sub handledynamictypeadd(ByVal servercontext As Short, ByVal deviceid As Short, ByVal typename As String, ByVal autptz As Integer, ByVal ports As Integer, ByVal brandid As Integer, ByVal motiondetection As Integer, ByVal inputs As Integer, ByVal outputs As Integer, ByVal audiomode As Integer, ByVal friendname As String, ByVal customstreams As Integer, ByVal autotracking As Integer, ByVal patrolling As Integer, ByVal relativezoom As Integer, ByVal fakevideo As Integer, ByVal virtualports As Integer, ByVal sharedtypeid As Integer, ByVal analytics As Integer, ByVal authtype As Integer)
        Dim newrow As DYNAMICTYPESRow
        ' The row's id is the device id. Every type field is copied before the row is added to the
        ' server dataset.
        newrow = ats.servers(servercontext).serverdataset.DYNAMICTYPES.NewDYNAMICTYPESRow
        With newrow
            .id = deviceid
            .typename = typename
            .autptz = autptz
            .ports = ports
            .brandid = brandid
            .motiondetection = motiondetection
            .inputs = inputs
            .outputs = outputs
            .audiomode = audiomode
            .friendname = friendname
            .customstreams = customstreams
            .autotracking = autotracking
            .patrolling = patrolling
            .relativezoom = relativezoom
            .fakevideo = fakevideo
            .virtualports = virtualports
            .sharedtypeid = sharedtypeid
            .analytics = analytics
            .authtype = authtype
        End With
        ats.servers(servercontext).serverdataset.DYNAMICTYPES.AddDYNAMICTYPESRow(newrow)
    End Sub

    'API
    Private Sub handledynamicprofileadd(ByVal servercontext As Short, ByVal deviceid As Short, ByVal profileid As Integer, ByVal token As String, ByVal name As String)
        Dim newrow As DYNAMICPROFILERow
        ' Unlike the refresh below, this add leaves the removed column unset and takes profileid
        ' from the caller.
        newrow = ats.servers(servercontext).serverdataset.DYNAMICPROFILE.NewDYNAMICPROFILERow
        With newrow
            .deviceid = deviceid
            .profileid = profileid
            .token = token
            .name = name
        End With
        ats.servers(servercontext).serverdataset.DYNAMICPROFILE.AddDYNAMICPROFILERow(newrow)
    End Sub

    'API
    Private Sub handledynamicprofilerefresh(ByVal servercontext As Short, ByVal deviceid As Short, ByVal tokens As String, ByVal names As String)
        Dim newrow As DYNAMICPROFILERow
        Dim olddynamicprofile() As DYNAMICPROFILERow
        ' tokens and names are split the same way, and each token is paired with the name at the
        ' same index, so names needs at least as many entries as tokens.
        Dim tokensarray() As String = ASplit(0, tokens)
        Dim namesarray() As String = ASplit(0, names)
        Dim index As Integer
        ' The device's old profile rows are all removed before the new ones are added, so the
        ' refresh replaces the list instead of merging into it.
        olddynamicprofile = ats.servers(servercontext).serverdataset.DYNAMICPROFILE.Select("deviceid=" & cConvert.ToString(deviceid))
        For index = 0 To UBound(olddynamicprofile)
            ats.servers(servercontext).serverdataset.DYNAMICPROFILE.RemoveDYNAMICPROFILERow(olddynamicprofile(index))
        Next
        For index = 0 To UBound(tokensarray)
            newrow = ats.servers(servercontext).serverdataset.DYNAMICPROFILE.NewDYNAMICPROFILERow
            With newrow
                .deviceid = deviceid
                ' profileid is numbered from position. For example, three tokens give profile ids
                ' 1, 2 and 3, and removed is cleared on each row.
                .profileid = index + 1
                .token = tokensarray(index)
                .name = namesarray(index)
                .removed = 0
            End With
            ats.servers(servercontext).serverdataset.DYNAMICPROFILE.AddDYNAMICPROFILERow(newrow)
        Next
        'let the administrator know
        If administrationformopen Then
            If administrationform.setupbasicformopen Then
                ' The setup form is told with an empty uuid, an "ok" result and the "REFRESH" tag,
                ' the same callback that create results use.
                administrationform.setupbasicform.DynamicProfileControlCallback(servercontext, deviceid, "", "ok", "REFRESH")
            End If
        End If
    End Sub

    'API
    Private Sub handlediscoverygetall(ByVal servercontext As Short, ByVal discoverydata As String)
        If administrationformopen Then
            If administrationform.searchdevicesdialogopen Then
                ' The discovery text is passed to the search devices dialog unparsed, and only
                ' while that dialog is open.
                administrationform.searchdevicesdialog.DiscoveryCallback(servercontext, discoverydata)
            End If
        End If
    End Sub

    'API
    Private Sub handledynamicprofilecreateresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal result As String)
        If administrationformopen Then
            If administrationform.setupbasicformopen Then
                ' The uuid and result are forwarded with the "CREATE" tag through the same
                ' callback as a refresh.
                administrationform.setupbasicform.DynamicProfileControlCallback(servercontext, deviceid, uuid, result, "CREATE")
            End If
        End If
    End Sub

End Class
