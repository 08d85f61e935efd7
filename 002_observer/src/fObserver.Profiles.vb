' Handles server replies for dynamic profiles, user groups, device addresses, custom buttons,
' policy values, bookmarks and log statistics by applying each change to the cached administrator
' or server datasets and then forwarding a result string to whichever child form is open. Most
' paired handlers split the work: the plain handler changes the data, and the "result" handler
' only relays the server's answer to the administration form or a live/replay form, and does
' nothing if that form is closed. User and group changes that affect the logged-in user recompute
' the effective permissions through refreshbasicpermissions before the PTZ locks, viewers, devices
' and shared-live menu are rebuilt. The file also pins and unpins the map window inside live
' views, fills missing column values in loaded datasets, and derives the local user code from a
' hash.
Imports solrenor
Imports solrenoron
Imports ixleza
Imports ixleza.ats
Imports System.Security.Cryptography

Partial Public Class fObserver
	Inherits telmevia.fSkin

	Private Sub handledynamicprofileremove(ByVal servercontext As Short, ByVal deviceid As Short, ByVal token As String)
		Dim dynamicprofilerows() As solrenoron.cServerDataSet.DYNAMICPROFILERow

		' The filter is switched to case-sensitive only for this Select so that tokens differing
		' only in letter case are not removed together; it is switched back at once because other
		' queries on the same dataset expect case-insensitive matching.
		servers(servercontext).serverdataset.CaseSensitive = True
		' Single quotes in the token are doubled so that a token containing ' stays a literal
		' inside the filter expression and does not end the string early.
		dynamicprofilerows = DirectCast(servers(servercontext).serverdataset.DYNAMICPROFILE.Select("deviceid=" & cConvert.ToString(deviceid) & " AND token='" & token.Replace("'", "''") & "'"), solrenoron.cServerDataSet.DYNAMICPROFILERow())
		servers(servercontext).serverdataset.CaseSensitive = False
		' Every matching row is removed, not just the first; with no match UBound is -1 and the
		' loop body never runs.
		For i As Integer = 0 To UBound(dynamicprofilerows)
			servers(servercontext).serverdataset.DYNAMICPROFILE.RemoveDYNAMICPROFILERow(dynamicprofilerows(i))
		Next
	End Sub

	''' <summary>
	''' The result handlers below only relay the outcome: if the administration form or its basic
	''' setup form is closed, the reply is dropped without being stored.
	''' </summary>
	Private Sub handledynamicprofileremoveresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal result As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileControlCallback(servercontext, deviceid, uuid, result, "REMOVE")
			End If
		End If
	End Sub

	Private Sub handledynamicprofileloadresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal result As String, ByVal profiledata As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileDataCallback(servercontext, deviceid, uuid, result, "PROFILE", profiledata)
			End If
		End If
	End Sub

	Private Sub handledynamicprofilelistresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal token As String, ByVal configuration As String, ByVal result As String, ByVal configurationdata As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileListDataCallback(servercontext, deviceid, uuid, token, configuration, result, configurationdata)
			End If
		End If
	End Sub

	Private Sub handledynamicprofileupdateresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal result As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileControlCallback(servercontext, deviceid, uuid, result, "UPDATE")
			End If
		End If
	End Sub

	Private Sub handledynamicprofileoptionsresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal entity As String, ByVal configurationtoken As String, ByVal result As String, ByVal optionsdata As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileOptionsDataCallback(servercontext, deviceid, uuid, entity, configurationtoken, result, optionsdata)
			End If
		End If
	End Sub

	Private Sub handledynamicprofilemodifyresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal uuid As String, ByVal entity As String, ByVal configurationtoken As String, ByVal result As String)
		If Me.administrationformopen Then
			If administrationform.setupbasicformopen Then
				administrationform.setupbasicform.DynamicProfileModifyCallback(servercontext, deviceid, uuid, entity, configurationtoken, result)
			End If
		End If
	End Sub

	''' <summary>
	''' source selects the target window: 1 to 4 are the four live views and 5 is the replay form;
	''' any other value, or a closed form, drops the result.
	''' </summary>
	Private Sub handleaddonlprplateupdateresult(ByVal servercontext As Short, ByVal source As Integer, ByVal uuid As String, ByVal result As String)
		Select Case source
			Case 1
				If liveformopen1 Then
					liveform1.CommonCallback(servercontext, uuid, result)
				End If
			Case 2
				If liveformopen2 Then
					liveform2.CommonCallback(servercontext, uuid, result)
				End If
			Case 3
				If liveformopen3 Then
					liveform3.CommonCallback(servercontext, uuid, result)
				End If
			Case 4
				If liveformopen4 Then
					liveform4.CommonCallback(servercontext, uuid, result)
				End If
			Case 5
				If replayformopen Then
					replayform.CommonCallback(servercontext, uuid, result)
				End If
		End Select
	End Sub

	Private Sub handleuserdescribegroup(ByVal groupid As Integer, ByVal description As String)
		Dim usergrouprow() As solrenoron.cAdministratorDataSet.USERGROUPRow


		' If no group has this id, the reply is ignored; AcceptChanges keeps the edit from showing
		' as a pending change in the cached dataset.
		usergrouprow = DirectCast(ats.administratordataset.USERGROUP.Select("id=" & cConvert.ToString(groupid)), solrenoron.cAdministratorDataSet.USERGROUPRow())
		If UBound(usergrouprow) > -1 Then
			usergrouprow(0).description = description
			usergrouprow(0).AcceptChanges()
		End If
	End Sub

	Private Sub handleuserdescribegroupresult(ByVal groupid As Integer, ByVal result As String)
		If Me.administrationformopen Then administrationform.UserCallback("DESCRIBEGROUP", result)
	End Sub

	Private Sub handleuserupdategroup(ByVal userid As Integer, ByVal userinternalid As Integer, ByVal staticgroupid As Integer, ByVal dynamicgroupids As String, ByVal dynamicgroupschedule As String)
		Dim emptydynamic As Boolean
		Dim usergrouprow() As solrenoron.cAdministratorDataSet.USERGROUPRow = Nothing
		Dim userrow() As solrenoron.cAdministratorDataSet.USERSRow


		' Only when a static group is given and the dynamic list is "EMPTY" does the user inherit
		' the group's rights and PTZ priority; e.g. staticgroupid 3 with "EMPTY" copies group 3's
		' rights, while staticgroupid 0 leaves the user's own rights unchanged.
		If staticgroupid > 0 And dynamicgroupids = "EMPTY" Then
			usergrouprow = DirectCast(ats.administratordataset.USERGROUP.Select("id=" & cConvert.ToString(staticgroupid)), solrenoron.cAdministratorDataSet.USERGROUPRow())
			' emptydynamic stays False if the group row is missing, which guards the later
			' usergrouprow(0) read.
			If UBound(usergrouprow) > -1 Then emptydynamic = True
		End If
		userrow = DirectCast(ats.administratordataset.USERS.Select("id=" & cConvert.ToString(userid)), solrenoron.cAdministratorDataSet.USERSRow())
		If UBound(userrow) > -1 Then
			If emptydynamic Then
				userrow(0).rights = usergrouprow(0).rights
				userrow(0).mptzpriority = usergrouprow(0).mptzpriority
			End If
			userrow(0).groupid = staticgroupid
			userrow(0).dynamicgroupids = dynamicgroupids
			userrow(0).dynamicgroupschedule = dynamicgroupschedule
			userrow(0).AcceptChanges()
		End If
		' The rebuild runs only when the change targets the logged-in user (both ids must match);
		' refreshbasicpermissions must come first because the lock revalidation, viewer and device
		' refreshes read the permission values it sets.
		If ats.admin.userid = userid And ats.admin.userinternalid = userinternalid Then
			refreshbasicpermissions()
			ats.autoptzlocks.RevalidateAll()
			refreshviewers()
			refreshdevices(-1)
			createsharedlivesubmenu()
		End If
		' The admin data is reset and the whole dataset is written out as XML for every update,
		' including updates for other users.
		resetadmindata()
		writeadmindata(ats.administratordataset.GetXml())
	End Sub

	Private Sub handleuserupdategroupresult(ByVal userid As Integer, ByVal result As String)
		If Me.administrationformopen Then administrationform.UserCallback("UPDATEGROUP", result)
	End Sub

	''' <summary>
	''' Runs only when the administration form is open and not locked; it closes the other windows,
	''' queues messages to the administration form and to this form, and starts a timer that clears
	''' systemlockwait on its first tick.
	''' </summary>
	Private Sub handlesystemfreelock()
		If Me.administrationformopen Then
			If Not administrationform.formlocked Then
				closewindows(False)
				' PostMessageA queues the messages rather than sending them, so they are handled
				' after this method returns.
				PostMessageA(administrationform.Handle, 16UI, IntPtr.Zero, IntPtr.Zero)
				PostMessageA(Me.Handle, 32770UI, IntPtr.Zero, IntPtr.Zero)
				systemlockwait = True
				systemlocktimer.Enabled = True
			End If
		End If
	End Sub

	''' <summary>
	''' Computes the effective permission string, PTZ priority and record limit into the "2" fields
	''' of ats.admin, from either a group or the user row.
	''' </summary>
	Private Sub refreshbasicpermissions()
		Dim userrow() As solrenoron.cAdministratorDataSet.USERSRow
		Dim groupid As Integer
		Dim usergrouprow() As solrenoron.cAdministratorDataSet.USERGROUPRow


		userrow = DirectCast(ats.administratordataset.USERS.Select("id=" & cConvert.ToString(ats.admin.userid) & " AND internalid=" & cConvert.ToString(ats.admin.userinternalid)), solrenoron.cAdministratorDataSet.USERSRow())
		' Unknown user: all permissions are denied with a zero string as long as the literal (27
		' characters), PTZ priority is 1 and the record limit is 0.
		If UBound(userrow) = -1 Then
			ats.admin.permission2 = StrDup("111111011100111110011110000".Length, "0")
			ats.admin.ptzpriority2 = 1
			ats.admin.recordlimit2 = 0
		Else
			' A user with dynamic groups takes the group chosen by handleuserdynamicgroup;
			' otherwise the static group id from the user row is used.
			If userrow(0).dynamicgroupids <> "EMPTY" Then
				groupid = ats.admin.dynamicgroupid
			Else
				groupid = userrow(0).groupid
			End If
			' Group id 0 means no group, so the user's own rights apply; e.g. groupid 5 reads
			' group 5's row instead.
			If groupid = 0 Then
				ats.admin.permission2 = userrow(0).rights
				ats.admin.ptzpriority2 = userrow(0).mptzpriority
				ats.admin.recordlimit2 = userrow(0).recordlimit
			Else
				usergrouprow = DirectCast(ats.administratordataset.USERGROUP.Select("id=" & cConvert.ToString(groupid)), solrenoron.cAdministratorDataSet.USERGROUPRow())
				' If the group row is missing, the previous permission values are left as they
				' were.
				If UBound(usergrouprow) > -1 Then
					ats.admin.permission2 = usergrouprow(0).rights
					ats.admin.ptzpriority2 = usergrouprow(0).mptzpriority
					ats.admin.recordlimit2 = usergrouprow(0).recordlimit
				End If
			End If
		End If
	End Sub

	Private Sub handleuserdynamicgroup(ByVal groupid As Integer, ByVal userid As Integer, ByVal userinternalid As Integer)
		' Messages for other users are ignored; the dynamic group id must be stored before
		' refreshbasicpermissions, which reads it.
		If ats.admin.userid <> userid Or ats.admin.userinternalid <> userinternalid Then Return
		ats.admin.dynamicgroupid = groupid
		refreshbasicpermissions()
		ats.autoptzlocks.RevalidateAll()
		refreshviewers()
		refreshdevices(-1)
		createsharedlivesubmenu()
	End Sub

	''' <summary>
	''' One-shot: the first tick disables the timer and ends the wait started by
	''' handlesystemfreelock.
	''' </summary>
	Private Sub systemlocktimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles systemlocktimer.Tick
		Me.systemlocktimer.Enabled = False
		Me.systemlockwait = False
	End Sub

	Private Sub mapform_PinMap(ByVal pin As Boolean) Handles mapform.PinMap
		Dim liveform As talriro.fLiveView


		' Pinning only sets the flag here; the actual pinning is done in mappinhandler.
		If pin Then
			ats.mappinflag = True
			Return
		End If
		' The owning live view is looked up through the parent before the parent is cleared,
		' because once Parent is Nothing the map can no longer reach it.
		liveform = DirectCast(mapform.Parent.FindForm(), talriro.fLiveView)
		mapform.Hide()
		liveform.UnpinMap()
		mapform.Parent = Nothing
		mapform.TopLevel = True
		mapform.UpdateBorderStyle(telmevia.fSkin.FormStyle.SIZEABLE)
		mapform.UpdatePin(False)
		' Size and location are computed after the form becomes top-level and sizeable again, so
		' the adaptive placement applies to the free-floating window.
		mapform.Size = placeformgetsize(mapform, PlaceModeEnum.ADAPTIVE)
		mapform.Location = placeformgetlocation(mapform, PlaceModeEnum.ADAPTIVE)
		liveform.Activate()
		mapform.Show()
		' Restores the user's always-on-top choice, which mappinhandler cleared while the map was
		' embedded.
		If ats.atslocal.maptop = 1 Then mapform.TopMost = True
	End Sub

	Private Sub mappinhandler(ByVal liveform As talriro.fLiveView, ByVal index As Integer) Handles liveform1.MapPin, liveform2.MapPin, liveform3.MapPin, liveform4.MapPin
		' Requests for a slot index above the live view's highest index are ignored.
		If liveform.GetMaxIndex() < index Then Return
		If Not Me.mapformopen Then
			Me.mapform = New ralberel.fMap()
			Me.mapformopen = True
		Else
			' An existing map is restored to normal state and hidden before it is re-parented; a
			' new map is created only when none is open.
			If Me.mapform.WindowState <> FormWindowState.Normal Then Me.mapform.WindowState = FormWindowState.Normal
			Me.mapform.Hide()
		End If
		If Me.mapform.TopMost Then Me.mapform.TopMost = False
		' The map becomes a borderless child form so that PinMap can embed it in the live view
		' slot.
		Me.mapform.TopLevel = False
		Me.mapform.UpdateBorderStyle(telmevia.fSkin.FormStyle.NONE)
		Me.mapform.UpdatePin(True)
		liveform.PinMap(Me.mapform, index)
	End Sub

	Private Sub addsystemversion()
		Dim i As Integer
		Dim caption As String
		Dim version As String


		version = ats.admin.systemversion
		If ats.admin.build > 0 Then version = version & "." & cConvert.ToString(ats.admin.build)
		caption = Me.Label1.Text
		i = caption.IndexOf("/"c)
		' Remove(i - 1) also drops the space before the slash.
		If i > -1 Then caption = caption.Remove(i - 1)
		caption = caption & " / " & version
		Me.Label1.Text = caption
	End Sub

	Private Sub fObserver_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
		attachjoystick()
		' The player form is activated only in autoplay mode and only if it is already open.
		If Me.autoplay Then If Me.playerformopen Then Me.playerform.Activate()
	End Sub

	Private Sub handledeviceupdateaddress(ByVal servercontext As Short, ByVal deviceid As Short, ByVal address As String, ByVal username As String, ByVal password As String)
		Dim devicerow() As solrenoron.cServerDataSet.DEVICESRow


		devicerow = DirectCast(ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid)), solrenoron.cServerDataSet.DEVICESRow())
		' Unknown device ids are ignored.
		If UBound(devicerow) = -1 Then Return
		devicerow(0).address = address
		' A Nothing username means only the address changed, so the stored username and password
		' are kept.
		If Not username Is Nothing Then
			devicerow(0).username = username
			devicerow(0).password = password
		End If
		devicerow(0).AcceptChanges()
		refreshdevices(servercontext)
	End Sub

	Private Sub handledeviceupdateaddressresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)
		If Me.administrationformopen Then administrationform.DeviceCallback(servercontext, "UPDATE", cConvert.ToString(deviceid), result)
	End Sub

	''' <summary>
	''' Fills null columns in a freshly loaded administrator dataset with defaults, so later reads
	''' of these typed columns do not throw on DBNull; each fill is accepted so it does not count as
	''' a pending change.
	''' </summary>
	Private Sub makeadministratordatasetuptodate(ByVal dataset As solrenoron.cAdministratorDataSet)
		Dim elementrow() As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
		Dim sharedviewrow() As solrenoron.cAdministratorDataSet.SHAREDVIEWSRow
		Dim usergrouprow() As solrenoron.cAdministratorDataSet.USERGROUPRow
		Dim userrow() As solrenoron.cAdministratorDataSet.USERSRow


		elementrow = DirectCast(dataset.OBJECTELEMENTS.Select(), solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow())
		For i As Integer = 0 To UBound(elementrow)
			If elementrow(i).IsuseridNull() Then
				' A missing userid defaults to the element's own id.
				elementrow(i).userid = elementrow(i).elementid
				elementrow(i).AcceptChanges()
			End If
			If elementrow(i).IsextendedhandlingNull() Then
				elementrow(i).extendedhandling = 0
				elementrow(i).AcceptChanges()
			End If
		Next
		userrow = DirectCast(dataset.USERS.Select(), solrenoron.cAdministratorDataSet.USERSRow())
		For i As Integer = 0 To UBound(userrow)
			If userrow(i).IsrecordlimitNull() Then
				userrow(i).recordlimit = 0
				userrow(i).AcceptChanges()
			End If
		Next
		usergrouprow = DirectCast(dataset.USERGROUP.Select(), solrenoron.cAdministratorDataSet.USERGROUPRow())
		For i As Integer = 0 To UBound(usergrouprow)
			If usergrouprow(i).IsrecordlimitNull() Then
				usergrouprow(i).recordlimit = 0
				usergrouprow(i).AcceptChanges()
			End If
		Next
		sharedviewrow = DirectCast(dataset.SHAREDVIEWS.Select(), solrenoron.cAdministratorDataSet.SHAREDVIEWSRow())
		For i As Integer = 0 To UBound(sharedviewrow)
			If sharedviewrow(i).IsdynamicNull() Then
				sharedviewrow(i).dynamic = 0
				sharedviewrow(i).AcceptChanges()
			End If
		Next
	End Sub

	''' <summary>
	''' Does the same for the server dataset: every null column listed here is set to 0, except
	''' prealarmrate, which defaults to 1.
	''' </summary>
	Private Sub makeserverdatasetuptodate(ByVal dataset As solrenoron.cServerDataSet)
		Dim mediastorerow() As solrenoron.cServerDataSet.MEDIASTORESRow
		Dim devicerow() As solrenoron.cServerDataSet.DEVICESRow
		Dim tourrow() As solrenoron.cServerDataSet.TOURSRow
		Dim rulerow() As solrenoron.cServerDataSet.RECORDINGRULESRow
		Dim restrictionrow() As solrenoron.cServerDataSet.RESTRICTIONSRow
		Dim streamrow() As solrenoron.cServerDataSet.STREAMSRow
		Dim eventsourcerow() As solrenoron.cServerDataSet.EVENTSOURCESRow
		Dim timesourcerow() As solrenoron.cServerDataSet.TIMESOURCERow


		mediastorerow = DirectCast(dataset.MEDIASTORES.Select(), solrenoron.cServerDataSet.MEDIASTORESRow())
		For i As Integer = 0 To UBound(mediastorerow)
			If mediastorerow(i).IsencryptNull() Then
				mediastorerow(i).encrypt = 0
				mediastorerow(i).AcceptChanges()
			End If
		Next
		devicerow = DirectCast(dataset.DEVICES.Select(), solrenoron.cServerDataSet.DEVICESRow())
		For i As Integer = 0 To UBound(devicerow)
			If devicerow(i).IsencryptNull() Then
				devicerow(i).encrypt = 0
				devicerow(i).AcceptChanges()
			End If
			If devicerow(i).IstimesyncNull() Then
				devicerow(i).timesync = 0
				devicerow(i).AcceptChanges()
			End If
		Next
		tourrow = DirectCast(dataset.TOURS.Select(), solrenoron.cServerDataSet.TOURSRow())
		For i As Integer = 0 To UBound(tourrow)
			If tourrow(i).IsrandomNull() Then
				tourrow(i).random = 0
				tourrow(i).AcceptChanges()
			End If
		Next
		rulerow = DirectCast(dataset.RECORDINGRULES.Select(), solrenoron.cServerDataSet.RECORDINGRULESRow())
		For i As Integer = 0 To UBound(rulerow)
			If rulerow(i).IsprealarmrateNull() Then
				rulerow(i).prealarmrate = 1
				rulerow(i).AcceptChanges()
			End If
		Next
		streamrow = DirectCast(dataset.STREAMS.Select(), solrenoron.cServerDataSet.STREAMSRow())
		For i As Integer = 0 To UBound(streamrow)
			If streamrow(i).IsbufferNull() Then
				streamrow(i).buffer = 0
				streamrow(i).AcceptChanges()
			End If
		Next
		restrictionrow = DirectCast(dataset.RESTRICTIONS.Select(), solrenoron.cServerDataSet.RESTRICTIONSRow())
		For i As Integer = 0 To UBound(restrictionrow)
			If restrictionrow(i).IsrecordlimitNull() Then
				restrictionrow(i).recordlimit = 0
				restrictionrow(i).AcceptChanges()
			End If
		Next
		eventsourcerow = DirectCast(dataset.EVENTSOURCES.Select(), solrenoron.cServerDataSet.EVENTSOURCESRow())
		For i As Integer = 0 To UBound(eventsourcerow)
			If eventsourcerow(i).IsextendedhandlingNull Then
				eventsourcerow(i).extendedhandling = 0
				eventsourcerow(i).AcceptChanges()
			End If
		Next
		timesourcerow = DirectCast(dataset.TIMESOURCE.Select(), solrenoron.cServerDataSet.TIMESOURCERow())
		For i As Integer = 0 To UBound(timesourcerow)
			If timesourcerow(i).IsextendedhandlingNull Then
				timesourcerow(i).extendedhandling = 0
				timesourcerow(i).AcceptChanges()
			End If
		Next
	End Sub

	Private Sub handlecustombuttondimension(ByVal rows As Integer)
		Dim systemrow() As solrenoron.cAdministratorDataSet.SYSTEM2Row


		' The row count is stored only if the CUSTOMBUTTONROWS variable already exists; both open
		' forms are notified either way.
		systemrow = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='CUSTOMBUTTONROWS'"), solrenoron.cAdministratorDataSet.SYSTEM2Row())
		If UBound(systemrow) > -1 Then
			systemrow(0).value = cConvert.ToString(rows)
			systemrow(0).AcceptChanges()
		End If

		If Me.administrationformopen Then administrationform.CustomButtonCallback("DIMENSION", rows, "")
		If Me.buttonsformopen Then buttonsform.DimensionCallback(rows)
	End Sub

	Private Sub handlecustombuttondimensionresult(ByVal result As String)
		If Me.administrationformopen Then administrationform.CustomButtonCallback("DIMENSIONRESULT", 0, result)
	End Sub

	Private Sub handlecustombuttonsetup(ByVal id As Integer, ByVal action As String, ByVal description As String, ByVal username As String, ByVal password As String)
		Dim custombuttonrow() As solrenoron.cAdministratorDataSet.CUSTOMBUTTONRow
		Dim maxrow As solrenoron.cAdministratorDataSet.CUSTOMBUTTONRow


		custombuttonrow = DirectCast(ats.administratordataset.CUSTOMBUTTON.Select("id=" & cConvert.ToString(id)), solrenoron.cAdministratorDataSet.CUSTOMBUTTONRow())
		' An id not yet in the table adds a new button row; an existing id has its action,
		' description and credentials overwritten.
		If UBound(custombuttonrow) = -1 Then
			maxrow = ats.administratordataset.CUSTOMBUTTON.NewCUSTOMBUTTONRow()
			maxrow.id = id
			maxrow.httpaction = action
			maxrow.description = description
			maxrow.username = username
			maxrow.password = password
			ats.administratordataset.CUSTOMBUTTON.AddCUSTOMBUTTONRow(maxrow)
		Else
			custombuttonrow(0).httpaction = action
			custombuttonrow(0).description = description
			custombuttonrow(0).username = username
			custombuttonrow(0).password = password
			custombuttonrow(0).AcceptChanges()
		End If

		If Me.buttonsformopen Then buttonsform.SetupCallback()
	End Sub

	Private Sub handlecustombuttonsetupresult(ByVal id As Integer, ByVal result As String)
		If Me.administrationformopen Then administrationform.CustomButtonCallback("SETUPRESULT", id, result)
	End Sub

	Private Sub liveform1_OpenCustomButtons() Handles liveform1.OpenCustomButtons
		Dim rows As Integer


		' A row count of 0 (no CUSTOMBUTTONROWS variable or value 0) means no buttons are set up,
		' so the form is not opened.
		rows = getcustombuttonrows()
		If Not Me.buttonsformopen Then
			If rows = 0 Then
				MsgBox2(Me, GetText(Name, 63), MsgBoxStyle.Exclamation, "NORTEVIO Security")
				Return
			End If
			' The permission check runs only when the form is being opened, not when an already
			' open form is brought forward.
			If Not GetCommonPermission(ats.CommonPermissions.CustomButton) Then
				MsgBox2(Me, noaccesstext, MsgBoxStyle.Exclamation, "NORTEVIO Security")
				Return
			End If
			placeform("buttonsform", PlaceModeEnum.CENTER)
			' A newly placed form receives its dimensions before the button setup so that the
			' setup fills a grid of the right size.
			buttonsform.DimensionCallback(rows)
			buttonsform.SetupCallback()
		End If

		buttonsform.Activate()
	End Sub

	Private Sub buttonsform_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles buttonsform.FormClosed
		buttonsformopen = False
	End Sub

	Private Function getcustombuttonrows() As Integer
		Dim systemrow() As solrenoron.cAdministratorDataSet.SYSTEM2Row


		systemrow = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='CUSTOMBUTTONROWS'"), solrenoron.cAdministratorDataSet.SYSTEM2Row())
		' A missing variable yields 0, which makes liveform1_OpenCustomButtons refuse to open the
		' buttons form.
		If UBound(systemrow) = -1 Then
			Return 0
		Else
			Return cConvert.ToInteger(systemrow(0).value)
		End If
	End Function

	Private Sub handlepolicyuserupdate(ByVal param1 As Integer, ByVal param2 As Integer, ByVal param3 As Integer)
		Dim systemrow() As solrenoron.cAdministratorDataSet.SYSTEM2Row


		' Each of the three policy values is written only if its variable row exists; missing ones
		' are skipped without error.
		systemrow = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='USERPOLICYPARAM1'"), solrenoron.cAdministratorDataSet.SYSTEM2Row())
		If UBound(systemrow) > -1 Then systemrow(0).value = cConvert.ToString(param1)
		systemrow = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='USERPOLICYPARAM2'"), solrenoron.cAdministratorDataSet.SYSTEM2Row())
		If UBound(systemrow) > -1 Then systemrow(0).value = cConvert.ToString(param2)
		systemrow = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='USERPOLICYPARAM3'"), solrenoron.cAdministratorDataSet.SYSTEM2Row())
		If UBound(systemrow) > -1 Then systemrow(0).value = cConvert.ToString(param3)
	End Sub

	Private Sub handlepolicyuserupdateresult(ByVal result As String)
		If Me.administrationformopen Then administrationform.PolicyCallback("USER", "UPDATE", result)
	End Sub

	Private Sub handlebookmarkcreateresult(ByVal servercontext As Short, ByVal context As Integer, ByVal result As String)
		Dim liveform As talriro.fLiveView = Nothing

		' context picks live view 1 to 4; any other value, or a closed view, leaves liveform as
		' Nothing and the result is dropped.
		Select Case context
			Case 1
				If Me.liveformopen1 Then liveform = Me.liveform1
			Case 2
				If Me.liveformopen2 Then liveform = Me.liveform2
			Case 3
				If Me.liveformopen3 Then liveform = Me.liveform3
			Case 4
				If Me.liveformopen4 Then liveform = Me.liveform4
		End Select
		If Not liveform Is Nothing Then liveform.BookmarkCallback("CREATE", result)
	End Sub

	Private Sub handlebookmarkdeleteresult(ByVal servercontext As Short, ByVal result As String)
		If Me.replayformopen Then replayform.BookmarkCallback("DELETE", result)
	End Sub

	Private Sub replayform_ReplayDevice(ByVal servercontext As Short, ByVal deviceid As Short, ByVal timestamp As Long) Handles replayform.ReplayDevice
		Dim liveform As talriro.fLiveView


		' The replay opens in the window returned by gethotspotwindow; a device replay and an
		' event replay use different OpenReplay overloads.
		liveform = gethotspotwindow()
		liveform.OpenReplay(servercontext, deviceid, timestamp)
	End Sub

	Private Sub replayform_ReplayEvent(ByVal eventsourceid As Integer, ByVal timestamp As Long) Handles replayform.ReplayEvent
		Dim liveform As talriro.fLiveView


		liveform = gethotspotwindow()
		liveform.OpenReplay(eventsourceid, timestamp)
	End Sub

	Private Function getwindowsusername() As String
		Return Environment.UserName
	End Function

	Private Sub videowalltimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles videowalltimer.Tick
		Dim params(3) As String


		' One-shot: the timer is disabled before the version check, so it never fires again even
		' when no command is sent.
		Me.videowalltimer.Enabled = False
		' Servers below version 4.1.0 get no videowall command; e.g. "4.0.9" compares below and
		' returns here.
		If cVersion.FromString(ats.admin.systemversion).CompareTo(New cVersion(4, 1, 0)) < 0 Then Return
		params(0) = "videowall"
		params(1) = "media"
		params(2) = "init"
		' The fourth parameter carries the current user id.
		params(3) = CStr(ats.admin.userid)
		ats.commander.SendCommand(params, 0, False, 0, False)
	End Sub

	Private Sub handleuserlogoff(ByVal userid As Integer, ByVal userinternalid As Integer)
		' Windows are closed only when the logoff targets this session's user, matching both ids.
		If ats.admin.userid <> userid Or ats.admin.userinternalid <> userinternalid Then Return
		closeallwindows()
	End Sub

	Private Sub handleuserlogstats(ByVal logdata As String)
		Dim logs() As String


		logs = mStrings.ASplit(0, logdata)
		' The statistics are replaced entirely, not merged; each split entry becomes an integer
		' key with no value.
		ats.logstats.Clear()
		For i As Integer = 0 To UBound(logs)
			ats.logstats.Add(cConvert.ToInteger(logs(i)), Nothing)
		Next
		If Me.administrationformopen Then administrationform.RefreshLogStats()
	End Sub

	Private Function getusercode(ByVal username As String, ByVal controlcode As String) As String
		Dim data As String
		Dim hash() As Byte
		Dim md5 As MD5CryptoServiceProvider
		Dim result As String


		md5 = New MD5CryptoServiceProvider()
		' The username is upper-cased with the invariant culture, so "admin" and "Admin" give the
		' same code; the control code and a fixed string follow it.
		data = username.ToUpperInvariant() & controlcode & "USERCODE_SECRET_PLACEHOLDER"
		hash = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(data))
		md5.Clear()
		' The 16-byte MD5 hash is returned as a 24-character Base64 string.
		result = Convert.ToBase64String(hash)
		Return result
	End Function

	Private Sub setupform_UpdateUserCode(ByVal username As String) Handles setupform.UpdateUserCode
		updateusercode(username)
	End Sub

	Private Sub updateusercode(ByVal username As String)
		Dim usercode As String


		usercode = getusercode(username, ats.admin.controlcode)
		' The code is saved in the local settings store and mirrored in ats.atslocal; quotes are
		' doubled even though Base64 output never contains them.
		ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & usercode.Replace("'", "''") & "' WHERE variable='USERCODE'")
		ats.atslocal.usercode = usercode
	End Sub

End Class
