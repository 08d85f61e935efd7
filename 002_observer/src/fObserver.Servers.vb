' Keeps the workstation's cached administrator data and per-server connection state in step with
' notifications pushed by the servers: server removal and update, user profile changes, device
' restrictions and license changes, each followed by a result handler that only forwards to the
' administration form when it is open. Server ids are 1-based while the ixleza.ats.servers and
' commanders slots are 0-based, so most handlers index with serverid - 1, and the membership
' checks on ixleza.ats.serverids use Array.BinarySearch, which needs that list kept in ascending
' order. The help menu handlers start the offline manual, the administration server's web page or
' a fixed website. The watchdog handler restarts and reconnects a server commander. Each live and
' setup form's Activated handler sets joysticktarget, and the joystick handlers use it to pick the
' form that receives pan, tilt, zoom and button input.
Option Explicit On 

Imports telmevia.uisupport
Imports atscontrols.uisupport

Imports solrenoron
Imports solrenor
Imports pelbera.net
Imports solrenor.connection

Imports ixleza.ats
Imports atsjoystick2

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Attributes"

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Removes every cached row tied to the server: event rows, user profiles, the SMTP row whose
    ''' id equals the server id, and the SERVERS row. Then it updates workstation state. When the
    ''' signed-in user id is 1, the server slot is cleared and the id is dropped from serverids. For
    ''' any other user the slot stays and only its profile drops to "NO". For example, serverid 3
    ''' touches servers(2) and commanders slot 2.
    ''' </summary>
    Private Sub handleserverremove(ByVal serverid As Short)
        Dim eventdevicerows() As cAdministratorDataSet.EVENTDEVICESRow
        Dim eventptzrows() As cAdministratorDataSet.EVENTPTZRow
        Dim eventoutputrows() As cAdministratorDataSet.EVENTOUTPUTRow
        Dim eventmailrows() As cAdministratorDataSet.EVENTMAILRow
        Dim eventurlrows() As cAdministratorDataSet.EVENTURLRow
        Dim serversrows() As cAdministratorDataSet.SERVERSRow
        Dim userprofilesrows() As cAdministratorDataSet.USERPROFILESRow
        Dim smtprows() As cAdministratorDataSet.SMTPRow

        ' found is reused: it is the write cursor into tempserverids in the user-1 branch and the
        ' BinarySearch result in the other branch.
        Dim found As Integer
        Dim index As Integer
        Dim tempserverids() As Short

        'remove from cache
        eventdevicerows = CType(ixleza.ats.administratordataset.EVENTDEVICES.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.EVENTDEVICESRow())
        ' DataTable.Select returns an empty array when nothing matches, so UBound is -1 and the
        ' loop body does not run.
        For index = 0 To UBound(eventdevicerows)
            ixleza.ats.administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventdevicerows(index))
        Next

        eventptzrows = CType(ixleza.ats.administratordataset.EVENTPTZ.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.EVENTPTZRow())
        For index = 0 To UBound(eventptzrows)
            ixleza.ats.administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventptzrows(index))
        Next

        eventoutputrows = CType(ixleza.ats.administratordataset.EVENTOUTPUT.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.EVENTOUTPUTRow())
        For index = 0 To UBound(eventoutputrows)
            ixleza.ats.administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(index))
        Next

        eventmailrows = CType(ixleza.ats.administratordataset.EVENTMAIL.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.EVENTMAILRow())
        For index = 0 To UBound(eventmailrows)
            ixleza.ats.administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventmailrows(index))
        Next

        eventurlrows = CType(ixleza.ats.administratordataset.EVENTURL.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.EVENTURLRow())
        For index = 0 To UBound(eventurlrows)
            ixleza.ats.administratordataset.EVENTURL.RemoveEVENTURLRow(eventurlrows(index))
        Next

        userprofilesrows = CType(ixleza.ats.administratordataset.USERPROFILES.Select("serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.USERPROFILESRow())
        For index = 0 To UBound(userprofilesrows)
            ixleza.ats.administratordataset.USERPROFILES.RemoveUSERPROFILESRow(userprofilesrows(index))
        Next

        ' The SMTP table is matched on its id column against the server id, not on a serverid
        ' column.
        smtprows = CType(ixleza.ats.administratordataset.SMTP.Select("id=" & cConvert.ToString(serverid)), cAdministratorDataSet.SMTPRow())
        For index = 0 To UBound(smtprows)
            ixleza.ats.administratordataset.SMTP.RemoveSMTPRow(smtprows(index))
        Next

        serversrows = CType(ixleza.ats.administratordataset.SERVERS.Select("id=" & cConvert.ToString(serverid)), cAdministratorDataSet.SERVERSRow())
        ' Expects exactly one SERVERS row with this id. With no match, reading element 0 raises an
        ' exception before the workstation state below is touched.
        ixleza.ats.administratordataset.SERVERS.RemoveSERVERSRow(serversrows(0))

        If ixleza.ats.admin.userid = 1 Then
            'kill the servercommander
            closeservercommander(CShort(serverid - 1))

            'kill the server
            ixleza.ats.servers(serverid - 1) = Nothing

            'remove id from list
            ReDim tempserverids(UBound(ixleza.ats.serverids) - 1)
            ' Copies every id except serverid in its existing order, so the shorter list stays
            ' ascending for later BinarySearch calls. For example, {1,2,3} minus 2 gives a
            ' two-slot array {1,3}. This relies on serverid occurring exactly once in the list.
            For index = 0 To UBound(ixleza.ats.serverids)
                If ixleza.ats.serverids(index) <> serverid Then
                    tempserverids(found) = ixleza.ats.serverids(index)
                    found += 1
                End If
            Next
            ixleza.ats.serverids = tempserverids
        Else
            'check if serverid is used for user
            found = Array.BinarySearch(ixleza.ats.serverids, serverid)
            ' A non-negative BinarySearch result means the server is in this user's list. The
            ' commander is closed only if the profile was not already "NO", and the slot is kept
            ' but marked with no access.
            If found >= 0 Then
                'kill the servercommander
                If ixleza.ats.servers(serverid - 1).profile <> "NO" Then
                    closeservercommander(CShort(serverid - 1))
                End If

                'set profile to NO
                ixleza.ats.servers(serverid - 1).profile = "NO"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes the result to the administration form as a "REMOVE" callback with id 0.
    ''' </summary>
    Private Sub handleserverremoveresult(ByVal serverid As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.ServerCallback("REMOVE", 0, result)
        End If
    End Sub

    ''' <summary>
    ''' Writes the new server settings into the cached SERVERS row, then refreshes the cached server
    ''' object's name, LAN address and WAN port when that slot holds one. AcceptChanges marks each
    ''' edited row unchanged, so the edits are not kept as pending dataset changes.
    ''' </summary>
    Private Sub handleserverupdate(ByVal id As Integer, ByVal name As String, ByVal lanaddress As String, ByVal wanaddress As String, ByVal devices As Integer, ByVal availableoffline As Integer, ByVal replicatedata1 As Integer)
        Dim serversrows() As cAdministratorDataSet.SERVERSRow
        Dim serverid As Short
        Dim wanaddress2 As String
        Dim result As Integer
        Dim index As Integer

        ' When this server carries the replicate flag, the flag is first cleared on every row, so
        ' after the update only this row has replicatedata1 = 1.
        If replicatedata1 = 1 Then
            serversrows = CType(ixleza.ats.administratordataset.SERVERS.Select(), cAdministratorDataSet.SERVERSRow())
            For index = 0 To UBound(serversrows)
                serversrows(index).replicatedata1 = 0
                serversrows(index).AcceptChanges()
            Next
        End If

        ' Like the removal path, this expects exactly one row with this id and fails on element 0
        ' when none exists.
        serversrows = CType(ixleza.ats.administratordataset.SERVERS.Select("id=" & cConvert.ToString(id)), cAdministratorDataSet.SERVERSRow())
        serversrows(0).name = name
        serversrows(0).lanaddress = lanaddress
        serversrows(0).wanaddress = wanaddress
        serversrows(0).maxdevices = CShort(devices)
        serversrows(0).availableoffline = CShort(availableoffline)
        serversrows(0).replicatedata1 = CShort(replicatedata1)
        serversrows(0).AcceptChanges()

        'update cached server info for ERO
        serverid = CShort(id - 1)
        If Not (ixleza.ats.servers(serverid) Is Nothing) Then
            ixleza.ats.servers(serverid).name = name
            ixleza.ats.servers(serverid).lanaddress = lanaddress
            wanaddress2 = ixleza.ats.UpdateWAN(wanaddress)
            ' A non-zero result from GetNetworkPort is stored as wanport. Zero falls back to
            ' atssystem.serverport, so an address without a port connects on the system port. The
            ' REMOTE connect paths use wanaddress2 and wanport.
            result = cCommon.GetNetworkPort(wanaddress2, ixleza.ats.servers(serverid).wanaddress2)
            If result = 0 Then
                'no port associated with WAN address
                ixleza.ats.servers(serverid).wanport = ixleza.ats.atssystem.serverport
            Else
                ixleza.ats.servers(serverid).wanport = result
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the result to the administration form as an "UPDATE" callback with id 0.
    ''' </summary>
    Private Sub handleserverupdateresult(ByVal serverid As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.ServerCallback("UPDATE", 0, result)
        End If
    End Sub

    ''' <summary>
    ''' serverids is a comma-separated list of 1-based server ids. The first pass updates the cached
    ''' USERPROFILES rows for that user. The second pass applies the change to this workstation's
    ''' live state when the user is the signed-in one. It also reconnects commanders when both the
    ''' signed-in user and the target user have id 1.
    ''' </summary>
    Private Sub handleuserprofile(ByVal userid As Integer, ByVal serverids As String, ByVal profile As String)
        Dim splitserverids() As String
        Dim rows() As cAdministratorDataSet.USERPROFILESRow
        Dim row As cAdministratorDataSet.USERPROFILESRow
        Dim serverid As Short
        Dim index As Integer
        Dim found As Integer
        Dim flaginvalidserverids As Boolean
        Dim flagnoaccess As Boolean

        splitserverids = serverids.Split(","c)

        ' For "NO", the raw list goes straight into an IN filter. For example, "2,5" becomes
        ' "serverid IN(2,5)", and every matching row is deleted.
        If profile = "NO" Then
            'remove the userprofile (or profiles) from the cache (workstation)
            rows = CType(ixleza.ats.administratordataset.USERPROFILES.Select("userid=" & cConvert.ToString(userid) & " AND serverid IN(" & serverids & ")"), cAdministratorDataSet.USERPROFILESRow())
            For index = 0 To UBound(rows)
                ixleza.ats.administratordataset.USERPROFILES.RemoveUSERPROFILESRow(rows(index))
            Next
        Else
            For index = 0 To UBound(splitserverids)
                serverid = cConvert.ToShort(splitserverids(index))

                rows = CType(ixleza.ats.administratordataset.USERPROFILES.Select("userid=" & cConvert.ToString(userid) & " AND serverid=" & cConvert.ToString(serverid)), cAdministratorDataSet.USERPROFILESRow())
                ' No row yet for this user and server adds one. Otherwise the first match gets the
                ' new profile and is marked unchanged.
                If UBound(rows) = -1 Then
                    'add the userprofile to the cache (workstation)
                    row = ixleza.ats.administratordataset.USERPROFILES.NewUSERPROFILESRow
                    row.userid = userid
                    row.serverid = serverid
                    row.profile = profile
                    ixleza.ats.administratordataset.USERPROFILES.AddUSERPROFILESRow(row)
                Else
                    'update the userprofile in the cache (workstation)
                    rows(0).profile = profile
                    rows(0).AcceptChanges()
                End If
            Next
        End If

        ' Each item is parsed again with cConvert.ToShort, so the list must hold numeric ids only.
        For index = 0 To UBound(splitserverids)
            serverid = cConvert.ToShort(splitserverids(index))

            If userid = ixleza.ats.admin.userid Then
                'refresh workstation again with profile after checking for valid serverids
                found = Array.BinarySearch(ixleza.ats.serverids, serverid)
                ' The id is not in the signed-in user's serverids. The information message is
                ' shown at most once per call, guarded by flaginvalidserverids.
                If found < 0 Then
                    'invalid serverid
                    If profile <> "NO" Then
                        If Not flaginvalidserverids Then
                            'alert for invalid serverid
                            ixleza.ats.MsgBox2(Me, ixleza.ats.GetText(Me.Name, 26), MsgBoxStyle.Information, "NORTEVIO Security", CType(0, MsgBoxResult))
                            flaginvalidserverids = True
                        End If
                    End If
                Else
                    ' The cached profile is active. Moving to "NO" closes the commander and then
                    ' refreshes the viewers, and any other new profile is stored directly. If the
                    ' cached profile is already "NO", a grant is not applied. It only raises the
                    ' same message once, and the slot stays "NO".
                    If ixleza.ats.servers(serverid - 1).profile <> "NO" Then
                        'serverid used now
                        If profile = "NO" Then
                            'kill the servercommander
                            closeservercommander(CShort(serverid - 1))
                        End If

                        'update profile for server with client's requested profile
                        ixleza.ats.servers(serverid - 1).profile = profile

                        'reconfigure all viewers to be NONE (no access)
                        If profile = "NO" Then
                            refreshviewers()
                        End If
                    Else
                        If profile <> "NO" Then
                            If Not flagnoaccess Then
                                'alert for access denied
                                ixleza.ats.MsgBox2(Me, ixleza.ats.GetText(Me.Name, 26), MsgBoxStyle.Information, "NORTEVIO Security", CType(0, MsgBoxResult))
                                flagnoaccess = True
                            End If
                        End If
                    End If
                End If
            End If

            'also handle default admin change here (if userid=1)
            If ixleza.ats.admin.userid = 1 And userid = 1 Then
                closeservercommander(CShort(serverid - 1))
                openservercommander(CShort(serverid - 1))
                Select Case profile
                    Case "LOCAL", "DEFAULT"
                        ixleza.ats.commanders(serverid - 1).SetConnectionParams(3, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
                        ixleza.ats.commanders(serverid - 1).Connect(ixleza.ats.servers(serverid - 1).lanaddress, ixleza.ats.atssystem.serverport, "")
                    Case "REMOTE"
                        ixleza.ats.commanders(serverid - 1).SetConnectionParams(3, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
                        ixleza.ats.commanders(serverid - 1).Connect(ixleza.ats.servers(serverid - 1).wanaddress2, ixleza.ats.servers(serverid - 1).wanport, "")
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passes the result to the administration form as a "PROFILE" callback, carrying the user id.
    ''' </summary>
    Private Sub handleuserprofileresult(ByVal userid As Integer, ByVal result As String)
        If administrationformopen Then
            administrationform.ServerCallback("PROFILE", userid, result)
        End If
    End Sub

    ''' <summary>
    ''' Replaces all RESTRICTIONS rows for this user id and internal id in the server dataset at
    ''' slot servercontext, which is used directly as a 0-based index. "ALL" leaves no rows after
    ''' the removal. Otherwise the comma lists are parallel, entry i describing one device. For
    ''' example, devices "4,7", ptzpriorities "1,3" and empty recordlimits give two rows: device 4
    ''' with priority 1 and device 7 with priority 3, both with record limit 0. The permission,
    ''' priority and record limit lists must have at least as many entries as devices.
    ''' </summary>
    Private Sub handlesystemrestrict(ByVal servercontext As Short, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal devices As String, ByVal permissions As String, ByVal ptzpriorities As String, ByVal recordlimits As String)
        Dim rows() As cServerDataSet.RESTRICTIONSRow
        Dim row As cServerDataSet.RESTRICTIONSRow
        Dim index As Integer
        Dim splitdevices() As String
        Dim splitpermissions() As String
        Dim splitptzpriorities() As String
        Dim splitrecordlimits() As String
        Dim affectscurrentuser As Boolean
        Dim adminrows() As cAdministratorDataSet.USERSRow
        Dim dynamicgroupid As Integer

        'convert to existing format for fObserver
        rows = CType(ixleza.ats.servers(servercontext).serverdataset.RESTRICTIONS.Select("userid=" & cConvert.ToString(userid) & " AND userinternalid=" & cConvert.ToString(userinternalid)), cServerDataSet.RESTRICTIONSRow())
        For index = 0 To UBound(rows)
            ixleza.ats.servers(servercontext).serverdataset.RESTRICTIONS.RemoveRESTRICTIONSRow(rows(index))
        Next
        If devices <> "ALL" Then
            splitdevices = devices.Split(","c)
            splitpermissions = permissions.Split(","c)
            splitptzpriorities = ptzpriorities.Split(","c)
            If recordlimits <> "" Then
                splitrecordlimits = recordlimits.Split(","c)
            Else
                splitrecordlimits = Nothing
            End If
            For index = 0 To UBound(splitdevices)
                row = ixleza.ats.servers(servercontext).serverdataset.RESTRICTIONS.NewRESTRICTIONSRow
                row.userinternalid = userinternalid
                row.userid = userid
                row.deviceid = cConvert.ToInteger(splitdevices(index))
                row.rights = splitpermissions(index)
                row.ptzpriority = cConvert.ToInteger(splitptzpriorities(index))
                row.recordlimit = 0
                If Not (splitrecordlimits Is Nothing) Then
                    row.recordlimit = cConvert.ToInteger(splitrecordlimits(index))
                End If
                ixleza.ats.servers(servercontext).serverdataset.RESTRICTIONS.AddRESTRICTIONSRow(row)
            Next
        End If

        ' Ids up to 1000000 are users and larger ids are groups offset by 1000000. For example,
        ' 1000005 targets group 5.
        If userid <= 1000000 Then
            'user
            If ixleza.ats.admin.userid = userid And ixleza.ats.admin.userinternalid = userinternalid Then
                affectscurrentuser = True
            End If
        Else
            'group
            adminrows = CType(ixleza.ats.administratordataset.USERS.Select("id=" & cConvert.ToString(ixleza.ats.admin.userid) & " AND internalid=" & cConvert.ToString(ixleza.ats.admin.userinternalid)), cAdministratorDataSet.USERSRow())
            dynamicgroupid = 0
            If UBound(adminrows) > -1 Then
                If adminrows(0).dynamicgroupids <> "EMPTY" Then
                    dynamicgroupid = ixleza.ats.admin.dynamicgroupid
                Else
                    dynamicgroupid = adminrows(0).groupid
                End If
            End If

            If dynamicgroupid = userid - 1000000 Then
                affectscurrentuser = True
            End If
        End If

        ' When the change reaches the signed-in user, permissions are recomputed before PTZ locks,
        ' viewers, this server's devices and the shared live submenu are refreshed from them.
        If affectscurrentuser Then
            refreshbasicpermissions()
            ixleza.ats.autoptzlocks.RevalidateAll()
            refreshviewers()
            refreshdevices(servercontext)
            createsharedlivesubmenu()
        End If

    End Sub

    ''' <summary>
    ''' Passes the restriction result to the administration form together with the server context
    ''' and user ids.
    ''' </summary>
    Private Sub handlesystemrestrictresult(ByVal servercontext As Short, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal result As String)
        If administrationformopen Then
            administrationform.RestrictCallback(servercontext, userid, userinternalid, result)
        End If
    End Sub

    ''' <summary>
    ''' Looks for the CHM and then the PDF manual in helppath. Because the PDF is checked second, it
    ''' wins when both files exist. With neither file, message 23 is shown. When the start fails,
    ''' message 37 is shown, with message 38 appended for a PDF.
    ''' </summary>
    Private Sub handlemhelpoffline()
        Dim startfailed As Boolean
        Dim path As String

        path = ""
        If System.IO.File.Exists(ixleza.ats.helppath & "ateasdoc.chm") Then
            path = ixleza.ats.helppath & "ateasdoc.chm"
        End If
        If System.IO.File.Exists(ixleza.ats.helppath & "ateasdoc.pdf") Then
            path = ixleza.ats.helppath & "ateasdoc.pdf"
        End If

        If path = "" Then
            'alert
            ixleza.ats.MsgBox2(Me, ixleza.ats.GetText(Me.Name, 23), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
        Else
            Try
                ' Process.Start opens the file through its shell association; any failure only
                ' sets startfailed.
                Process.Start(path)
            Catch ex As Exception
                startfailed = True
            End Try

            If startfailed Then
                Dim textstring As String = ixleza.ats.GetText(Me.Name, 37)
                If path.EndsWith("pdf") Then
                    'pdf error
                    textstring &= " " & ixleza.ats.GetText(Me.Name, 38)
                    ixleza.ats.MsgBox2(Me, textstring, MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
                Else
                    'chm error
                    ixleza.ats.MsgBox2(Me, textstring, MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
                End If
            End If
        End If
    End Sub

    Private Sub handlemhelponline()
        'Try to open the help online from the administration server
        Try
            Process.Start("http://" + ixleza.ats.admin.administratorname + IIf(ixleza.ats.admin.httpport <> 80, ":" & cConvert.ToString(ixleza.ats.admin.httpport), ""))
        Catch ex As Exception
            'could not start browser
        End Try
    End Sub

    ''' <summary>
    ''' Opens a fixed website in the default browser and ignores a failed start.
    ''' </summary>
    Private Sub handlemhelpateas()
        Try
            Process.Start("http://www.nortevio.net")
        Catch ex As Exception
            'could not start browser
        End Try
    End Sub

    ''' <summary>
    ''' servercontext is the 0-based slot. The commander is closed and reopened before connecting,
    ''' with the same profile rules and connection parameters as the default-admin path in
    ''' handleuserprofile. A "NO" profile leaves the new commander unconnected.
    ''' </summary>
    Private Sub watchdoghandler(ByVal servercontext As Short)
        'kill the servercommander
        closeservercommander(servercontext)

        'and open it
        openservercommander(servercontext)

        'connect to default admin and fetch administrator dataset (sync from connectionstate handler)
        Select Case ixleza.ats.servers(servercontext).profile
            Case "LOCAL", "DEFAULT"
                ixleza.ats.commanders(servercontext).SetConnectionParams(3, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
                ixleza.ats.commanders(servercontext).Connect(ixleza.ats.servers(servercontext).lanaddress, ixleza.ats.atssystem.serverport, "")
            Case "REMOTE"
                ixleza.ats.commanders(servercontext).SetConnectionParams(3, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
                ixleza.ats.commanders(servercontext).Connect(ixleza.ats.servers(servercontext).wanaddress2, ixleza.ats.servers(servercontext).wanport, "")
        End Select

    End Sub

    ''' <summary>
    ''' Passes the ping reply for this server slot to the administration form when it is open.
    ''' </summary>
    Private Sub handlenetping(ByVal servercontext As Short)
        'callback
        If administrationformopen Then
            administrationform.PingCallback(servercontext)
        End If
    End Sub

    ''' <summary>
    ''' The key, edition and version type are always stored. Device and client license counts change
    ''' only when ValidateLicenseKey returns True; otherwise the previous counts stay. The edition
    ''' logo, admin data reset and save of the administrator dataset's XML then run with the new
    ''' values, and the administration form is told last.
    ''' </summary>
    Private Sub handlesystemlicense(ByVal licensekey As String, ByVal activationkey As String, ByVal edition As String, ByVal versiontype As String)

        'update license info
        ixleza.ats.admin.licensekey = licensekey
        ixleza.ats.admin.edition = edition
        ixleza.ats.admin.versiontype = versiontype

        Dim resultcode As Integer = 0
        Dim devicelicense As Integer
        Dim clientlicense As Integer
        Dim resultstring As String = CStr(0)
        Dim mosaiccode As Integer = 0
        If cCommon.ValidateLicenseKey(licensekey, ixleza.ats.licensedeskey, ixleza.ats.licensedesiv, True, resultcode, devicelicense, clientlicense, resultstring, mosaiccode) Then
            ixleza.ats.admin.devicelicense = devicelicense
            ixleza.ats.admin.clientlicense = clientlicense
        End If

        'handle new license here
        setupeditionlogo()
        resetadmindata()
        writeadmindata(ixleza.ats.administratordataset.GetXml)

        If administrationformopen Then
            administrationform.UpdateLicense()
        End If
    End Sub

    ''' <summary>
    ''' "error" shows message 27 and asks for a new key only while the edition is "LICENSE". Any
    ''' other result shows message 28 and fetches the administrator dataset only when admindataflag
    ''' is False.
    ''' </summary>
    Private Sub handlesystemlicenseresult(ByVal result As String)
        If result = "error" Then
            ixleza.ats.MsgBox2(Me, ixleza.ats.GetText(Me.Name, 27), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))

            'license key was not valid . first we check if we have a LICENSEKEY
            If ixleza.ats.admin.edition = "LICENSE" Then
                'ask for a license key since the one we have was not valid
                askforlicensekey()
            End If
        Else
            ixleza.ats.MsgBox2(Me, ixleza.ats.GetText(Me.Name, 28), MsgBoxStyle.Information, "NORTEVIO Security", CType(0, MsgBoxResult))

            'new admin dataset is standard if admindataflag is false
            If admindataflag = False Then
                getadministratordataset()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each live form's Activated handler records lastliveformid 1 to 4 and sets joysticktarget one
    ''' lower, 0 to 3, at sensitivity 20. The setup form uses target 10 at sensitivity 100.
    ''' </summary>
    Private Sub liveform1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles liveform1.Activated
        lastliveformid = 1
        joysticktarget = 0
        ixleza.ats.joystick.UpdateSensitivity(20)
    End Sub

    Private Sub liveform2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles liveform2.Activated
        lastliveformid = 2
        joysticktarget = 1
        ixleza.ats.joystick.UpdateSensitivity(20)
    End Sub

    Private Sub liveform3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles liveform3.Activated
        lastliveformid = 3
        joysticktarget = 2
        ixleza.ats.joystick.UpdateSensitivity(20)
    End Sub

    Private Sub liveform4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles liveform4.Activated
        lastliveformid = 4
        joysticktarget = 3
        ixleza.ats.joystick.UpdateSensitivity(20)
    End Sub

    ''' <summary>
    ''' windowid 2, 3 or 4 selects liveform2, 3 or 4; other ids are ignored. The form is placed and
    ''' given its window only when not already open, and it is always activated. Activation then
    ''' runs its Activated handler, which moves the joystick target to that form.
    ''' </summary>
    Private Sub liveform1_OpenAdditionalWindow(ByVal windowid As Integer) Handles liveform1.OpenAdditionalWindow
        Select Case windowid
            Case 2
                'if liveform2 is not available, open it
                If Not liveformopen2 Then
                    placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                    liveform2.SetWindow(windowid, "")
                End If

                'bring it into focus
                liveform2.Activate()
            Case 3
                'if liveform3 is not available, open it
                If Not liveformopen3 Then
                    placeform("liveform3", PlaceModeEnum.ADAPTIVE)
                    liveform3.SetWindow(windowid, "")
                End If

                'bring it into focus
                liveform3.Activate()
            Case 4
                'if liveform4 is not available, open it
                If Not liveformopen4 Then
                    placeform("liveform4", PlaceModeEnum.ADAPTIVE)
                    liveform4.SetWindow(windowid, "")
                End If

                'bring it into focus
                liveform4.Activate()
        End Select
    End Sub

#End Region

#Region "Joystick support"

    ''' <summary>
    ''' IntPtr.Size is 4 in a 32-bit process, which selects cJoystick1; any other size selects
    ''' cJoystick2. The three handlers below are passed as the callbacks for joystick input.
    ''' </summary>
    Private Sub attachjoystick()
        If IntPtr.Size = 4 Then
            ixleza.ats.joystick = New cJoystick1
        Else
            ixleza.ats.joystick = New cJoystick2
        End If

        ixleza.ats.joystick.Open(Me, AddressOf joystickpantilthandler, AddressOf joystickzoomhandler, AddressOf joystickbuttonhandler, 400, 20)
    End Sub

    ''' <summary>
    ''' Closes the joystick only when one was created. The reference itself is kept.
    ''' </summary>
    Private Sub detachjoystick()
        If Not ixleza.ats.joystick Is Nothing Then
            ixleza.ats.joystick.Close()
        End If
    End Sub

    ''' <summary>
    ''' Sends pan and tilt to the form chosen by joysticktarget. Input for a target whose form is
    ''' closed, or for any unlisted target, is dropped.
    ''' </summary>
    Private Sub joystickpantilthandler(ByVal pan As Integer, ByVal tilt As Integer)
        Select Case joysticktarget
            Case 0
                If liveformopen1 Then
                    liveform1.JoystickPanTilt(pan, tilt)
                End If
            Case 1
                If liveformopen2 Then
                    liveform2.JoystickPanTilt(pan, tilt)
                End If
            Case 2
                If liveformopen3 Then
                    liveform3.JoystickPanTilt(pan, tilt)
                End If
            Case 3
                If liveformopen4 Then
                    liveform4.JoystickPanTilt(pan, tilt)
                End If
            Case 10
                If setupformopen Then
                    setupform.JoystickPanTilt(pan, tilt)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Zoom follows the same target rules as pan and tilt.
    ''' </summary>
    Private Sub joystickzoomhandler(ByVal zoom As Integer)
        Select Case joysticktarget
            Case 0
                If liveformopen1 Then
                    liveform1.JoystickZoom(zoom)
                End If
            Case 1
                If liveformopen2 Then
                    liveform2.JoystickZoom(zoom)
                End If
            Case 2
                If liveformopen3 Then
                    liveform3.JoystickZoom(zoom)
                End If
            Case 3
                If liveformopen4 Then
                    liveform4.JoystickZoom(zoom)
                End If
            Case 10
                If setupformopen Then
                    setupform.JoystickZoom(zoom)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' The target form gets the button first, and a True return ends handling. If that form is
    ''' closed, result stays False, so the button falls through to the global configuration.
    ''' </summary>
    Private Sub joystickbuttonhandler(ByVal button As Integer, ByVal pressed As Boolean)
        Dim result As Boolean

        Select Case joysticktarget
            Case 0
                If liveformopen1 Then
                    result = liveform1.JoystickButton(button, pressed)
                End If
            Case 1
                If liveformopen2 Then
                    result = liveform2.JoystickButton(button, pressed)
                End If
            Case 2
                If liveformopen3 Then
                    result = liveform3.JoystickButton(button, pressed)
                End If
            Case 3
                If liveformopen4 Then
                    result = liveform4.JoystickButton(button, pressed)
                End If
            Case 10
                If setupformopen Then
                    result = setupform.JoystickButton(button, pressed)
                End If
        End Select

        'button was handled in sub form context object
        If result Then Exit Sub

        'handle context independent
        Dim ptr As cJoyButton = ixleza.ats.joybuttonconfiguration(button - 1)
        Dim commandstring() As String

        ' Only function id 6, the custom button, is handled here; any other function id does
        ' nothing.
        Select Case ptr.functionid
            Case 6
                'run custom button
                ReDim commandstring(8)
                If Not pressed Then
                    'do nothing on release
                    Exit Sub
                End If

                'button permission check
                If ixleza.ats.GetCommonPermission(ixleza.ats.CommonPermissions.COMMONPERMISSION_BUTTON, True) = False Then
                    'warn
                    If ixleza.ats.specialflag1 = False Then
                        ixleza.ats.specialflag1 = True
                        ixleza.ats.MsgBox2(Me, ixleza.ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
                        ixleza.ats.specialflag1 = False
                    End If
                    Exit Sub
                End If

                'run the custom button
                commandstring(0) = "custombutton"
                commandstring(1) = "run"
                commandstring(2) = cConvert.ToString(ixleza.ats.admin.userid)
                commandstring(3) = cConvert.ToString(ixleza.ats.admin.userinternalid)
                commandstring(4) = cConvert.ToString(ptr.number1)
                commandstring(5) = ""
                commandstring(6) = ""
                commandstring(7) = ""
                commandstring(8) = ""

                ' This goes through ixleza.ats.commander rather than a per-server commander. A
                ' return of -1 shows the common message 1.
                If ixleza.ats.commander.SendCommand(commandstring, 0, False, 0, False) = -1 Then
                    ixleza.ats.MsgBox2(Me, ixleza.ats.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
                    Exit Sub
                End If
        End Select
    End Sub

#End Region

#Region "Forms support"

    ''' <summary>
    ''' The setup form becomes target 10 at sensitivity 100, so joystick input goes to setupform
    ''' until a live form is activated again.
    ''' </summary>
    Private Sub setupform_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles setupform.Activated
        joysticktarget = 10
        ixleza.ats.joystick.UpdateSensitivity(100)
    End Sub

#End Region

End Class
