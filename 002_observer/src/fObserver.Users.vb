' Handles the server's replies about user login and about adding and removing users and groups.
' handleuserlogin resets the admin data and then sends the reply to the first-login flow or the
' reconnect flow, depending on admin.firstconnected. Both flows copy the accepted values into
' admin, decode the AES key, check the license, set the edition logo and then request the
' administrator dataset. Only the first-login flow shows failure messages, enforces the password
' policy and can ask for a license key. The add and remove handlers change administratordataset
' tables in memory, and the result handlers pass each outcome to the administration form when it
' is open.
Imports solrenor
Imports solrenoron
Imports ixleza
Imports pelverex.mASQL
Imports telmevia.cSkinColors
Imports solrenoron.cAdministratorDataSet
Imports solrenoron.mEnumerations
Imports solrenoron.mVideo
Imports solrenoron.cCommon
Imports solrenor.mStrings
Imports ixleza.ats
Imports ixleza.mExport
Imports ixleza.mExportVideoStill
Imports ixleza.mExportVideoStream
Imports ixleza.mDragDrop
Imports ixleza.mDeviceCommand
Imports ixleza.mDynamicGroups
Imports atsreplay.cReplayViews
Imports atsreplay.cReplayDataSource
Imports ralvotra.cJoystickSetup
Imports dradedex.cSnapshotPacking
Imports solrenoron.cExportVideo
Imports ixleza.cScheduler
Imports ixleza.mStatus
Imports ixleza.cChatMessage
Imports System.Data.SqlClient
Imports System.Threading


