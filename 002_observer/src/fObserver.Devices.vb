' Keeps each server's local copy of its device, stream, recording-rule and media-store tables in
' step with change notifications, and builds the observer's main menu. Each handler picks rows
' from ats.servers(servercontext).serverdataset with a DataTable.Select filter, edits or removes
' them, and then tells the open views to reload. Device removals and configuration changes also
' redraw the map tracking layer and call ats.autoptzlocks.RevalidateAll, so those steps run only
' after the dataset holds the new state. The "...result" handlers change no data and just pass the
' outcome to the administration form when the matching open flag is set.
Imports solrenor
Imports solrenoron
Imports lanradex
Imports ixleza
Imports ralvotra
Imports dradedex
Imports talriro
Imports Microsoft.Win32
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Net.Dns
Imports System.Security.AccessControl
Imports System.Security.Principal

Partial Public Class fObserver
	Inherits telmevia.fSkin

#Region " Events - Server "

	''' <summary>
	''' Strips one device from the server dataset. Every dependent row is handled first and the
	''' DEVICES row itself last. Rows that point at the device through audiodeviceid are kept and
	''' only get their link reset to 0. Rows in every other table are removed. Each Select returns
	''' an array snapshot, so removing rows inside the loop does not skip entries. An empty match
	''' gives UBound -1, and the loop body does not run.
	''' </summary>
	Private Sub removedevicedataset(ByVal servercontext As Short, ByVal deviceid As Short)

		' CAudioAgent Audio Device
		Dim devicerow() As cServerDataSet.DEVICESRow
		' AcceptChanges right after the edit leaves the row Unchanged, so the reset is not held as
		' a pending modification.
		devicerow = CType(ats.servers(servercontext).serverdataset.DEVICES.Select("audiodeviceid=" & cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
		For i As Integer = 0 To UBound(devicerow)
			devicerow(i).audiodeviceid = 0
			devicerow(i).AcceptChanges()
		Next

		' CDynamicDevice referenced devices
		Dim dynamictypesrow() As cServerDataSet.DYNAMICTYPESRow
		' DYNAMICTYPES is matched on its own id column, not deviceid, so its rows share their id
		' with the device.
		dynamictypesrow = CType(ats.servers(servercontext).serverdataset.DYNAMICTYPES.Select("id=" & cConvert.ToString(deviceid)), cServerDataSet.DYNAMICTYPESRow())
		For i As Integer = 0 To UBound(dynamictypesrow)
			ats.servers(servercontext).serverdataset.DYNAMICTYPES.RemoveDYNAMICTYPESRow(dynamictypesrow(i))
		Next

		' CCameraDYCams and CCameraVideoOS
		Dim dynamicprofilerow() As cServerDataSet.DYNAMICPROFILERow
		dynamicprofilerow = CType(ats.servers(servercontext).serverdataset.DYNAMICPROFILE.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.DYNAMICPROFILERow())
		For i As Integer = 0 To UBound(dynamicprofilerow)
			ats.servers(servercontext).serverdataset.DYNAMICPROFILE.RemoveDYNAMICPROFILERow(dynamicprofilerow(i))
		Next

		' CCameraVideoOS
		Dim dynamiceventrow() As cServerDataSet.DYNAMICEVENTRow
		dynamiceventrow = CType(ats.servers(servercontext).serverdataset.DYNAMICEVENT.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.DYNAMICEVENTRow())
		For i As Integer = 0 To UBound(dynamiceventrow)
			ats.servers(servercontext).serverdataset.DYNAMICEVENT.RemoveDYNAMICEVENTRow(dynamiceventrow(i))
		Next

		' Camera Presets
		Dim presetrow() As cServerDataSet.PRESETSRow
		presetrow = CType(ats.servers(servercontext).serverdataset.PRESETS.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.PRESETSRow())
		For i As Integer = 0 To UBound(presetrow)
			ats.servers(servercontext).serverdataset.PRESETS.RemovePRESETSRow(presetrow(i))
		Next

		' CMotionDevice Window detection on camera
		Dim motiondetectionliverow() As cServerDataSet.MOTIONCONFIGURATIONRow
		' MOTIONCONFIGURATION is also keyed by id equal to the device id, not by a deviceid
		' column.
		motiondetectionliverow = CType(ats.servers(servercontext).serverdataset.MOTIONCONFIGURATION.Select("id=" & cConvert.ToString(deviceid)), cServerDataSet.MOTIONCONFIGURATIONRow())
		For i As Integer = 0 To UBound(motiondetectionliverow)
			ats.servers(servercontext).serverdataset.MOTIONCONFIGURATION.RemoveMOTIONCONFIGURATIONRow(motiondetectionliverow(i))
		Next

		' CTour tours
		Dim tourrow() As cServerDataSet.TOURSRow
		tourrow = CType(ats.servers(servercontext).serverdataset.TOURS.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.TOURSRow())
		For i As Integer = 0 To UBound(tourrow)
			ats.servers(servercontext).serverdataset.TOURS.RemoveTOURSRow(tourrow(i))
		Next

		' CTour tours
		Dim touractionrow() As cServerDataSet.TOURACTIONSRow
		touractionrow = CType(ats.servers(servercontext).serverdataset.TOURACTIONS.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.TOURACTIONSRow())
		For i As Integer = 0 To UBound(touractionrow)
			ats.servers(servercontext).serverdataset.TOURACTIONS.RemoveTOURACTIONSRow(touractionrow(i))
		Next

		' Camera motion detection windows
		Dim cameramotionwindowsrow() As cServerDataSet.MOTIONWINDOWSRow
		cameramotionwindowsrow = CType(ats.servers(servercontext).serverdataset.MOTIONWINDOWS.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.MOTIONWINDOWSRow())
		For i As Integer = 0 To UBound(cameramotionwindowsrow)
			ats.servers(servercontext).serverdataset.MOTIONWINDOWS.RemoveMOTIONWINDOWSRow(cameramotionwindowsrow(i))
		Next

		' Event sources
		Dim eventsourcerow() As cServerDataSet.EVENTSOURCESRow
		eventsourcerow = CType(ats.servers(servercontext).serverdataset.EVENTSOURCES.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.EVENTSOURCESRow())
		For i As Integer = 0 To UBound(eventsourcerow)
			ats.servers(servercontext).serverdataset.EVENTSOURCES.RemoveEVENTSOURCESRow(eventsourcerow(i))
		Next

		' Symbolic names
		Dim symbolicnamerow() As cServerDataSet.SYMBOLICNAMESRow
		symbolicnamerow = CType(ats.servers(servercontext).serverdataset.SYMBOLICNAMES.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.SYMBOLICNAMESRow())
		For i As Integer = 0 To UBound(symbolicnamerow)
			ats.servers(servercontext).serverdataset.SYMBOLICNAMES.RemoveSYMBOLICNAMESRow(symbolicnamerow(i))
		Next

		' Streams
		Dim streamrow() As cServerDataSet.STREAMSRow
		streamrow = CType(ats.servers(servercontext).serverdataset.STREAMS.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.STREAMSRow())
		For i As Integer = 0 To UBound(streamrow)
			ats.servers(servercontext).serverdataset.STREAMS.RemoveSTREAMSRow(streamrow(i))
		Next

		' Device rule assignments
		Dim devicerecordingrulerow() As cServerDataSet.DEVICERECORDINGRULERow
		devicerecordingrulerow = CType(ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("deviceid=" & cConvert.ToString(deviceid)), cServerDataSet.DEVICERECORDINGRULERow())
		For i As Integer = 0 To UBound(devicerecordingrulerow)
			ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.RemoveDEVICERECORDINGRULERow(devicerecordingrulerow(i))
		Next

		' Server dataset devices
		devicerow = CType(ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
		ats.servers(servercontext).serverdataset.DEVICES.RemoveDEVICESRow(devicerow(0))

	End Sub

	''' <summary>
	''' deviceids is a comma-separated list such as "3,7". Each entry is converted with
	''' cConvert.ToShort and removed one at a time. The views, the map and the PTZ locks are
	''' refreshed once, after the whole batch, instead of once per device.
	''' </summary>
	Private Sub handleserverdeviceremovebatch(ByVal servercontext As Short, ByVal deviceids As String)

		Dim devicearray() As String = deviceids.Split(CChar(","))
		For i As Integer = 0 To UBound(devicearray)
			removedevicedataset(servercontext, cConvert.ToShort(devicearray(i)))
		Next
		refreshdevices(servercontext)

		' The map layer is redrawn only while the map form is open, and only for the level it is
		' showing.
		If mapformopen = True Then maprefreshtrackinglayer(activemaplevel)

		ats.autoptzlocks.RevalidateAll()

	End Sub

	''' <summary>
	''' Passes the removal outcome to the administration form only while it is open. Otherwise the
	''' result is dropped.
	''' </summary>
	Private Sub handleserverdeviceremovebatchresult(ByVal servercontext As Short, ByVal deviceids As String, ByVal result As String)

		If administrationformopen = True Then administrationform.DeviceCallback(servercontext, "REMOVE", deviceids, result)

	End Sub

	''' <summary>
	''' Applies a partial update to the primary stream (streamid=1) of every listed device.
	''' Integer.MinValue and "##NA" mean "leave this field unchanged". For example, bitrate=2048
	''' with every other argument at its sentinel changes only the bitrate column.
	''' </summary>
	Private Sub handledeviceupdatevideostream(ByVal servercontext As Short, ByVal mode As Integer, ByVal deviceids As String, ByVal mediatypeid As Integer, ByVal resolutionid As Integer, ByVal framerate As Integer, ByVal primaryframerate As Integer, ByVal secondaryframerate As Integer, ByVal compression As Integer, ByVal profile As String, ByVal bitrate As Integer, ByVal maxbitrate As Integer, ByVal bitratepriority As Integer, ByVal rotation As Integer, ByVal customstream As Integer, ByVal [virtual] As Integer, ByVal token As String, ByVal buffer As Integer)

		Dim streams() As cServerDataSet.STREAMSRow
		' deviceids is placed directly into the IN clause, so it must already be a comma-separated
		' list of numbers, for example "4,9" gives "deviceid IN (4,9) AND streamid=1".
		streams = CType(ats.servers(servercontext).serverdataset.STREAMS.Select("deviceid IN (" & deviceids & ") AND streamid=1"), cServerDataSet.STREAMSRow())
		For i As Integer = 0 To UBound(streams)
			Dim stream As cServerDataSet.STREAMSRow = streams(i)
			If mediatypeid <> Integer.MinValue Then stream.mediatypeid = mediatypeid
			If resolutionid <> Integer.MinValue Then stream.resolutionid = resolutionid
			If framerate <> Integer.MinValue Then stream.framerate = framerate
			If primaryframerate <> Integer.MinValue Then stream.primaryframerate = primaryframerate
			If secondaryframerate <> Integer.MinValue Then stream.secondaryframerate = secondaryframerate
			If compression <> Integer.MinValue Then stream.compression = compression
			If profile <> "##NA" Then stream.profile = profile
			If bitrate <> Integer.MinValue Then stream.bitrate = bitrate
			If maxbitrate <> Integer.MinValue Then stream.maxbitrate = maxbitrate
			If bitratepriority <> Integer.MinValue Then stream.bitratepriority = bitratepriority
			If rotation <> Integer.MinValue Then stream.rotation = rotation
			' custom and virtual are Short columns. CShort throws OverflowException for values
			' outside -32768..32767, and Integer.MinValue never reaches it because of the guard.
			If customstream <> Integer.MinValue Then stream.custom = CShort(customstream)
			If [virtual] <> Integer.MinValue Then stream.virtual = CShort([virtual])
			If token <> "##NA" Then stream.token = token
			If buffer <> Integer.MinValue Then stream.buffer = buffer
			' AcceptChanges leaves the edited stream row Unchanged, like the other in-place edits
			' in this file.
			stream.AcceptChanges()
			stream = Nothing
		Next

	End Sub

	''' <summary>
	''' Applies a partial configuration update to every listed device, using the same
	''' Integer.MinValue / "##NA" "unchanged" sentinels as the stream update. PTZ cleanup and preset
	''' synchronisation run before the device rows are written.
	''' </summary>
	Private Sub handledeviceupdateconfiguration(ByVal servercontext As Short, ByVal mode As Integer, ByVal deviceids As String, ByVal devicename As String, ByVal ptz As Integer, ByVal recordingruleid As Integer, ByVal audiomode As Integer, ByVal persistent As Integer, ByVal geofontset As String, ByVal geosymbol As Integer, ByVal geocolor As Integer, ByVal usessl As Integer, ByVal audiodeviceid As Integer, ByVal detailoffset As Integer, ByVal recordoffset As Integer, ByVal encrypt As Integer, ByVal timesync As Integer)

		' Only an explicit ptz of 0 removes that PTZ data. The Integer.MinValue "unchanged"
		' sentinel does not match, so leaving ptz unset keeps presets and tours.
		If ptz = 0 Then

			Dim presetrows() As cServerDataSet.PRESETSRow
			presetrows = CType(ats.servers(servercontext).serverdataset.PRESETS.Select("deviceid IN (" & deviceids & ")"), cServerDataSet.PRESETSRow())
			For i As Integer = 0 To UBound(presetrows)
				ats.servers(servercontext).serverdataset.PRESETS.RemovePRESETSRow(presetrows(i))
			Next

			Dim tourrows() As cServerDataSet.TOURSRow
			tourrows = CType(ats.servers(servercontext).serverdataset.TOURS.Select("deviceid IN (" & deviceids & ")"), cServerDataSet.TOURSRow())
			For i As Integer = 0 To UBound(tourrows)
				ats.servers(servercontext).serverdataset.TOURS.RemoveTOURSRow(tourrows(i))
			Next

			Dim tourrows2() As cServerDataSet.TOURACTIONSRow
			tourrows2 = CType(ats.servers(servercontext).serverdataset.TOURACTIONS.Select("deviceid IN (" & deviceids & ")"), cServerDataSet.TOURACTIONSRow())
			For i As Integer = 0 To UBound(tourrows2)
				ats.servers(servercontext).serverdataset.TOURACTIONS.RemoveTOURACTIONSRow(tourrows2(i))
			Next

			' Devices that were running a tour get tourid reset to 0, because their TOURS rows
			' were just removed. Rows already at 0 are left untouched and are not re-accepted.
			Dim devicesrows() As cServerDataSet.DEVICESRow
			devicesrows = CType(ats.servers(servercontext).serverdataset.DEVICES.Select("id IN (" & deviceids & ")"), cServerDataSet.DEVICESRow())
			For i As Integer = 0 To UBound(devicesrows)
				If devicesrows(i).tourid > 0 Then
					devicesrows(i).tourid = 0
					devicesrows(i).AcceptChanges()
				End If
			Next

		End If

		' Preset synchronisation runs only when ats.admin.systemversion is 4.1.5 or later. For
		' example, "4.1.4" compares below and skips it.
		If (cVersion.FromString(ats.admin.systemversion).CompareTo(New cVersion(4, 1, 5)) >= 0) Then
			' Both the sentinel and 0 are excluded, so only a real, nonzero detail offset triggers
			' synchronizepresets. It is called before the new detailoffset is written into the
			' device rows further down.
			If (detailoffset <> Integer.MinValue) And (detailoffset <> 0) Then
				synchronizepresets(servercontext, deviceids, detailoffset)
			End If
		End If

		Dim devicerows() As cServerDataSet.DEVICESRow
		devicerows = CType(ats.servers(servercontext).serverdataset.DEVICES.Select("id IN (" & deviceids & ")"), cServerDataSet.DEVICESRow())
		For i As Integer = 0 To UBound(devicerows)

			Dim device As cServerDataSet.DEVICESRow = devicerows(i)
			If devicename <> "##NA" Then device.name = devicename
			' ptz, audiomode, persistent, usessl and the offset and flag fields are Short columns.
			' A value outside the Short range makes CShort throw OverflowException partway through
			' the loop, after earlier devices have already been updated.
			If ptz <> Integer.MinValue Then device.ptz = CShort(ptz)
			If recordingruleid <> Integer.MinValue Then device.recordingruleid = recordingruleid
			If audiomode <> Integer.MinValue Then device.audiomode = CShort(audiomode)
			If persistent <> Integer.MinValue Then device.persistent = CShort(persistent)
			If geofontset <> "##NA" Then device.geofontset = geofontset
			If geosymbol <> Integer.MinValue Then device.geosymbol = geosymbol
			If geocolor <> Integer.MinValue Then device.geocolor = geocolor
			If usessl <> Integer.MinValue Then device.usessl = CShort(usessl)
			If audiodeviceid <> Integer.MinValue Then device.audiodeviceid = audiodeviceid
			If detailoffset <> Integer.MinValue Then device.detailoffset = CShort(detailoffset)
			If recordoffset <> Integer.MinValue Then device.recordoffset = CShort(recordoffset)
			If encrypt <> Integer.MinValue Then device.encrypt = CShort(encrypt)
			If timesync <> Integer.MinValue Then device.timesync = CShort(timesync)

			device.AcceptChanges()
			device = Nothing

		Next

		' The views are refreshed after every device row has been updated, so they read the final
		' values.
		refreshdevices(servercontext)

		If mapformopen = True Then maprefreshtrackinglayer(activemaplevel)

		ats.autoptzlocks.RevalidateAll()

	End Sub

	''' <summary>
	''' Asks the open live view and the open video wall to reload device data for this server. Each
	''' one is called only when its open flag is set.
	''' </summary>
	Private Sub refreshdevices(ByVal servercontext As Short)

		If liveformopen1 = True Then liveform1.RefreshCallback("DEVICES", servercontext, 0)
		If videowallformopen = True Then videowallform.DeviceCallback(servercontext, 0)

	End Sub

	''' <summary>
	''' Passes the outcome of a configuration update to the administration form, tagged "UPDATE".
	''' </summary>
	Private Sub handledeviceupdateresult(ByVal servercontext As Short, ByVal deviceids As String, ByVal result As String)

		If administrationformopen = True Then administrationform.DeviceCallback(servercontext, "UPDATE", deviceids, result)

	End Sub

	''' <summary>
	''' Sends a single device's source-update outcome to the administration form, with the numeric
	''' id turned into a string to fit the same callback as the batch results.
	''' </summary>
	Private Sub handledeviceupdatesourceresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)

		If administrationformopen = True Then administrationform.DeviceCallback(servercontext, "UPDATESOURCE", cConvert.ToString(deviceid), result)

	End Sub

	''' <summary>
	''' Works as an upsert keyed by recordingruleid. If no row has that id, a new one is built and
	''' added. Otherwise the first match is overwritten with the same fields. The frame-rate, audio
	''' and pre-alarm values are narrowed to Short with CShort, so values beyond the Short range
	''' throw OverflowException.
	''' </summary>
	Private Sub handlerecordingruleadd(ByVal servercontext As Short, ByVal recordingruleid As Integer, ByVal rulename As String, ByVal fpslow As Integer, ByVal fpsaverage As Integer, ByVal fpshigh As Integer, ByVal fpsspeedup As Integer, ByVal schedule0 As String, ByVal schedule1 As String, ByVal schedule2 As String, ByVal schedule3 As String, ByVal schedule4 As String, ByVal schedule5 As String, ByVal schedule6 As String, ByVal audio As Integer, ByVal prealarm As Integer, ByVal prealarmduration As Integer, ByVal prealarmrate As Integer)

		Dim recordingrule() As cServerDataSet.RECORDINGRULESRow
		recordingrule = CType(ats.servers(servercontext).serverdataset.RECORDINGRULES.Select("id=" & cConvert.ToString(recordingruleid)), cServerDataSet.RECORDINGRULESRow())
		' UBound of an empty Select result is -1, which is the "rule not present yet" case.
		If UBound(recordingrule) = -1 Then

			' add rule
			Dim recordingruleitem As cServerDataSet.RECORDINGRULESRow
			' NewRECORDINGRULESRow only creates a detached row with the table's schema. It becomes
			' part of the table only at AddRECORDINGRULESRow.
			recordingruleitem = ats.servers(servercontext).serverdataset.RECORDINGRULES.NewRECORDINGRULESRow()
			recordingruleitem.id = recordingruleid
			recordingruleitem.name = rulename
			recordingruleitem.low = CShort(fpslow)
			recordingruleitem.average = CShort(fpsaverage)
			recordingruleitem.high = CShort(fpshigh)
			recordingruleitem.speedup = CShort(fpsspeedup)
			recordingruleitem.schedule0 = schedule0
			recordingruleitem.schedule1 = schedule1
			recordingruleitem.schedule2 = schedule2
			recordingruleitem.schedule3 = schedule3
			recordingruleitem.schedule4 = schedule4
			recordingruleitem.schedule5 = schedule5
			recordingruleitem.schedule6 = schedule6
			recordingruleitem.audio = CShort(audio)
			recordingruleitem.prealarm = CShort(prealarm)
			recordingruleitem.prealarmduration = CShort(prealarmduration)
			recordingruleitem.prealarmrate = CShort(prealarmrate)
			ats.servers(servercontext).serverdataset.RECORDINGRULES.AddRECORDINGRULESRow(recordingruleitem)

		Else

			' update rule
			recordingrule(0).name = rulename
			recordingrule(0).low = CShort(fpslow)
			recordingrule(0).average = CShort(fpsaverage)
			recordingrule(0).high = CShort(fpshigh)
			recordingrule(0).speedup = CShort(fpsspeedup)
			recordingrule(0).schedule0 = schedule0
			recordingrule(0).schedule1 = schedule1
			recordingrule(0).schedule2 = schedule2
			recordingrule(0).schedule3 = schedule3
			recordingrule(0).schedule4 = schedule4
			recordingrule(0).schedule5 = schedule5
			recordingrule(0).schedule6 = schedule6
			recordingrule(0).audio = CShort(audio)
			recordingrule(0).prealarm = CShort(prealarm)
			recordingrule(0).prealarmduration = CShort(prealarmduration)
			recordingrule(0).prealarmrate = CShort(prealarmrate)
			recordingrule(0).AcceptChanges()

		End If

	End Sub

	''' <summary>
	''' Passes the add or update outcome to the administration form, tagged "ADD" and naming the
	''' rule.
	''' </summary>
	Private Sub handlerecordingruleaddresult(ByVal servercontext As Short, ByVal rulename As String, ByVal result As String)

		If administrationformopen = True Then administrationform.RuleCallback(servercontext, "ADD", rulename, result)

	End Sub

	''' <summary>
	''' Removes a recording rule after clearing every reference to it. Devices whose recordingruleid
	''' points at it are reset to 0. In DEVICERECORDINGRULE, each of the columns recordingruleid2 to
	''' recordingruleid5 is checked on its own, so one row can be cleared in several passes.
	''' </summary>
	Private Sub handlerecordingruleremove(ByVal servercontext As Short, ByVal recordingruleid As Integer)

		Dim devices_id() As cServerDataSet.DEVICESRow
		devices_id = CType(ats.servers(servercontext).serverdataset.DEVICES.Select("recordingruleid=" & cConvert.ToString(recordingruleid)), cServerDataSet.DEVICESRow())
		For i As Integer = 0 To UBound(devices_id)
			devices_id(i).recordingruleid = 0
			devices_id(i).AcceptChanges()
		Next

		Dim devicerecordingrule_frameid() As cServerDataSet.DEVICERECORDINGRULERow
		' Each of the four passes changes only the column it matched on. The other rule columns in
		' the same row keep their values.
		devicerecordingrule_frameid = CType(ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("recordingruleid2=" & cConvert.ToString(recordingruleid)), cServerDataSet.DEVICERECORDINGRULERow())
		For i As Integer = 0 To UBound(devicerecordingrule_frameid)
			devicerecordingrule_frameid(i).recordingruleid2 = 0
			devicerecordingrule_frameid(i).AcceptChanges()
		Next

		Dim devicerecordingrule_audioid() As cServerDataSet.DEVICERECORDINGRULERow
		devicerecordingrule_audioid = CType(ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("recordingruleid3=" & cConvert.ToString(recordingruleid)), cServerDataSet.DEVICERECORDINGRULERow())
		For i As Integer = 0 To UBound(devicerecordingrule_audioid)
			devicerecordingrule_audioid(i).recordingruleid3 = 0
			devicerecordingrule_audioid(i).AcceptChanges()
		Next

		Dim devicerecordingrule_sampleid() As cServerDataSet.DEVICERECORDINGRULERow
		devicerecordingrule_sampleid = CType(ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("recordingruleid4=" & cConvert.ToString(recordingruleid)), cServerDataSet.DEVICERECORDINGRULERow())
		For i As Integer = 0 To UBound(devicerecordingrule_sampleid)
			devicerecordingrule_sampleid(i).recordingruleid4 = 0
			devicerecordingrule_sampleid(i).AcceptChanges()
		Next

		Dim devicerecordingrule_eventid() As cServerDataSet.DEVICERECORDINGRULERow
		devicerecordingrule_eventid = CType(ats.servers(servercontext).serverdataset.DEVICERECORDINGRULE.Select("recordingruleid5=" & cConvert.ToString(recordingruleid)), cServerDataSet.DEVICERECORDINGRULERow())
		For i As Integer = 0 To UBound(devicerecordingrule_eventid)
			devicerecordingrule_eventid(i).recordingruleid5 = 0
			devicerecordingrule_eventid(i).AcceptChanges()
		Next

		Dim recordingrulerows() As cServerDataSet.RECORDINGRULESRow
		' The rule row is removed only after all references are cleared. A missing id makes
		' recordingrulerows(0) throw IndexOutOfRangeException.
		recordingrulerows = CType(ats.servers(servercontext).serverdataset.RECORDINGRULES.Select("id=" & cConvert.ToString(recordingruleid)), cServerDataSet.RECORDINGRULESRow())
		ats.servers(servercontext).serverdataset.RECORDINGRULES.RemoveRECORDINGRULESRow(recordingrulerows(0))

	End Sub

	''' <summary>
	''' The remove outcome carries no rule name, so an empty string is passed in that position of
	''' RuleCallback.
	''' </summary>
	Private Sub handlerecordingruleremoveresult(ByVal servercontext As Short, ByVal result As String)

		If administrationformopen = True Then administrationform.RuleCallback(servercontext, "REMOVE", "", result)

	End Sub

	''' <summary>
	''' Updates an existing media store row. An unknown id is ignored without error. size is stored
	''' as text through cConvert.ToString, and the Boolean encrypt flag is stored as 1 or 0 in a
	''' Short column.
	''' </summary>
	Private Sub handlemediastoreupdate(ByVal servercontext As Short, ByVal id As Integer, ByVal size As Long, ByVal limit As Integer, ByVal encrypt As Boolean)

		Dim mediastore() As cServerDataSet.MEDIASTORESRow
		mediastore = CType(ats.servers(servercontext).serverdataset.MEDIASTORES.Select("id=" & cConvert.ToString(id)), cServerDataSet.MEDIASTORESRow())
		If UBound(mediastore) > -1 Then
			mediastore(0).size = cConvert.ToString(size)
			mediastore(0).medialimit = limit
			' IIf returns an Object, so CType converts the chosen 1 or 0 back into the Short the
			' column holds.
			mediastore(0).encrypt = CType(IIf(encrypt = True, 1, 0), Short)
			mediastore(0).AcceptChanges()
		End If

	End Sub

	''' <summary>
	''' Removes every row with the given id. No match leaves the table unchanged and does not throw,
	''' unlike the device and rule removals.
	''' </summary>
	Private Sub handlemediastoreremove(ByVal servercontext As Short, ByVal id As Integer)

		Dim mediastore() As cServerDataSet.MEDIASTORESRow
		mediastore = CType(ats.servers(servercontext).serverdataset.MEDIASTORES.Select("id=" & cConvert.ToString(id)), cServerDataSet.MEDIASTORESRow())
		For i As Integer = 0 To UBound(mediastore)
			ats.servers(servercontext).serverdataset.MEDIASTORES.RemoveMEDIASTORESRow(mediastore(i))
		Next

	End Sub

	''' <summary>
	''' Media store results are passed on as Integer codes, not strings, with the operation named
	''' "UPDATE".
	''' </summary>
	Private Sub handlemediastoreupdateresult(ByVal servercontext As Short, ByVal result As Integer)

		If administrationformopen = True Then administrationform.MediaStoreCallback(servercontext, "UPDATE", result)

	End Sub

	Private Sub handlemediastoreremoveresult(ByVal servercontext As Short, ByVal result As Integer)

		If administrationformopen = True Then administrationform.MediaStoreCallback(servercontext, "REMOVE", result)

	End Sub

	''' <summary>
	''' Builds a new media store row from the notification and adds it to the table. The encoding
	''' matches handlemediastoreupdate: size as text, and encrypt as 1 or 0.
	''' </summary>
	Private Sub handlemediastorecreate(ByVal servercontext As Short, ByVal id As Integer, ByVal path As String, ByVal size As Long, ByVal limit As Integer, ByVal encrypt As Boolean)

		Dim mediastore As cServerDataSet.MEDIASTORESRow
		mediastore = ats.servers(servercontext).serverdataset.MEDIASTORES.NewMEDIASTORESRow()
		mediastore.id = id
		mediastore.path = path
		mediastore.size = cConvert.ToString(size)
		mediastore.medialimit = limit
		mediastore.encrypt = CType(IIf(encrypt = True, 1, 0), Short)
		ats.servers(servercontext).serverdataset.MEDIASTORES.AddMEDIASTORESRow(mediastore)

	End Sub

	''' <summary>
	''' Passes the create outcome to the administration form, tagged "CREATE".
	''' </summary>
	Private Sub handlemediastorecreateresult(ByVal servercontext As Short, ByVal result As Integer)

		If administrationformopen = True Then administrationform.MediaStoreCallback(servercontext, "CREATE", result)

	End Sub

