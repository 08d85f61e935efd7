' Drives the live view form's replay clock, the clip download range, snapshot saving, audio
' playback and push-to-talk, the per-viewer PTZ, outputs and talk panels, event sounds, and moving
' devices from the device list into the viewer grid. Viewer slots are indexed by liveviewindex
' into parallel arrays (liveviewbaseservers, liveviewbasedevices, liveviewclusterservers,
' liveviewclusterdevices), where server entries are stored one-based with 0 meaning none, so code
' subtracts 1 before indexing servers. A drag runs in order: DragStarted builds one selector per
' device, DragMoved recomputes the target slots, and DragDropped opens the devices and clears the
' selection. Push-to-talk opens the recorder and a TCP sender on MouseDown; the connection
' callback then asks the server to accept the upload, and MouseUp or MouseLeave tears it down.
Imports solrenor
Imports solrenoron
Imports ixleza
Imports ixleza.ats
Imports lanradex
Imports pelbera

Partial Public Class fLiveView
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Shows the replay time in two labels and, when refreshsync is set, resyncs every viewer in
    ''' the current layout that has media to the replay timestamp; the last time received is kept in
    ''' lastreplaytime.
    ''' </summary>
    Private Sub replayengine_SyncClock(ByVal replaytimestamp As Long, ByVal replaytime As Date, ByVal refreshsync As Boolean) Handles replayengine.SyncClock
        ' Date parts are not padded, so day 5 of month 3 shows as "5 - 3 - " followed by the year.
        Label10.Text = cConvert.ToString(replaytime.Day) & " - " & cConvert.ToString(replaytime.Month) & " - " & cConvert.ToString(replaytime.Year)
        ' Time parts are zero padded, so 9:05:03 and 45 ms shows as "09 : 05 : 03:045".
        Label11.Text = cConvert.ToString(replaytime.Hour).PadLeft(2, "0"c) & " : " & cConvert.ToString(replaytime.Minute).PadLeft(2, "0"c) & " : " & cConvert.ToString(replaytime.Second).PadLeft(2, "0"c) & ":" & cConvert.ToString(replaytime.Millisecond).PadLeft(3, "0"c)
        ' The recording status viewer follows the replay clock only while recordinsideevent is
        ' False.
        If recordinsideevent = False Then
            UcRecStatViewer1.AbsoluteTime = replaytime
        End If
        If refreshsync Then
            Dim index As Integer
            ' Only the first liveviewmode slots are visited, and viewers with MediaStatus 0 or
            ' less are skipped.
            For index = 0 To liveviewmode - 1
                If liveviewers(index).MediaStatus > 0 Then
                    liveviewers(index).RefreshSync(replaytimestamp)
                End If
            Next
        End If
        lastreplaytime = replaytime
    End Sub

    Private Sub UcPanelButton15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton15.Click
        ' Marks the current replay position as the first end of the download range; the label text
        ' replaces the placeholder the download button checks for.
        loadfirsttime = replayengine.GetReplayTime
        Label19.Text = Format(loadfirsttime, "d.M.yyyy HH:mm:ss")
    End Sub

    Private Sub UcPanelButton16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton16.Click
        ' Marks the current replay position as the other end of the download range.
        loadlasttime = replayengine.GetReplayTime
        Label18.Text = Format(loadlasttime, "d.M.yyyy HH:mm:ss")
    End Sub

    Private Sub UcPanelButton17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton17.Click

        ' Requests a clip download for the selected viewer between the two marked times, after
        ' checking that both are set, the span length, the viewer state and the Pictures
        ' permission.
        Dim starttime, endtime As Date
        Dim servercontext, deviceid As Short
        Dim diff, spos, epos As Long
        Dim clustered As Boolean
        'check that textboxes have dates
        If Label19.Text.StartsWith("(") Or Label18.Text.StartsWith("(") Then
            ' A label that still starts with "(" means that end of the range was never marked.
            Exit Sub
        End If
        'check time order
        starttime = loadfirsttime
        endtime = loadlasttime
        'order times
        If starttime > loadlasttime Then
            starttime = loadlasttime
            endtime = loadfirsttime
        End If
        'check time range limit
        diff = endtime.Subtract(starttime).TotalMilliseconds
        ' The span in milliseconds must be at least LOADMININTERVAL and below LOADMAXINTERVAL; a
        ' span above LOADSPLITINTERVAL goes ahead only if the user answers Yes to the question.
        If diff < LOADMININTERVAL Then
            MsgBox2(Me, GetText(Name, 32), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        ElseIf diff >= LOADMAXINTERVAL Then
            MsgBox2(Me, GetText(Name, 34), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        ElseIf diff > LOADSPLITINTERVAL Then
            If MsgBox2(Me, GetText(Name, 99), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' A download needs a selected slot whose viewer has MediaStatus of 1 or more.
        If liveviewindex = -1 OrElse liveviewers(liveviewindex).MediaStatus < 1 Then
            MsgBox2(Me, GetText(Name, 33), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            Exit Sub
        Else
            ' The permission check below uses the base server, already converted to a zero-based
            ' index, and the base device, even for a clustered camera.
            servercontext = CType(liveviewbaseservers(liveviewindex) - 1, Short)
            deviceid = liveviewbasedevices(liveviewindex)
            clustered = (liveviewclusterservers(liveviewindex) > 0)
        End If
        If GetCameraPermission(clustered, servercontext, deviceid, CameraPermissions.Pictures) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        ' For a clustered camera the request itself is sent to the cluster server and cluster
        ' device instead of the base ones.
        If clustered Then
            servercontext = CType(liveviewclusterservers(liveviewindex) - 1, Short)
            deviceid = liveviewclusterdevices(liveviewindex)
        End If
        ' Both ends go to the event as UTC file times, which count 100-nanosecond ticks.
        spos = starttime.ToUniversalTime.ToFileTimeUtc
        epos = endtime.ToUniversalTime.ToFileTimeUtc
        ' The download manager is opened before the download request is raised.
        RaiseEvent OpenDownloadManager()
        RaiseEvent MediaDownload(servercontext, deviceid, spos, epos, True, replayengine.Storage)
    End Sub

    ''' <summary>
    ''' Saves a snapshot by resolving the server name and device name of the selected slot and
    ''' raising SaveSnapshot with the local time of the frame, then sets a custom filter to that
    ''' day.
    ''' </summary>
    Private Sub liveviewersnapshothandler(ByVal snapshotbitmap() As Byte, ByVal snapshotbitmapsize As Integer, ByVal snapshottimestamp As Long)
        Dim serverid, deviceid As Short
        Dim devicename As String
        Dim servername As String
        Dim devicerows As solrenoron.cServerDataSet.DEVICESRow()
        Dim viewtime As Date

        serverid = liveviewbaseservers(liveviewindex)
        servername = servers(serverid - 1).name
        deviceid = liveviewbasedevices(liveviewindex)
        devicename = ""
        ' The device name stays empty when the base server's dataset has no row with this id.
        devicerows = servers(serverid - 1).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        If UBound(devicerows) > -1 Then
            devicename = devicerows(0).name
        End If

        ' The snapshot timestamp arrives as a UTC file time and is shown in local time.
        viewtime = Date.FromFileTimeUtc(snapshottimestamp).ToLocalTime
        RaiseEvent SaveSnapshot(serverid, servername, deviceid, devicename, viewtime, snapshotbitmap, snapshotbitmapsize)

        RaiseEvent SetCustomFilter(viewtime.Date)

    End Sub

    ''' <summary>
    ''' Three buttons share this handler; each button's Tag holds the number passed to
    ''' OpenAdditionalWindow.
    ''' </summary>
    Private Sub panelbuttonsclick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton7.Click, UcPanelButton20.Click, UcPanelButton19.Click
        Dim tagvalue As Integer
        Dim buttonitem As atscontrols2.ucPanelButton = CType(sender, atscontrols2.ucPanelButton)
        tagvalue = buttonitem.Tag
        RaiseEvent OpenAdditionalWindow(tagvalue)
    End Sub


    Private Sub livevieweraudiosamplehandler(ByVal sampledata() As Byte, ByVal samplesize As Integer)
        ' audiohandle acts as a gate: WaitOne on entry and Set on each exit path, so rendering a
        ' sample and changing audiorefuseflag in audiorefuse never overlap.
        audiohandle.WaitOne()
        ' While audio is refused, incoming samples are dropped but the gate is still released.
        If audiorefuseflag Then
            audiohandle.Set()
            Exit Sub
        End If
        ' Byte 2 of the sample holds its audio subtype; PCM, VACM and ADPCM go to the wave player,
        ' while the AAC, MPEG and GSM subtypes go to audiodsoundplayer, and any other subtype is
        ' dropped.
        Select Case sampledata(2)
            Case AudioSubTypeEnum.PCM, AudioSubTypeEnum.VACM, AudioSubTypeEnum.ADPCM
                audiowaveplayer.RenderAudioSample(sampledata, samplesize)
            Case AudioSubTypeEnum.AAC_MAIN, AudioSubTypeEnum.AAC_LC, AudioSubTypeEnum.AAC_SSR, AudioSubTypeEnum.AAC_LTP
                audiodsoundplayer.RenderAudioSample(sampledata, samplesize)
            ' The range covers every subtype value from MPEG2_AAC_MAIN through MPEG4_BSAC.
            Case AudioSubTypeEnum.MPEG2_AAC_MAIN To AudioSubTypeEnum.MPEG4_BSAC
                audiodsoundplayer.RenderAudioSample(sampledata, samplesize)
            Case AudioSubTypeEnum.GSM
                audiodsoundplayer.RenderAudioSample(sampledata, samplesize)
        End Select
        audiohandle.Set()
    End Sub

    Private Sub audiorefuse(ByVal refuse As Boolean)
        ' Takes the same gate as the sample handler, so the flag changes only between samples.
        audiohandle.WaitOne()
        audiorefuseflag = refuse
        audiohandle.Set()
    End Sub
    Private Sub UcPanelButton11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton11.Click
        RaiseEvent MapOpen()
    End Sub

    ''' <summary>
    ''' Starts push-to-talk while the button is held; the server and device chosen here are stored
    ''' in audioservercontext and audiodeviceid for the connection callback.
    ''' </summary>
    Private Sub UcPanelButton21_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton21.MouseDown
        ' audioflag marks an active talk session, so a second press while one is open does
        ' nothing.
        If audioflag Then Exit Sub
        audioservercontext = CType(liveviewbaseservers(liveviewindex) - 1, Short)
        audiodeviceid = liveviewbasedevices(liveviewindex)
        Dim profile As String = servers(audioservercontext).profile
        Dim serverip As String
        Dim device As cServerDataSet.DEVICESRow()
        device = servers(audioservercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(audiodeviceid))
        ' Without a device row there is nothing to talk to, so the press is ignored.
        If UBound(device) = -1 Then Exit Sub
        Dim devicetype As cDeviceType

        devicetype = GetDeviceType(audioservercontext, audiodeviceid, device(0).devicetypeid, False)
        Dim audiosubtype As AudioSubTypeEnum
        Dim res As Integer
        Dim errorid As Integer
        Dim nicIP As System.Net.IPEndPoint
        Dim tcpClientIP As System.Net.IPEndPoint
        ' Only brand ids 1 and 4 get a recording format (PCM and VACM); every other brand leaves
        ' before the recorder is opened.
        Select Case devicetype.brandid
            Case 1
                audiosubtype = AudioSubTypeEnum.PCM
            Case 4
                audiosubtype = AudioSubTypeEnum.VACM
            Case 2, 3
                Exit Sub
            Case Else
                Exit Sub
        End Select
        'open the input device
        res = audiowaverecorder.Open(audiosubtype)
        ' A negative result closes the recorder; -1 picks message 63, and any other negative value
        ' picks message 64.
        If res < 0 Then
            audiowaverecorder.Close()
            If res = -1 Then
                errorid = 63
            Else
                errorid = 64
            End If
            MsgBox2(Me, ixleza.ats.GetText(Name, errorid), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        ' The LOCAL and DEFAULT profiles connect to the LAN address on the shared server port,
        ' REMOTE uses the second WAN address and the server's WAN port, and any other profile
        ' closes the recorder and stops.
        Select Case profile
            Case "LOCAL", "DEFAULT"
                serverip = servers(audioservercontext).lanaddress
                nicIP = New System.Net.IPEndPoint(System.Net.IPAddress.Any, atssystem.serverport)
                tcpClientIP = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(serverip), atssystem.serverport)
            Case "REMOTE"
                serverip = servers(audioservercontext).wanaddress2
                nicIP = New System.Net.IPEndPoint(System.Net.IPAddress.Any, servers(audioservercontext).wanport)
                tcpClientIP = New System.Net.IPEndPoint(System.Net.IPAddress.Parse(serverip), servers(audioservercontext).wanport)
            Case Else
                audiowaverecorder.Close()
                Exit Sub
        End Select
        ' The connection handler registered here sends the upload command once the connection is
        ' up, so it must be registered before Connect is called.
        audiosender = New cTCPClientSender(nicIP, tcpClientIP)
        audiosender.RegisterEventHandlers(AddressOf audiosenderconnectionhandler, AddressOf audiosendersamplehandler, Nothing, Nothing)
        audiosender.Connect(7)

        audioflag = True


    End Sub

    ''' <summary>
    ''' Runs when the talk connection is established and tells the server, through the commander of
    ''' the same server, to take an upload for the device on connection id.
    ''' </summary>
    Private Sub audiosenderconnectionhandler(ByVal id As Long, ByVal userdata As Object)
        Dim command As String()
        command = New String() {"media", "upload", cConvert.ToString(audiodeviceid), cConvert.ToString(id)}
        commanders(audioservercontext).SendCommand(command, 0, False, 0, False)
    End Sub

    Private Sub audiosendersamplehandler(ByVal sample As cSample, ByVal userdata As Object)

    End Sub

    ''' <summary>
    ''' Releasing the button ends the talk session: the flag is cleared first, then the recorder,
    ''' the handlers and the sender are closed.
    ''' </summary>
    Private Sub UcPanelButton21_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton21.MouseUp

        If audioflag = False Then Exit Sub
        audioflag = False
        audiowaverecorder.Close()
        audiosender.UnregisterEventHandlers(AddressOf audiosenderconnectionhandler, AddressOf audiosendersamplehandler, Nothing)
        audiosender.Close()

    End Sub

    ''' <summary>
    ''' Leaving the button ends the session the same way; the audioflag check makes a second call a
    ''' no-op when both MouseUp and MouseLeave fire.
    ''' </summary>
    Private Sub UcPanelButton21_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton21.MouseLeave

        If audioflag = False Then Exit Sub
        audioflag = False
        audiowaverecorder.Close()
        audiosender.UnregisterEventHandlers(AddressOf audiosenderconnectionhandler, AddressOf audiosendersamplehandler, Nothing)
        audiosender.Close()

    End Sub

    ''' <summary>
    ''' Recorded audio is forwarded only while a sender exists and is connected; data arriving
    ''' outside a session is discarded.
    ''' </summary>
    Private Sub audiodatahandler(ByVal data() As Byte, ByVal datasize As Integer)
        If Not audiosender Is Nothing Then
            If audiosender.Connected = True Then
                audiosender.SendSample(data)
            End If
        End If
    End Sub

    Private Sub SSlider1_ValueScroll(ByVal sender As Object) Handles SSlider1.ValueScroll

        ' The slider's current value is applied as the audio volume while it scrolls.
        updateaudiovolumelevel(SSlider1.Value)


    End Sub

    ''' <summary>
    ''' Returns True only when the slot has a live base server whose profile is not "NO", any
    ''' cluster server it names is also live, the device exists in the matching dataset, and the
    ''' viewer has MediaStatus of 1 or more.
    ''' </summary>
    Private Function verifydevicecontext(ByVal index As Integer) As Boolean
        Dim servercontext As Short
        Dim clustercontext As Short
        Dim deviceid As Short
        'check the status of audio and ptz
        If index = -1 Then Return False
        ' Stored values are one-based, so 0 becomes -1 for "none"; for example a stored base
        ' server 3 means servers(2).
        servercontext = liveviewbaseservers(index) - 1
        clustercontext = liveviewclusterservers(index) - 1
        deviceid = liveviewbasedevices(index)
        'check server
        If servercontext = -1 Then Return False
        If servers(servercontext) Is Nothing Then Return False
        If servers(servercontext).profile = "NO" Then Return False
        'check cluster
        If clustercontext > -1 Then
            ' clusterinfo is keyed by the one-based base server number, not by the cluster server.
            If Not clusterinfo.ContainsKey(CType(servercontext + 1, Short)) Then Return False
            If servers(clustercontext) Is Nothing Then Return False
            If servers(clustercontext).profile = "NO" Then Return False
        End If
        'check device
        Dim devicelist() As cServerDataSet.DEVICESRow
        If clustercontext = -1 Then
            devicelist = servers(servercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        Else
            ' A clustered device is looked up in the cluster dataset held for the base server.
            devicelist = clusterinfo(CType(servercontext + 1, Short)).dataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        End If
        If UBound(devicelist) = -1 Then Return False
        'check status
        If liveviewers(index).MediaStatus < 1 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Attaches the panels requested in the context flags to a slot, each only when the user holds
    ''' the matching camera permission.
    ''' </summary>
    Private Sub setupdevicecontext(ByVal index As Integer, ByVal context As DEVICECONTEXT)
        Dim clustered As Boolean
        Dim servercontext As Short
        Dim deviceid As Short
        servercontext = liveviewbaseservers(index) - 1
        deviceid = liveviewbasedevices(index)
        clustered = (liveviewclusterservers(index) > 0)
        'ptz
        If (context And DEVICECONTEXT.PTZ) > DEVICECONTEXT.NONE Then
            If GetCameraPermission(clustered, servercontext, deviceid, CameraPermissions.PTZ) Then
                setupptzcontext(index, clustered, servercontext, deviceid)
            End If
        End If
        'outputs
        If Not clustered Then
            If (context And DEVICECONTEXT.OUTPUTS) > DEVICECONTEXT.NONE Then
                If GetCameraPermission(False, servercontext, deviceid, CameraPermissions.Outputs) Then
                    setupoutputscontext(index, servercontext, deviceid)
                End If
            End If
            'talk
            If (context And DEVICECONTEXT.TALK) > DEVICECONTEXT.NONE Then
                If GetCameraPermission(False, servercontext, deviceid, CameraPermissions.PushToTalk) Then
                    setuppushtotalkcontext(index, servercontext, deviceid)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Detaches the panels named in the context flags; index -1 resets the panels without touching
    ''' the per-slot attached flags.
    ''' </summary>
    Private Sub resetdevicecontext(ByVal index As Integer, ByVal context As DEVICECONTEXT)
        'ptz
        If ((context And DEVICECONTEXT.PTZ) > DEVICECONTEXT.NONE) Then
            ' Passing True clears attachedptz for the slot, unlike the PTZ release button.
            resetptzcontext(index, True)
        End If
        'outputs
        If (context And DEVICECONTEXT.OUTPUTS) > DEVICECONTEXT.NONE Then
            UcOutputs1.Close()
            If index > -1 Then attachedoutputs(index) = False
        End If
        'talk
        If (context And DEVICECONTEXT.TALK) > DEVICECONTEXT.NONE Then
            UcPanelButton21.Enabled = False
            If index > -1 Then attachedtalk(index) = False
        End If
    End Sub

    ''' <summary>
    ''' Enables the talk button only when both the device type and the device have audiomode 2 and
    ''' the device's port is 1; attachedtalk is set in every case.
    ''' </summary>
    Private Sub setuppushtotalkcontext(ByVal index As Integer, ByVal servercontext As Short, ByVal deviceid As Short)
        Dim device As cServerDataSet.DEVICESRow()
        device = servers(servercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))


        ' device(0) assumes the device row exists in the server's dataset.
        Dim devicetype As cDeviceType = GetDeviceType(servercontext, deviceid, device(0).devicetypeid, False)
        If devicetype.audiomode = 2 And device(0).audiomode = 2 And device(0).port = 1 Then
            UcPanelButton21.Enabled = True
        End If
        attachedtalk(index) = True
    End Sub

    ''' <summary>
    ''' Fills the outputs panel with one name per output of the device type; the panel is opened
    ''' only when the device's port is 1 and the type has outputs, but attachedoutputs is set in
    ''' every case.
    ''' </summary>
    Private Sub setupoutputscontext(ByVal index As Integer, ByVal servercontext As Short, ByVal deviceid As Short)
        Dim device As cServerDataSet.DEVICESRow()
        device = servers(servercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        Dim devicetype As cDeviceType
        devicetype = GetDeviceType(servercontext, deviceid, device(0).devicetypeid, False)
        Dim outputnumber As Short
        If device(0).port = 1 Then
            outputnumber = devicetype.outputs
        End If
        If outputnumber > 0 Then
            Dim outputs(outputnumber - 1) As String
            Dim row() As cServerDataSet.SYMBOLICNAMESRow
            Dim outputindex As Integer
            For outputindex = 0 To outputnumber - 1
                ' Each output gets a default label, replaced by a non-empty symbolic name stored
                ' for group OUTPUT with the same one-based number; with two outputs and a name
                ' "Gate" stored for number 2, the list is the outputtext followed by " 1", then
                ' "Gate".
                outputs(outputindex) = outputtext & " " & cConvert.ToString(outputindex + 1)
                'check if name present
                row = servers(servercontext).serverdataset.SYMBOLICNAMES.Select("deviceid=" + cConvert.ToString(deviceid) + " AND group='OUTPUT' AND nameid=" + cConvert.ToString(outputindex + 1))
                If UBound(row) > -1 AndAlso row(0).name <> "" Then
                    outputs(outputindex) = row(0).name
                End If
            Next

            UcOutputs1.Open(outputs, Nothing, getdeviceoutputpulsetime(servercontext, deviceid))
        End If
        attachedoutputs(index) = True
    End Sub


    ''' <summary>
    ''' Engages PTZ for a slot by switching the viewer into PTZ mode, loading the presets, enabling
    ''' the PTZ controls and the function list, and swapping the engage and release icons.
    ''' </summary>
    Private Sub setupptzcontext(ByVal index As Integer, ByVal cluster As Boolean, ByVal servercontext As Short, ByVal deviceid As Short)
        ' Nothing is set up while the record view is open.
        If recordviewopen Then Exit Sub
        Dim device As cServerDataSet.DEVICESRow()
        Dim devicetype As cDeviceType
        If Not cluster Then
            device = servers(servercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        Else
            device = clusterinfo(CType(servercontext + 1, Short)).dataset.DEVICES.Select("id=" + cConvert.ToString(deviceid))
        End If
        ' A device whose ptz field is 0 leaves early, so attachedptz stays unset.
        If device(0).ptz = 0 Then Exit Sub
        ' The priority is kept in activeptzpriority for later PTZ use.
        activeptzpriority = GetCameraPTZPriority(cluster, servercontext, deviceid)

        'loadup ptz

        liveviewers(index).ActivatePTZ(True)

        'loadup presets
        Dim presets() As cServerDataSet.PRESETSRow
        If Not cluster Then
            presets = servers(servercontext).serverdataset.PRESETS.Select("deviceid=" + cConvert.ToString(deviceid))
        Else
            presets = clusterinfo(CType(servercontext + 1, Short)).dataset.PRESETS.Select("deviceid=" + cConvert.ToString(deviceid))
        End If
        UcPresets1.Open(presets)


        UcPTZ1.Enabled = True
        UcPTZ1.Refresh()

        'check camera functions
        devicetype = GetDeviceType(servercontext, deviceid, device(0).devicetypeid, cluster)
        If devicetype.autotracking = 1 Then
            UcFunction1.AddFunction(1, My.Resources.cameraautotrack, GetText(Name, 71))
        End If
        If devicetype.patrolling = 1 Then
            UcFunction1.AddFunction(2, My.Resources.camerapatrol, GetText(Name, 72))
        End If
        UcFunction1.UpdateFunctions()
        UcFunction1.Enabled = True

        refreshptzlockcontext()

        IcImageBox6.Visible = False
        IcImageBox5.Visible = True

        ' Marks the slot so the PTZ context is known to be attached.
        attachedptz(index) = True
    End Sub

    ''' <summary>
    ''' Releases PTZ for a slot and restores the panels to their idle state; resetflag decides
    ''' whether attachedptz is cleared as well.
    ''' </summary>
    Private Sub resetptzcontext(ByVal index As Integer, ByVal resetflag As Boolean)
        If index = -1 Then Exit Sub
        If recordviewopen Then Exit Sub

        liveviewers(index).ActivatePTZ(False)

        UcPresets1.Close(True)
        UcPTZ1.Reset()
        UcPTZ1.Enabled = False
        UcPTZ1.Refresh()

        'reset function panel
        UcFunction1.ResetFunctions()

        'check if ptz is locked
        UcPanelButton25.SilentCheck(False)
        UcPanelButton25.Enabled = False
        Label7.Text = ""

        IcImageBox6.Visible = True
        IcImageBox5.Visible = False
        If resetflag Then
            attachedptz(index) = False
        End If
    End Sub

    ''' <summary>
    ''' Engages PTZ by hand for the selected slot, after the same checks verifydevicecontext makes
    ''' and a PTZ permission check.
    ''' </summary>
    Private Sub IcImageBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox6.Click
        Dim clustered As Boolean
        Dim servercontext As Short
        Dim deviceid As Short

        If verifydevicecontext(liveviewindex) = False Then Exit Sub
        servercontext = liveviewbaseservers(liveviewindex) - 1
        deviceid = liveviewbasedevices(liveviewindex)
        clustered = (liveviewclusterservers(liveviewindex) > 0)
        If GetCameraPermission(clustered, servercontext, deviceid, CameraPermissions.PTZ) Then
            setupptzcontext(liveviewindex, clustered, servercontext, deviceid)
        End If
    End Sub

    ''' <summary>
    ''' Releases PTZ but passes False, so the slot stays marked in attachedptz.
    ''' </summary>
    Private Sub IcImageBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox5.Click
        resetptzcontext(liveviewindex, False)
    End Sub

    ''' <summary>
    ''' Level 1 plays the event sound and level 2 the alarm sound; other levels, an empty or "EMPTY"
    ''' path, or a missing file play nothing.
    ''' </summary>
    Private Sub playeventsound(ByVal significancy As Integer)
        Dim file As String
        Select Case significancy
            Case 1
                file = atslocal.eventsound
            Case 2
                file = atslocal.alarmsound
            Case Else
                file = ""
        End Select
        If Not (file = "" Or file = "EMPTY") Then
            If System.IO.File.Exists(file) Then
                PlaySound(file, 0, 131073)
            End If
        End If
    End Sub

    Private Sub ucDeviceViewer1_ServerList() Handles ucDeviceViewer1.ServerList
        ' Opens the chosen server in the device list; Cancel gives -1 and opens nothing, and the
        ' dialog is disposed once its result has been read.
        Dim serversdialog As New fServers
        Dim result As Short
        serversdialog.Setup()
        If serversdialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            result = serversdialog.servercontext
        Else
            result = -1
        End If
        serversdialog.Dispose()
        If result > -1 Then
            ucDeviceViewer1.OpenServer(result, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Opens the device picked in the list into the selected slot, which needs a selected slot and
    ''' live view permission.
    ''' </summary>
    Private Sub ucDeviceViewer1_DeviceSelected(ByVal index As Integer) Handles ucDeviceViewer1.DeviceSelected
        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        'permissions
        If GetCommonPermission(CommonPermissions.LIVEVIEW, True) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        Dim servercontext As Short
        servercontext = ucDeviceViewer1.servercontext
        Dim deviceid As Short
        deviceid = ucDeviceViewer1.GetDevice(index)
        opendevice(liveviewindex, servercontext, deviceid, 0)
    End Sub

    ''' <summary>
    ''' After confirmation, opens consecutive devices from the list into consecutive slots, starting
    ''' at the clicked entry and the selected slot.
    ''' </summary>
    Private Sub ucDeviceViewer1_DeviceFill(ByVal index As Integer) Handles ucDeviceViewer1.DeviceFill
        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If MsgBox2(Me, GetText(Name, 67), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then
            Exit Sub
        End If
        Dim servercontext, deviceid As Short
        Dim viewerindex, listindex As Integer

        viewerindex = liveviewindex
        listindex = index
        servercontext = ucDeviceViewer1.servercontext

        ' Stops at the first device id of 0, when the slots run out, or at list index 128; with
        ' liveviewmode 4, slot 2 selected and entry 5 clicked, entries 5 and 6 go to slots 2 and
        ' 3.
        While True
            deviceid = ucDeviceViewer1.GetDevice(listindex)
            If deviceid <> 0 Then
                opendevice(viewerindex, servercontext, deviceid, 0)
                viewerindex += 1
                listindex += 1
                If viewerindex = liveviewmode OrElse listindex = 128 Then
                    Exit Sub
                End If
            Else
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Keeps the dragged device list and adds one red selection rectangle to Panel2 for each
    ''' device; dragflag then lets the move and drop handlers act.
    ''' </summary>
    Private Sub ucDeviceViewer1_DragStarted(ByVal devicelist As List(Of Short)) Handles ucDeviceViewer1.DragStarted
        Dim index As Integer
        Dim selection As cSelectionRectangle
        dragdevicelist = devicelist
        For index = 0 To dragdevicelist.Count - 1
            selection = New cSelectionRectangle(2, Color.Red)
            selection.AddToContainer(Panel2)
            dragselectorlist.Add(selection)
        Next
        dragflag = True
    End Sub

    Private Sub ucDeviceViewer1_DragMoved(ByVal screenpoint As Point) Handles ucDeviceViewer1.DragMoved
        If dragflag = False Then Exit Sub
        updatedragstatus(screenpoint)

    End Sub

    ''' <summary>
    ''' Runs a final status update at the drop point, opens the dragged devices into consecutive
    ''' slots from dragindex, then clears the drag selection.
    ''' </summary>
    Private Sub ucDeviceViewer1_DragDropped(ByVal screenpoint As Point) Handles ucDeviceViewer1.DragDropped
        If dragflag = False Then Exit Sub
        Dim index As Integer
        Dim servercontext, deviceid As Short
        updatedragstatus(screenpoint)
        If dragindex > -1 And dragcount > 0 Then
            servercontext = ucDeviceViewer1.servercontext
            For index = 0 To dragcount - 1
                deviceid = dragdevicelist(index)
                opendevice(dragindex + index, servercontext, deviceid, 0)
            Next
        End If
        resetdragselection()
    End Sub

    ''' <summary>
    ''' Finds the viewer under the pointer and how many dragged devices fit from there to the last
    ''' slot, and redraws the selection only when either value changes.
    ''' </summary>
    Private Sub updatedragstatus(ByVal screenpoint As Point)
        Dim index, index1 As Integer
        Dim screenindex, screencount As Integer
        screenindex = -1
        screencount = 0
        Dim screenpointclient As Point = Panel2.PointToClient(screenpoint)
        If liveviewtype > 0 Then
            For index = 0 To liveviewmode - 1
                If liveviewers(index).Bounds.Contains(screenpointclient) Then
                    screenindex = index
                    Exit For
                End If
            Next
            If screenindex > -1 Then
                screencount = dragdevicelist.Count
                ' The count is clipped to the remaining slots; with liveviewmode 9, the pointer
                ' over slot 7 and 4 devices, only 2 fit.
                index1 = liveviewmode - screenindex
                If screencount > index1 Then screencount = index1
            End If
            If (screenindex <> dragindex) Or (screencount <> dragcount) Then
                ' The normal selector is hidden while dragging over new slots, and dragreselect
                ' records that it was visible.
                If selector.Visible Then
                    selector.Visible = False
                    dragreselect = True
                End If
                dragindex = screenindex
                dragcount = screencount
                refreshdragselection()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears all drag selectors, then places the first dragcount of them on consecutive viewers
    ''' from dragindex; dragcount never exceeds the number of selectors because it is clipped to the
    ''' dragged list.
    ''' </summary>
    Private Sub refreshdragselection()
        Dim index As Integer
        For index = 0 To dragselectorlist.Count - 1
            dragselectorlist(index).DeselectControl(False)
        Next
        For index = 0 To dragcount - 1
            dragselectorlist(index).SelectControl(liveviewers(dragindex + index), 0, False, False)
        Next
        Panel2.Invalidate(False)
    End Sub


End Class