Partial Public Class fObserver
    Inherits telmevia.fSkin

    ''' <summary>
    ''' resetadmindata runs before either branch, so the first-login and reconnect paths both start
    ''' after that reset; admin.firstconnected alone picks the path.
    ''' </summary>
    Private Sub handleuserlogin(ByVal result As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal group As String, ByVal edition As String, ByVal permission As String, ByVal versiontype As String, ByVal updatecode As Integer, ByVal httpport As Integer, ByVal licensekey As String, ByVal controlcode As String, ByVal version As String, ByVal adminsection As String, ByVal dynamicgroupid As Integer, ByVal build As Integer, ByVal sessionid As Long, ByVal aesstring As String, ByVal userpolicyparam1 As Integer, ByVal userpolicyparam2 As Integer, ByVal languageid As Integer, ByVal acceptlowerversion As Boolean)
        resetadmindata()
        If Not admin.firstconnected Then
            handleuserfirstlogin(result, userid, userinternalid, group, edition, permission, versiontype, updatecode, httpport, licensekey, controlcode, version, adminsection, dynamicgroupid, build, sessionid, aesstring, userpolicyparam1, userpolicyparam2, languageid, acceptlowerversion)
        Else
            handleusernextlogin(result, userid, userinternalid, group, edition, permission, versiontype, updatecode, httpport, licensekey, controlcode, version, adminsection, dynamicgroupid, build, sessionid, aesstring, userpolicyparam1, userpolicyparam2, languageid, acceptlowerversion)
        End If
    End Sub

    ''' <summary>
    ''' Saves the administrator name and session id to the SYSTEM table and records the login
    ''' history even when the result is a failure, and only then decides between reporting the
    ''' failure and accepting the login.
    ''' </summary>
    Private Sub handleuserfirstlogin(ByVal result As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal group As String, ByVal edition As String, ByVal permission As String, ByVal versiontype As String, ByVal updatecode As Integer, ByVal httpport As Integer, ByVal licensekey As String, ByVal controlcode As String, ByVal version As String, ByVal adminsection As String, ByVal dynamicgroupid As Integer, ByVal build As Integer, ByVal sessionid As Long, ByVal aesstring As String, ByVal userpolicyparam1 As Integer, ByVal userpolicyparam2 As Integer, ByVal languageid As Integer, ByVal acceptlowerversion As Boolean)
        ' The SYSTEM row is written only when the name has changed, and single quotes are doubled
        ' so the name stays inside the SQL string literal.
        If (admin.administratorname <> ats.atssystem.administrator) Then
            ats.observerdata.RunOnce("UPDATE SYSTEM SET value='" + admin.administratorname.Replace("'", "''") & "' WHERE variable='ADMINISTRATOR'")
            ats.atssystem.administrator = admin.administratorname
        End If
        updateloginhistory(admin.administratorname)

        ' A session id is stored only when the server sends a positive one. With 17 stored and 42
        ' received, disableautologin runs and then 42 is saved; with 0 stored, 42 is simply saved.
        If (sessionid > 0) Then
            If (ats.atssystem.sessionid > 0) Then
                If (sessionid <> ats.atssystem.sessionid) Then
                    disableautologin()
                End If
            End If

            ats.observerdata.RunOnce("UPDATE SYSTEM SET value='" & cConvert.ToString(sessionid) & "' WHERE variable='SESSIONID'")
            ats.atssystem.sessionid = sessionid
        End If

        ' A badversion reply with updatecode 1 and a version of at least 4.0.1 counts as success.
        ' For example "4.2.0" goes on as a normal login, while "3.9.0" takes the failure path and
        ' shows text 46; an empty version skips the comparison.
        Dim acceptcurrentversionupdate As Boolean
        If (result = "badversion" And version <> "" And updatecode = 1) Then
            Dim currentversion As cVersion = cVersion.FromString(version)
            Dim comparelowestversion As New cVersion(4, 0, 1)
            If (currentversion.CompareTo(comparelowestversion) >= 0) Then
                acceptcurrentversionupdate = True
            End If
        End If

        ' Failure path: the status symbol is switched off, the administrator is marked offline and
        ' the main commander is closed before any message appears.
        If (Not acceptcurrentversionupdate And result <> "ok") Then
            Dim textindex As Integer
            Dim textstyle As Integer

            IcImageBox3.Image = My.Resources.symboloff
            ats.administratoronline = False
            closemaincommander()
            ' Maps the result code to a text index, with style 3 for every listed code. A result
            ' not listed here leaves both at 0.
            Select Case result
                Case "badlogin"
                    textindex = 5
                    textstyle = 3
                Case "badlicense"
                    textindex = 6
                    textstyle = 3
                Case "badversion"
                    textindex = 30
                    textstyle = 3
                Case "badnumber"
                    textindex = 31
                    textstyle = 3
                Case "badaccess"
                    textindex = 53
                    textstyle = 3
            End Select
            UcMsgTextBox1.Text = ats.GetText(Name, textindex)
            UcMsgTextBox1.Style = textstyle
            ' badaccess gets an extra information box on top of the status text.
            If (result = "badaccess") Then
                ats.MsgBox2(Me, ats.GetText(Name, 54), MsgBoxStyle.Information, "NORTEVIO Security", Nothing)
            End If
            If (result = "badversion") Then
                If (updatecode = 1) Then
                    ats.MsgBox2(Me, ats.GetText(Name, 46), MsgBoxStyle.Information, "NORTEVIO Security", Nothing)
                ElseIf (updatecode = 2) Then
                    ' With updatecode 2 the user is asked whether to update. If updateobserver
                    ' returns True the method returns at once and login stays disabled; on No or a
                    ' failed update it falls through and login is re-enabled.
                    If (ats.MsgBox2(Me, ats.GetText(Name, 47), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", MsgBoxResult.Yes) = MsgBoxResult.Yes) Then
                        If (updateobserver(httpport)) Then
                            Return
                        End If
                    End If
                End If
            End If
            ' Re-enables the login control so the user can try again after any failure that did
            ' not start an update.
            UcLogin1.LoginEnabled = True
        Else
            ' Success path, also reached by an accepted badversion: every value sent by the server
            ' is copied into admin.
            admin.userid = userid
            admin.userinternalid = userinternalid
            admin.group = group
            admin.edition = edition
            admin.permission2 = permission
            admin.versiontype = versiontype
            admin.httpport = httpport
            admin.licensekey = licensekey
            admin.controlcode = controlcode
            admin.systemversion = version
            admin.adminsection = adminsection
            admin.dynamicgroupid = dynamicgroupid
            admin.build = build
            admin.aesstring = aesstring
            Try
                ' A malformed base64 string leaves an empty key array instead of throwing, so the
                ' login still completes.
                admin.aeskey = Convert.FromBase64String(aesstring)
            Catch ex As FormatException
                admin.aeskey = New System.Byte() {}
            End Try
            admin.languageid = languageid

            Dim newdevicelicense As Integer
            Dim newclientlicense As Integer
            ' The device and client license counts are written to admin only when the key
            ' validates. Otherwise admin keeps whatever values it had before.
            If (cCommon.ValidateLicenseKey(licensekey, ats.licensedeskey, ats.licensedesiv, True, 0, newdevicelicense, newclientlicense, "", 0)) Then
                admin.devicelicense = newdevicelicense
                admin.clientlicense = newclientlicense
            End If

            setupeditionlogo()
            addsystemversion()

            ' Calls updateusercode with the user name only while the local usercode is still the
            ' literal "__VERSION__".
            If (atslocal.usercode = "__VERSION__") Then updateusercode(admin.username)

            'password policy
            Dim mustchange As Boolean = False
            ' The comparison ignores case, so user "Admin" with password "admin" must change the
            ' password. Otherwise the two policy parameters decide.
            If (String.Compare(admin.username, admin.password, True) = 0) Then
                mustchange = True
            Else
                mustchange = If(UcLogin1.IsPasswordCompatibleWithPolicy(admin.password, userpolicyparam1, userpolicyparam2), False, True)
            End If
            ' A required password change shows the change dialog, re-enables login and returns
            ' without loading the dataset or asking for a license.
            If mustchange Then
                Me.UcMsgTextBox1.Clear()
                UcLogin1.ChangePassword(userpolicyparam1, userpolicyparam2)
                UcLogin1.LoginEnabled = True
                Return
            End If

            ' The LICENSE edition leads to the license-key prompt instead of loading the
            ' administrator dataset.
            If (admin.edition = "LICENSE") Then
                askforlicensekey()
            Else
                getadministratordataset()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps a small LOGIN table of recent administrators. The row count is read first so it can
    ''' decide later between inserting and overwriting.
    ''' </summary>
    Private Sub updateloginhistory(ByVal administrator As String)
        observerset = observerdata.RunResult("SELECT COUNT(id) FROM LOGIN")
        observerset.Read()
        Dim recordcount As Integer = cConvert.ToInteger(observerset.Item(0))

        Dim recordid As Integer
        ' COLLATE NOCASE makes the match ignore case. A stored "admin" and a login as "Admin"
        ' share one row, and the update then rewrites the name as "Admin" and refreshes its UTC
        ' time.
        observerset = observerdata.RunResult("SELECT id FROM LOGIN WHERE administrator='" + administrator.Replace("'", "''") + "' COLLATE NOCASE")
        If (observerset.Read()) Then
            recordid = cConvert.ToInteger(observerset.Item(0))
        End If

        If (recordid > 0) Then
            observerdata.RunOnce("UPDATE LOGIN SET administrator='" + administrator.Replace("'", "''") & "',used=" & cConvert.ToString(ASQLSaveDate(DateTime.UtcNow)) & " WHERE id=" & cConvert.ToString(recordid))
            Return
        End If

        ' The history holds at most 10 rows. With 9 rows a new name is inserted.
        ' With 10 rows, the row with the oldest "used" time is overwritten instead.
        If (recordcount < 10) Then
            ' GetNewValue supplies the id for the new row.
            recordid = ats.GetNewValue("LOGIN", "id")
            observerdata.RunOnce("INSERT INTO LOGIN(id,administrator,used) VALUES(" & cConvert.ToString(recordid) & ",'" & administrator.Replace("'", "''") & "'," & cConvert.ToString(ASQLSaveDate(DateTime.UtcNow)) & ")")
            Return
        End If

        ' Ascending order of used puts the least recently used row first, and that is the row
        ' overwritten.
        observerset = observerdata.RunResult("SELECT id FROM LOGIN ORDER BY used ASC")
        observerset.Read()
        recordid = cConvert.ToInteger(observerset.Item(0))
        observerdata.RunOnce("UPDATE LOGIN SET administrator='" & administrator.Replace("'", "''") & "',used=" & cConvert.ToString(ASQLSaveDate(DateTime.UtcNow)) & " WHERE id=" & cConvert.ToString(recordid))
    End Sub

    ''' <summary>
    ''' Picks the logo by edition. HOME with that exact key literal gets the start logo, and
    ''' PROFESSIONAL depends on IsPROFESSIONALLIGHT. LICENSE and any other edition leave the current
    ''' image unchanged.
    ''' </summary>
    Private Sub setupeditionlogo()
        Select Case admin.edition
            Case "HOME"
                If (admin.licensekey = "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE") Then
                    IcImageBox2.Image = My.Resources.logostart
                Else
                    IcImageBox2.Image = My.Resources.logohome
                End If
            Case "PROFESSIONAL"
                If (IsPROFESSIONALLIGHT()) Then
                    IcImageBox2.Image = My.Resources.logoprofessionallight
                Else
                    IcImageBox2.Image = My.Resources.logoprofessional
                End If
            Case "UNLIMITED"
                IcImageBox2.Image = My.Resources.logounlimited
            Case "LICENSE"
        End Select
    End Sub

    ''' <summary>
    ''' Reconnect flow. It uses the same version rule as the first login but shows no status text
    ''' and does not re-enable the login control. It also skips the password-policy check and the
    ''' license prompt.
    ''' </summary>
    Private Sub handleusernextlogin(ByVal result As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal group As String, ByVal edition As String, ByVal permission As String, ByVal versiontype As String, ByVal updatecode As Integer, ByVal httpport As Integer, ByVal licensekey As String, ByVal controlcode As String, ByVal version As String, ByVal adminsection As String, ByVal dynamicgroupid As Integer, ByVal build As Integer, ByVal sessionid As Long, ByVal aesstring As String, ByVal userpolicyparam1 As Integer, ByVal userpolicyparam2 As Integer, ByVal languageid As Integer, ByVal acceptlowerversion As Boolean)
        Dim acceptcurrentversionupdate As Boolean
        If (result = "badversion" And version <> "" And updatecode = 1) Then
            Dim currentversion As cVersion = cVersion.FromString(version)
            Dim comparelowestversion As New cVersion(4, 0, 1)
            If (currentversion.CompareTo(comparelowestversion) >= 0) Then
                acceptcurrentversionupdate = True
            End If
        End If

        If (Not acceptcurrentversionupdate And result <> "ok") Then
            IcImageBox3.Image = My.Resources.symboloff
            ats.administratoronline = False
            closemaincommander()
            ' badlogin and any unlisted result only take the offline steps above. badlicense,
            ' badnumber and badaccess also start adminwatchdog with a 30000 ms (30 second)
            ' interval.
            Select Case result
                Case "badlogin"
                Case "badlicense", "badnumber", "badaccess"
                    adminwatchdog.Interval = 30000
                    adminwatchdog.Enabled = True
                ' Same update handling as the first login, including the early return when
                ' updateobserver succeeds.
                Case "badversion"
                    If (updatecode = 1) Then
                        ats.MsgBox2(Me, ats.GetText(Name, 46), MsgBoxStyle.Information, "NORTEVIO Security", Nothing)
                    ElseIf (updatecode = 2) Then
                        If (ats.MsgBox2(Me, ats.GetText(Name, 47), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", MsgBoxResult.Yes) = MsgBoxResult.Yes) Then
                            If (updateobserver(httpport)) Then
                                Return
                            End If
                        End If
                    End If
            End Select
        Else
            admin.userid = userid
            admin.userinternalid = userinternalid
            admin.group = group
            admin.edition = edition
            admin.permission2 = permission
            admin.versiontype = versiontype
            admin.httpport = httpport
            admin.licensekey = licensekey
            admin.controlcode = controlcode
            admin.systemversion = version
            admin.adminsection = adminsection
            admin.dynamicgroupid = dynamicgroupid
            admin.build = build
            admin.aesstring = aesstring
            Try
                admin.aeskey = Convert.FromBase64String(aesstring)
            Catch ex As FormatException
                admin.aeskey = New System.Byte() {}
            End Try
            admin.languageid = languageid

            Dim newdevicelicense As Integer
            Dim newclientlicense As Integer
            ' Unlike the first-login call, this passes "0" rather than an empty string as the
            ' eighth argument.
            If (cCommon.ValidateLicenseKey(licensekey, ats.licensedeskey, ats.licensedesiv, True, 0, newdevicelicense, newclientlicense, CStr(0), 0)) Then
                admin.devicelicense = newdevicelicense
                admin.clientlicense = newclientlicense
            End If

            setupeditionlogo()
            addsystemversion()

            ' Cluster info left from the earlier connection is cleared and
            ' queueclusterreconnect(0) is queued before the dataset is requested again.
            If (ats.clusterinfo.Count > 0) Then
                ats.clusterinfo.Clear()
                queueclusterreconnect(0)
            End If

            getadministratordataset()
        End If
    End Sub

    ''' <summary>
    ''' Shows the license dialog modally, filled with the current key and control code. Cancel, or
    ''' OK with an empty key, closes the main form while the edition is still LICENSE. Otherwise the
    ''' new key is sent to the server as a system/license command.
    ''' </summary>
    Private Sub askforlicensekey()
        Dim licensekey As String
        Dim activationkey As String

        ' Four slots, 0 to 3: category, action, license key and activation key.
        Dim taskinformation(3) As String

        Dim flicensekey As New fLicenseKey
        CenterParentAdjusted(Me, flicensekey)
        flicensekey.Setup(admin.licensekey, admin.controlcode)
        Dim fresult As DialogResult = flicensekey.ShowDialog(Me)
        If (fresult = Windows.Forms.DialogResult.OK) Then
            licensekey = flicensekey.licensekey
            activationkey = flicensekey.activationkey
        Else
            licensekey = ""
            activationkey = ""
        End If
        ' The key and activation key are copied out before Dispose, so the dialog's fields are not
        ' read after it is released.
        flicensekey.Dispose()

        If (licensekey = "") Then
            If (admin.edition = "LICENSE") Then
                Me.Close()
            End If
        Else
            taskinformation(0) = "system"
            taskinformation(1) = "license"
            taskinformation(2) = licensekey
            taskinformation(3) = activationkey

            commander.SendCommand(taskinformation, 0, False, 0, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds a USERS row sent by the server. The password is stored only after ProtectStringOneWay.
    ''' The section string, the "EMPTY" dynamic-group fields and the zero record limit are fixed
    ''' defaults, not values from the server.
    ''' </summary>
    Private Sub handleuseradd(ByVal id As Integer, ByVal internalid As Integer, ByVal username As String, ByVal password As String, ByVal group As String, ByVal videowall As Integer, ByVal groupid As Integer, ByVal permission As String, ByVal ptzpriority As Integer)
        Dim userrow As USERSRow = administratordataset.USERS.NewUSERSRow
        userrow.id = id
        userrow.internalid = internalid
        userrow.username = username
        userrow.password = cCommon.ProtectStringOneWay(password)
        userrow.group = group
        userrow.rights = permission
        userrow.mptzpriority = ptzpriority
        userrow.videowall = videowall
        userrow.adminsection = "1111000"
        userrow.groupid = groupid
        userrow.dynamicgroupids = "EMPTY"
        userrow.dynamicgroupschedule = "EMPTY"
        userrow.recordlimit = 0
        administratordataset.USERS.AddUSERSRow(userrow)
    End Sub

    ''' <summary>
    ''' Adds a group row with an empty description, a fixed rights string, PTZ priority 1 and record
    ''' limit 0.
    ''' </summary>
    Private Sub handleuseraddgroup(ByVal id As Integer, ByVal internalid As Integer, ByVal name As String, ByVal group As String)
        Dim grouprow As USERGROUPRow = administratordataset.USERGROUP.NewUSERGROUPRow
        grouprow.id = id
        grouprow.internalid = internalid
        grouprow.name = name
        grouprow.description = ""
        grouprow.group = group
        grouprow.rights = "111111011100111110011110000"
        grouprow.mptzpriority = 1
        grouprow.recordlimit = 0
        administratordataset.USERGROUP.AddUSERGROUPRow(grouprow)
    End Sub

    ''' <summary>
    ''' Result handlers pass the outcome to the administration form only while it is open, each
    ''' tagged with its own action name. When the form is closed the result is dropped.
    ''' </summary>
    Private Sub handleuseraddresult(ByVal result As String)
        If (administrationformopen) Then administrationform.UserCallback("ADD", result)
    End Sub

    Private Sub handleuseraddgroupresult(ByVal result As String)
        If (administrationformopen) Then administrationform.UserCallback("ADDGROUP", result)
    End Sub

    ''' <summary>
    ''' internalid is read before the row is deleted so the current-user check at the end can
    ''' compare both ids. If no row matches, it stays 0.
    ''' </summary>
    Private Sub handleuserremove(ByVal userid As Integer)
        Dim userinternalid As Integer

        Dim userrows() As USERSRow = administratordataset.USERS.Select("id=" & cConvert.ToString(userid))
        If (UBound(userrows) > -1) Then
            userinternalid = userrows(0).internalid
            administratordataset.USERS.RemoveUSERSRow(userrows(0))
        End If

        ' The user's profiles are deleted. Video wall rows are kept but detached, with active,
        ' userid and usermonitor set to 0, and AcceptChanges leaves no pending edits on them.
        Dim userprofilerows() As USERPROFILESRow = administratordataset.USERPROFILES.Select("userid=" & cConvert.ToString(userid))
        For i = 0 To UBound(userprofilerows)
            administratordataset.USERPROFILES.RemoveUSERPROFILESRow(userprofilerows(i))
        Next
        Dim videowallrows() As VIDEOWALLRow = administratordataset.VIDEOWALL.Select("userid=" & cConvert.ToString(userid))
        For i = 0 To UBound(videowallrows)
            videowallrows(i).active = 0
            videowallrows(i).userid = 0
            videowallrows(i).usermonitor = 0
            videowallrows(i).AcceptChanges()
        Next

        ' Both ids must match the logged-in user before the commander is closed. An id match alone
        ' is not enough.
        If (admin.userid = userid And admin.userinternalid = userinternalid) Then
            commander.Close()
        End If
    End Sub

    ''' <summary>
    ''' Checks whether the removed group is the current user's group before its row is deleted,
    ''' because GetMyGroupRow is called while the row still exists.
    ''' </summary>
    Private Sub handleuserremovegroup(ByVal groupid As Integer)
        Dim removecurrentgroup As Boolean

        Dim currentgrouprow As USERGROUPRow = ats.GetMyGroupRow()
        If (currentgrouprow IsNot Nothing) Then
            If (currentgrouprow.id = groupid) Then removecurrentgroup = True
        End If

        ' Users whose dynamicgroupids text contains the id have that id text replaced by "0".
        ' Users with this id as their primary group are then set to group 0.
        Dim userrows() As USERSRow = administratordataset.USERS.Select("dynamicgroupids LIKE '*" + cConvert.ToString(groupid) + "*'")
        For i = 0 To UBound(userrows)
            userrows(i).dynamicgroupids = AReplace(userrows(i).dynamicgroupids, cConvert.ToString(groupid), "0", False, False)
            userrows(i).AcceptChanges()
        Next

        userrows = administratordataset.USERS.Select("groupid=" & cConvert.ToString(groupid))
        For i = 0 To UBound(userrows)
            userrows(i).groupid = 0
            userrows(i).AcceptChanges()
        Next

        Dim grouprows() As USERGROUPRow = administratordataset.USERGROUP.Select("id=" & cConvert.ToString(groupid))
        If (UBound(grouprows) > -1) Then
            administratordataset.USERGROUP.RemoveUSERGROUPRow(grouprows(0))
        End If

        ' Only removing the current user's own group refreshes permissions, PTZ locks, viewers,
        ' all devices and the shared-live submenu.
        If (removecurrentgroup) Then
            refreshbasicpermissions()
            ats.autoptzlocks.RevalidateAll()
            refreshviewers()
            refreshdevices(-1)
            createsharedlivesubmenu()
        End If
    End Sub

    Private Sub handleuserremoveresult(ByVal result As String)
        If (administrationformopen) Then administrationform.UserCallback("REMOVE", result)
    End Sub

    Private Sub handleuserremovegroupresult(ByVal result As String)
        If (administrationformopen) Then administrationform.UserCallback("REMOVEGROUP", result)
    End Sub

    ''' <summary>
    ''' Password-reset results are passed on under the "PASSWORD" tag.
    ''' </summary>
    Private Sub handleuserresetpasswordresult(ByVal result As String)
        If (administrationformopen) Then administrationform.UserCallback("PASSWORD", result)
    End Sub
End Class