#End Region

#Region " Menus- and fWindow- handles "

	''' <summary>
	''' Switches the visible panel from Panel2 to Panel1 and then builds the main menu, followed by
	''' the shared-live, private-live, workspace and video-wall entries, in that order.
	''' </summary>
	Private Sub createmenus()

		Panel2.Visible = False
		Panel1.Visible = True

		createmainmenu()
		createsharedlivesubmenu()
		createprivatelivesubmenu()
		createworkspacesubmenu()
		createvideowallitem()

	End Sub

	Private Sub createmainmenu()
		' Destroy clears the previous menu first, so calling this again rebuilds it instead of
		' adding duplicate items.
		mainmenu.Destroy()

		' A videowall value of 0 gives the full menu. Any other value limits the menu to setup and
		' exit.
		If ats.admin.videowall = 0 Then

			' Each item names its parent key, its own key, a number and a caption taken from
			' ats.GetText with this form's name and a text number. Top-level items hang under
			' "root".
			mainmenu.AddItem("root", "msharedlive", 2, ats.GetText(Me.Name, 7), Nothing)
			mainmenu.AddItem("root", "mprivatelive", 3, ats.GetText(Me.Name, 19), Nothing)
			mainmenu.AddItem("root", "mrecordings", 5, ats.GetText(Me.Name, 8), Nothing)
			mainmenu.AddItem("root", "msetup", 8, ats.GetText(Me.Name, 9), Nothing)

			mainmenu.AddItem("root", "madmin", 0, ats.GetText(Me.Name, 10), Nothing)
			' The administration sub-items name "madmin" as their parent, which was added just
			' before them.
			mainmenu.AddItem("madmin", "madmindevices", 11, ats.GetText(Me.Name, 11), Nothing)
			mainmenu.AddItem("madmin", "madminrecordings", 12, ats.GetText(Me.Name, 12), Nothing)
			mainmenu.AddItem("madmin", "madminviews", 2, ats.GetText(Me.Name, 34), Nothing)
			mainmenu.AddItem("madmin", "madminaddons", 23, ats.GetText(Me.Name, 50), Nothing)
			mainmenu.AddItem("madmin", "madminusers", 14, ats.GetText(Me.Name, 13), Nothing)
			mainmenu.AddItem("madmin", "madminexternal", 20, ats.GetText(Me.Name, 42), Nothing)
			mainmenu.AddItem("madmin", "madminlicense", 6, ats.GetText(Me.Name, 29), Nothing)

			mainmenu.AddItem("root", "mplayer", 0, ats.GetText(Me.Name, 44), Nothing)

			mainmenu.AddItem("root", "mhelp", 15, ats.GetText(Me.Name, 14), Nothing)
			' The help sub-items name "mhelp" as their parent, which was added on the previous
			' line.
			mainmenu.AddItem("mhelp", "mhelpoffline", 17, ats.GetText(Me.Name, 39), Nothing)
			mainmenu.AddItem("mhelp", "mhelponline", 18, ats.GetText(Me.Name, 40), Nothing)
			mainmenu.AddItem("mhelp", "mhelpateas", 19, ats.GetText(Me.Name, 41), Nothing)

			mainmenu.AddItem("root", "mexit", 0, ats.GetText(Me.Name, 15), Nothing)

		Else

			mainmenu.AddItem("root", "msetup", 8, ats.GetText(Me.Name, 9), Nothing)
			mainmenu.AddItem("root", "mexit", 0, ats.GetText(Me.Name, 15), Nothing)

		End If

		' Draw runs once after every item has been added, and only then is the menu made visible.
		mainmenu.Draw()
		mainmenu.Visible = True

	End Sub

#End Region

End Class
