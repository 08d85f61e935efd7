' Handles the dataset replies the form receives from the administrator connection and from each
' server connection. handledatasetgetadministrator first saves the administrator XML in chunks to
' the local store, then branches on ats.admin.firstconnected. The first-reply handler sets that
' flag, so later replies take the lighter reload path. The first-reply path builds a server entry
' for each server where the user has a profile, opens and connects a commander per server, then
' applies user, videowall and language settings and builds the menus. Server dataset requests go
' out through getserverdataset; their replies are parsed in handledatasetgetserver and reported
' through serverconnectedhandler2, while device and storage replies are forwarded to the
' administration form or added to a server's dataset.
Imports ixleza
Imports ixleza.ats
Imports solrenoron
Imports solrenor
Imports solrenoron.cServerDataSet
Imports solrenoron.cAdministratorDataSet

Partial Public Class fObserver
	Inherits telmevia.fSkin

#Region "'Message handlers'"

	''' <summary>
	''' Runs for the first administrator reply of a session. An empty XML string skips the clear and
	''' reload, so the dataset keeps whatever rows it already holds.
	''' </summary>
	Private Sub handlefirstdatasetgetadministrator(ByVal administratorxml As String)
		Dim ipaddress As String
		Dim port As Integer

		Dim serveridlist As New List(Of Short)
		Dim servercontext As Short
		Dim userserverid As Short
		Dim administratoruserprofilerows() As cAdministratorDataSet.USERPROFILESRow
		Dim administratoruserrows() As cAdministratorDataSet.USERSRow

		If administratorxml <> "" Then
			' Every table is cleared before ReadXml because ReadXml adds to existing rows, which
			' would mix the old load with the new one.
			For Each currenttable As DataTable In ats.administratordataset.Tables
				currenttable.Clear()
			Next

			Dim stream As New IO.StringReader(administratorxml)
			ats.administratordataset.ReadXml(stream)
			stream.Close()
		End If

		makeadministratordatasetuptodate(ats.administratordataset)
		' The session id comes from the SYSTEM2 table just loaded. It is stored with
		' Interlocked.Exchange, and getserverdataset reads it with Interlocked.Read, so each side
		' sees a whole 64-bit value.
		System.Threading.Interlocked.Exchange(ats.admin.sessionid, getsessionid)

		'find all servers to which we have valid right
		For administratorserverindex As Integer = 0 To ats.administratordataset.SERVERS.Rows.Count - 1
			' Server ids are one-based, while the servers and commanders arrays are indexed by id
			' minus one; server id 3 lands in slot 2.
			userserverid = ats.administratordataset.SERVERS.Item(administratorserverindex).id
			' A server is kept only if USERPROFILES has a row for both this server id and the
			' logged-in user id. The first matching row supplies the server's profile.
			administratoruserprofilerows = DirectCast(ats.administratordataset.USERPROFILES.Select("serverid=" + cConvert.ToString(userserverid) + " AND userid=" + cConvert.ToString(ats.admin.userid)), cAdministratorDataSet.USERPROFILESRow())

			If UBound(administratoruserprofilerows) > -1 Then

				'configure the server
				ats.servers(userserverid - 1) = New cServer
				ats.servers(userserverid - 1).id = userserverid
				ats.servers(userserverid - 1).name = ats.administratordataset.SERVERS.Item(administratorserverindex).name
				ats.servers(userserverid - 1).lanaddress = ats.administratordataset.SERVERS.Item(administratorserverindex).lanaddress
				ats.servers(userserverid - 1).profile = administratoruserprofilerows(0).profile

				ipaddress = UpdateWAN(ats.administratordataset.SERVERS.Item(administratorserverindex).wanaddress)
				port = cCommon.GetNetworkPort(ipaddress, ats.servers(userserverid - 1).wanaddress2)
				' A port of 0 from GetNetworkPort falls back to the system-wide server port; any
				' other value is used as the WAN port.
				If port = 0 Then
					ats.servers(userserverid - 1).wanport = ats.atssystem.serverport
				Else
					ats.servers(userserverid - 1).wanport = port
				End If

				'add server to the list of valid servers
				serveridlist.Add(userserverid)
			End If
		Next

		' ats.serverids is replaced only when at least one server qualified. With none, the array
		' keeps what it held before.
		If serveridlist.Count > 0 Then
			ReDim ats.serverids(serveridlist.Count - 1)
			For listcounter As Integer = 0 To serveridlist.Count - 1
				ats.serverids(listcounter) = serveridlist(listcounter)
			Next
		End If

		demotimer.Interval = DEMOINTERVAL
		demotimer.Enabled = True

		If UBound(ats.serverids) <> -1 Then

			' Sorting makes the servers connect in ascending id order.
			Array.Sort(ats.serverids)

			'connect to all servers
			For serveridindex As Integer = 0 To UBound(ats.serverids)
				' Converts the one-based id back to the zero-based context used by the commanders
				' and servers arrays.
				servercontext = ats.serverids(serveridindex) - 1

				openservercommander(servercontext)

				' LOCAL and DEFAULT connect to the LAN address on the system server port, and
				' REMOTE connects to wanaddress2 on the WAN port resolved above. Any other profile
				' opens a commander but never connects it.
				Select Case ats.servers(servercontext).profile
					Case "LOCAL", "DEFAULT"
						ats.commanders(servercontext).SetConnectionParams(3, ats.connectiondeskey, ats.connectiondesiv, ats.connectionaeskey, ats.connectionaesiv)
						ats.commanders(servercontext).Connect(ats.servers(servercontext).lanaddress, ats.atssystem.serverport, "")

					Case "REMOTE"
						ats.commanders(servercontext).SetConnectionParams(3, ats.connectiondeskey, ats.connectiondesiv, ats.connectionaeskey, ats.connectionaesiv)
						ats.commanders(servercontext).Connect(ats.servers(servercontext).wanaddress2, ats.servers(servercontext).wanport, "")
				End Select
			Next serveridindex
		End If

		'general actions after get administrator dataset
		administratoruserrows = DirectCast(ats.administratordataset.USERS.Select("id=" + cConvert.ToString(ats.admin.userid) + " AND internalid=" + cConvert.ToString(ats.admin.userinternalid)), cAdministratorDataSet.USERSRow())

		' videowall is reset to 0 before the lookup, so a user with no USERS row matching both id
		' and internalid is treated as non-videowall. Setting firstconnected routes every later
		' reply to handlenextdatasetgetadministrator.
		ats.admin.videowall = 0
		ats.admin.firstconnected = True
		If UBound(administratoruserrows) > -1 Then
			ats.admin.videowall = administratoruserrows(0).videowall
			ats.admin.username = administratoruserrows(0).username
		End If
		refreshbasicpermissions()

		' Videowall users get local autostart and autologin set up, and the form is kept above
		' other windows.
		If ats.admin.videowall = 1 Then
			autoupdatelocalconfiguration()
			Me.TopMost = True
		End If

		Dim administratorsystem2rows() As cAdministratorDataSet.SYSTEM2Row
		administratorsystem2rows = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='USERPOLICYPARAM3'"), cAdministratorDataSet.SYSTEM2Row())
		If UBound(administratorsystem2rows) > -1 Then
			' The language is switched only when USERPOLICYPARAM3 is "1" and languageid lies
			' between 1 and languagecount. languageid is one-based, so languageid 2 gives
			' languageused 1 and "czech". An index above 4 changes languageused but leaves the old
			' code string in place.
			If administratorsystem2rows(0).value = "1" And ats.admin.languageid > 0 AndAlso ats.admin.languageid <= ats.atslocal.languagecount Then
				ats.atslocal.languageused = ats.admin.languageid - 1
				Select Case ats.atslocal.languageused
					Case 0 : ats.atslocal.languagecodeused = "english"
					Case 1 : ats.atslocal.languagecodeused = "czech"
					Case 2 : ats.atslocal.languagecodeused = "german"
					Case 3 : ats.atslocal.languagecodeused = "turkish"
					Case 4 : ats.atslocal.languagecodeused = "slovak"
				End Select
			End If
		End If

		' Menus are built last so they reflect the permissions and language set above.
		createmenus()
		workspacetimer.Enabled = True
	End Sub

	''' <summary>
	''' Returns the SESSIONID value from SYSTEM2 converted to Long, or 0 when that row is absent.
	''' </summary>
	Private Function getsessionid() As Long
		Dim administratorsystem2rows() As cAdministratorDataSet.SYSTEM2Row

		administratorsystem2rows = DirectCast(ats.administratordataset.SYSTEM2.Select("variable='SESSIONID'"), cAdministratorDataSet.SYSTEM2Row())
		If UBound(administratorsystem2rows) > -1 Then
			Return cConvert.ToLong(administratorsystem2rows(0).value)
		Else
			Return 0
		End If
	End Function

	''' <summary>
	''' Later replies always clear and reload, with no empty-string check. Permissions are
	''' reapplied, and videowall users get the videowall timer instead of repeating local
	''' configuration. A logged action then reports the update.
	''' </summary>
	Private Sub handlenextdatasetgetadministrator(ByVal administratorxml As String)
		Dim message As String

		For Each currenttable As DataTable In ats.administratordataset.Tables
			currenttable.Clear()
		Next

		Dim stream As New IO.StringReader(administratorxml)
		ats.administratordataset.ReadXml(stream)
		stream.Close()

		makeadministratordatasetuptodate(ats.administratordataset)

		'general actions after get administrator dataset
		refreshbasicpermissions()
		If ats.admin.videowall = 1 Then
			videowalltimer.Enabled = True
		End If

		message = ats.GetText("common", 38)
		handleaction(message, ats.GetText(Me.Name, 52), Now, 1, "", "")
	End Sub

	''' <summary>
	''' UTF-8 then Base64 turns the XML into plain ASCII, so one character is one byte when
	''' writeadmindata cuts it into chunks. unpreparexmlforsave reverses it.
	''' </summary>
	Private Function preparexmlforsave(ByVal data As String) As String
		Dim encodedbytes() As Byte = System.Text.Encoding.UTF8.GetBytes(data)
		Dim encodedstring As String = Convert.ToBase64String(encodedbytes)
		Return encodedstring
	End Function

	''' <summary>
	''' Convert.FromBase64String throws a FormatException when the text is not valid Base64.
	''' </summary>
	Private Function unpreparexmlforsave(ByVal data As String) As String
		Dim decodedbytes() As Byte = Convert.FromBase64String(data)
		Dim decodedstring As String = System.Text.Encoding.UTF8.GetString(decodedbytes)
		Return decodedstring
	End Function

	''' <summary>
	''' The XML is written to the local store before either handler runs. Which handler runs depends
	''' on firstconnected, which only the first handler sets.
	''' </summary>
	Private Sub handledatasetgetadministrator(ByVal administratorxml As String)
		writeadmindata(administratorxml)

		If Not ats.admin.firstconnected Then
			handlefirstdatasetgetadministrator(administratorxml)
		Else
			handlenextdatasetgetadministrator(administratorxml)
		End If
	End Sub

	''' <summary>
	''' Marks every stored chunk as unused without deleting any row.
	''' </summary>
	Private Sub resetadmindata()
		ats.observerdata.RunOnce("UPDATE ADMINDATA SET used=0")
	End Sub

	''' <summary>
	''' Cuts the encoded XML into chunks of up to 2048 characters stored in ADMINDATA rows numbered
	''' from 1, each marked used=1. For example, 5000 characters give chunks of 2048, 2048 and 904
	''' in rows 1, 2 and 3. Rows past the last chunk are left as they were.
	''' </summary>
	Private Sub writeadmindata(ByVal administratorxml As String)
		Dim index As Integer
		Dim data As String
		Dim textlength As Integer
		Dim processedtextlength As Integer
		Dim packetlength As Integer
		Dim packet As String
		Dim query As String

		data = preparexmlforsave(administratorxml)
		textlength = data.Length
		' EnsureAtomicStart and EnsureAtomicStop bracket all chunk and parameter writes as one
		' group.
		ats.observerdata.EnsureAtomicStart()
		' The loop body runs at least once. With empty data, row 1 gets an empty chunk and the
		' loop ends because 0 equals the length.
		Do
			index = index + 1
			packetlength = textlength - processedtextlength
			If packetlength > 2048 Then
				packetlength = 2048
			End If
			packet = data.Substring(processedtextlength, packetlength)
			' Probing for the id decides between UPDATE for an existing row and INSERT for a
			' missing one.
			ats.observerset = ats.observerdata.RunResult("SELECT id FROM ADMINDATA WHERE id=" + cConvert.ToString(index))
			If Not ats.observerset.Read() Then
				'add data chunk to obserberdata database 
				query = "INSERT INTO ADMINDATA(id,version,used,data) VALUES(" + cConvert.ToString(index) + ",'" + Replace(ats.admin.systemversion, "'", "''") + "',1,'" + packet.Replace("'", "''") + "')"
			Else
				'update record in observerdata database
				query = "UPDATE ADMINDATA SET version='" + Replace(ats.admin.systemversion, "'", "''") + "',used=1,data='" + packet.Replace("'", "''") + "' WHERE id=" + cConvert.ToString(index)
			End If
			ats.observerdata.RunOnce(query)
			'update administrator data
			processedtextlength = processedtextlength + packetlength

		Loop While processedtextlength <> textlength

		'update administrator parameters
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + Replace(ats.admin.edition, "'", "''") + "' WHERE variable='EDITION'")
		' These ADMINSYSTEM statements, like the EDITION one above, only update rows. A variable
		' that has no row in ADMINSYSTEM is not created.
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + Replace(ats.admin.versiontype, "'", "''") + "' WHERE variable='VERSIONTYPE'")
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + cConvert.ToString(ats.admin.httpport) + "' WHERE variable='HTTPPORT'")
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + Replace(ats.admin.licensekey, "'", "''") + "' WHERE variable='LICENSEKEY'")
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + Replace(ats.admin.controlcode, "'", "''") + "' WHERE variable='CONTROLCODE'")
		ats.observerdata.RunOnce("UPDATE ADMINSYSTEM SET value='" + cConvert.ToString(ats.admin.build) + "' WHERE variable='BUILD'")

		ats.observerdata.EnsureAtomicStop()
	End Sub

	''' <summary>
	''' autoupdates autostart value in registry, general configuration and administrator runtime
	''' </summary>
	''' <remarks></remarks>
	Private Sub autoupdatelocalconfiguration()
		Dim hostkey As Microsoft.Win32.RegistryKey = Nothing
		Dim err As Exception
		Dim failed As Boolean
		Dim appname As String
		Dim value As String

		' The Run entry is written only while autostart is 0. The flag becomes 1 only after
		' SetValue succeeds, so any caught failure leaves it 0 and a later call tries again. The
		' executable path is quoted so a path with spaces stays a single command.
		If ats.atslocal.autostart = 0 Then
			'start windows, setup autostart
			appname = "NORTEVIO Observer " + ats.atssystem.version

			Try
				hostkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
			Catch ex As Exception
				err = ex
				failed = True
			End Try
			If Not failed Then
				Try
					value = """" + ats.exepath + """"
					hostkey.SetValue(appname, value, Microsoft.Win32.RegistryValueKind.String)
					ats.atslocal.autostart = 1
				Catch ex As Exception
					err = ex
					failed = True
				End Try
			End If
			' The key is closed whether or not SetValue failed.
			If hostkey IsNot Nothing Then
				hostkey.Close()
			End If
		End If

		' The comparison ignores case. On a difference, the username is saved to the AUTOLOGIN row
		' and to the in-memory copy, then passed to updateusercode.
		If String.Compare(ats.admin.username, ats.atslocal.autologinuser, True) <> 0 Then
			ats.observerdata.RunOnce("UPDATE LOCAL SET value='" + ats.admin.username.Replace("'", "''") + "' WHERE variable='AUTOLOGIN'")
			ats.atslocal.autologinuser = ats.admin.username
			updateusercode(ats.admin.username)
		End If
	End Sub

	''' <summary>
	''' disables autologin
	''' </summary>
	''' <remarks></remarks>
	Private Sub disableautologin()
		'videowall disabled autologin
		ats.observerdata.RunOnce("UPDATE LOCAL SET value='__EMPTY__' WHERE variable='AUTOLOGIN'")
		' Keeps the in-memory value equal to the marker just written to the store.
		ats.atslocal.autologinuser = "__EMPTY__"
	End Sub


	''' <summary>
	''' Asks the main commander for the administrator dataset, then sets admindataflag once the send
	''' call returns.
	''' </summary>
	Private Sub getadministratordataset()
		Dim command As String()

		ReDim command(2)
		command(0) = "dataset"
		command(1) = "get"
		command(2) = "administrator"

		ats.commander.SendCommand(command, 0, False, 0, False)
		admindataflag = True
	End Sub

	''' <summary>
	''' Builds a seven-part command: the dataset version, the one-based server id (context 0 sends
	''' "1"), "1" or "0" for the offline-login flag, and the session id read atomically.
	''' </summary>
	Private Sub getserverdataset(ByVal servercontext As Short, ByVal version As String)
		Dim command As String()

		ReDim command(6)
		command(0) = "dataset"
		command(1) = "get"
		command(2) = "server"
		command(3) = version
		command(4) = cConvert.ToString(servercontext + 1)
		command(5) = IIf(ats.administratorofflinelogin2, "1", "0")
		command(6) = cConvert.ToString(System.Threading.Interlocked.Read(ats.admin.sessionid))

		ats.commanders(servercontext).SendCommand(command, 0, False, 0, False)
	End Sub

	''' <summary>
	''' On "ok" the XML is parsed into a new dataset. If the administration form is open and the
	''' devices differ from the current ones, the connection is closed and reported with -1 instead
	''' of swapping the data. Otherwise the dataset is replaced, brought up to date and reported
	''' with 0. Any other control value closes the connection and reports -1.
	''' </summary>
	Private Sub handledatasetgetserver(ByVal servercontext As Short, ByVal serverxml As String, ByVal control As String)
		Dim datasetserver As cServerDataSet
		Dim stream As IO.StringReader

		If control = "ok" Then
			datasetserver = New cServerDataSet
			stream = New IO.StringReader(serverxml)
			datasetserver.ReadXml(stream)
			stream.Close()

			If administrationformopen AndAlso Not comparedevicetables(ats.servers(servercontext).serverdataset.DEVICES, datasetserver.DEVICES) Then
				ats.commanders(servercontext).Close()
				serverconnectedhandler2(-1, servercontext)
			Else
				ats.servers(servercontext).serverdataset = datasetserver
				makeserverdatasetuptodate(ats.servers(servercontext).serverdataset)
				serverconnectedhandler2(0, servercontext)
			End If
		Else
			ats.commanders(servercontext).Close()
			serverconnectedhandler2(-1, servercontext)
		End If
	End Sub

	''' <summary>
	''' An empty current table counts as equal, so the first load is never treated as a change.
	''' Otherwise rows are paired by id order and compared on eight fields only, and other columns
	''' can differ freely; 3 rows against 4 returns False at once.
	''' </summary>
	Private Function comparedevicetables(ByVal table1 As cServerDataSet.DEVICESDataTable, ByVal table2 As cServerDataSet.DEVICESDataTable) As Boolean
		Dim devicerows1() As cServerDataSet.DEVICESRow
		Dim devicerows2() As cServerDataSet.DEVICESRow

		If table1.Count = 0 Then
			Return True
		End If

		' An empty filter with sort "id" returns all rows ordered by id, so rows at the same
		' position should describe the same device.
		devicerows1 = DirectCast(table1.Select("", "id"), cServerDataSet.DEVICESRow())
		devicerows2 = DirectCast(table2.Select("", "id"), cServerDataSet.DEVICESRow())

		' Equal upper bounds mean equal row counts.
		If UBound(devicerows1) <> UBound(devicerows2) Then
			Return False
		End If

		For rowscounter As Integer = 0 To UBound(devicerows1)
			If devicerows1(rowscounter).id <> devicerows2(rowscounter).id Then
				Return False
			End If

			If devicerows1(rowscounter).name <> devicerows2(rowscounter).name Then
				Return False
			End If

			If devicerows1(rowscounter).devicetypeid <> devicerows2(rowscounter).devicetypeid Then
				Return False
			End If

			If devicerows1(rowscounter).address <> devicerows2(rowscounter).address Then
				Return False
			End If

			If devicerows1(rowscounter).port <> devicerows2(rowscounter).port Then
				Return False
			End If

			If devicerows1(rowscounter).ptz <> devicerows2(rowscounter).ptz Then
				Return False
			End If

			If devicerows1(rowscounter).recordingruleid <> devicerows2(rowscounter).recordingruleid Then
				Return False
			End If

			If devicerows1(rowscounter).audiomode <> devicerows2(rowscounter).audiomode Then
				Return False
			End If
		Next rowscounter

		Return True
	End Function

	''' <summary>
	''' The drive data is passed on only while the administration form is open; otherwise it is
	''' dropped.
	''' </summary>
	Private Sub handlestoragegetdrives(ByVal servercontext As Short, ByVal drivesdata As String)
		If administrationformopen Then
			administrationform.StorageCallback(servercontext, drivesdata)
		End If
	End Sub

	''' <summary>
	''' servercontext is not passed on to the form, and the reply is dropped when the form is
	''' closed.
	''' </summary>
	Private Sub handledevicedetect(ByVal servercontext As Short, ByVal result As String, ByVal typeid As Integer, ByVal dynamicid As Long, ByVal dynamictypename As String)
		If administrationformopen Then
			administrationform.DetectCallback(result, typeid, dynamicid, dynamictypename)
		End If
	End Sub

	''' <summary>
	''' Creates one row each in DEVICES, STREAMS, MOTIONCONFIGURATION and DEVICERECORDINGRULE under
	''' the same deviceid, filled with fixed defaults. Rows are filled before they are added, then
	''' refreshdevices updates the view.
	''' </summary>
	Private Sub handledeviceadd(ByVal servercontext As Short, ByVal deviceid As Short, ByVal devicename As String, ByVal devicetypeid As Integer, ByVal address As String, ByVal port As Integer, ByVal username As String, ByVal password As String, ByVal ptz As Integer, ByVal mediatypeid As Integer, ByVal primaryframerate As Integer, ByVal secondaryframerate As Integer, ByVal token As String)
		Dim newdevicerow As DEVICESRow
		Dim newstreamsrow As STREAMSRow
		Dim newmotionconfigurationrow As MOTIONCONFIGURATIONRow
		Dim newdevicerecordingrule As DEVICERECORDINGRULERow
		Dim devicetype As cDeviceType

		newdevicerow = ats.servers(servercontext).serverdataset.DEVICES.NewDEVICESRow()
		newstreamsrow = ats.servers(servercontext).serverdataset.STREAMS.NewSTREAMSRow()
		newmotionconfigurationrow = ats.servers(servercontext).serverdataset.MOTIONCONFIGURATION.NewMOTIONCONFIGURATIONRow()
		newdevicerecordingrule = ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.NewDEVICERECORDINGRULERow()

		newdevicerow.id = deviceid
		newdevicerow.name = devicename
		newdevicerow.devicetypeid = devicetypeid
		newdevicerow.address = address
		newdevicerow.port = port
		newdevicerow.username = username
		newdevicerow.password = password
		newdevicerow.ptz = ptz
		newdevicerow.recordingruleid = 0
		newdevicerow.audiomode = 0
		newdevicerow.persistent = 1
		newdevicerow.tourid = 0
		newdevicerow.geolevel = 0
		newdevicerow.geocoorx = 0
		newdevicerow.geocoory = 0
		newdevicerow.geofontset = "Webdings"
		newdevicerow.geosymbol = 78
		newdevicerow.geocolor = 9109504
		newdevicerow.lpr = 0
		newdevicerow.usessl = 0
		newdevicerow.mediastoreid = 1
		newdevicerow.audiodeviceid = 0
		newdevicerow.lprrepeat = 0
		newdevicerow.detailoffset = 0
		newdevicerow.recordoffset = 0
		newdevicerow.encrypt = 0
		newdevicerow.timesync = 0

		' The device gets a single stream, numbered 1.
		newstreamsrow.deviceid = deviceid
        newstreamsrow.streamid = 1
        newstreamsrow.mediatypeid = mediatypeid
        newstreamsrow.resolutionid = 0
        newstreamsrow.framerate = 0
		newstreamsrow.primaryframerate = primaryframerate
		newstreamsrow.secondaryframerate = secondaryframerate
		newstreamsrow.compression = 0
		newstreamsrow.profile = "axrtpu"
		newstreamsrow.bitrate = 0
		newstreamsrow.maxbitrate = 0
		newstreamsrow.bitratepriority = 0
        newstreamsrow.rotation = 0
        newstreamsrow.custom = 1
		newstreamsrow.virtual = 0
		newstreamsrow.token = token
		newstreamsrow.buffer = 0

		newmotionconfigurationrow.id = deviceid
		newmotionconfigurationrow.sensitivity = 60
		newmotionconfigurationrow.history = 30
		newmotionconfigurationrow.objectsize = 20
		newmotionconfigurationrow.fpm = 60
		newmotionconfigurationrow.mask = getdefaultmotionmask()

		newdevicerecordingrule.deviceid = deviceid
		newdevicerecordingrule.recordingruleid2 = -1
		newdevicerecordingrule.recordingruleid3 = -1
		newdevicerecordingrule.recordingruleid4 = -1
		newdevicerecordingrule.recordingruleid5 = -1

		ats.servers(servercontext).serverdataset.DEVICES.AddDEVICESRow(newdevicerow)
		ats.servers(servercontext).serverdataset.STREAMS.AddSTREAMSRow(newstreamsrow)
		ats.servers(servercontext).serverdataset.MOTIONCONFIGURATION.AddMOTIONCONFIGURATIONRow(newmotionconfigurationrow)
		ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.AddDEVICERECORDINGRULERow(newdevicerecordingrule)

		' Symbolic names are added only when the port argument equals 1. The device type supplies
		' the input and output counts.
		If port = 1 Then
			'autoadd symbolic names
			devicetype = ats.GetDeviceType(servercontext, deviceid, devicetypeid, False)
			registersymbolicnames(servercontext, deviceid, devicetype)
		End If

		refreshdevices(servercontext)
	End Sub

	''' <summary>
	''' New ids continue from the id of the last row returned by Select() plus one, or start at 1
	''' when the table is empty. For example, a last id of 7 with 2 inputs and 1 output gives rows 8
	''' and 9 as INPUT names 1 and 2, and row 10 as OUTPUT name 1.
	''' </summary>
	Private Sub registersymbolicnames(ByVal servercontext As Short, ByVal deviceid As Short, ByVal devicetype As cDeviceType)
		Dim iid As Integer
		Dim idrows() As SYMBOLICNAMESRow
		Dim newrow As SYMBOLICNAMESRow

		idrows = DirectCast(ats.servers(servercontext).serverdataset.SYMBOLICNAMES.Select(), SYMBOLICNAMESRow())
		If UBound(idrows) = -1 Then
			iid = 1
		Else
			iid = idrows(UBound(idrows)).id + 1
		End If

		For inputcounter As Integer = 0 To devicetype.inputs - 1
			newrow = ats.servers(servercontext).serverdataset.SYMBOLICNAMES.NewSYMBOLICNAMESRow
			newrow.id = iid
			newrow.deviceid = deviceid
			newrow.group = "INPUT"
			newrow.nameid = inputcounter + 1
			newrow.name = ""
			ats.servers(servercontext).serverdataset.SYMBOLICNAMES.AddSYMBOLICNAMESRow(newrow)
			iid = iid + 1
		Next inputcounter

		For outputcounter As Integer = 0 To devicetype.outputs - 1
			newrow = ats.servers(servercontext).serverdataset.SYMBOLICNAMES.NewSYMBOLICNAMESRow
			newrow.id = iid
			newrow.deviceid = deviceid
			newrow.group = "OUTPUT"
			newrow.nameid = outputcounter + 1
			newrow.name = ""
			ats.servers(servercontext).serverdataset.SYMBOLICNAMES.AddSYMBOLICNAMESRow(newrow)
			iid = iid + 1
		Next outputcounter
	End Sub

	''' <summary>
	''' Forwards the result as an "ADD" action with the device id converted to text, only while the
	''' administration form is open.
	''' </summary>
	Private Sub handledeviceaddresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)
		If administrationformopen Then
			administrationform.DeviceCallback(servercontext, "ADD", cConvert.ToString(deviceid), result)
		End If
	End Sub

#End Region

End Class
