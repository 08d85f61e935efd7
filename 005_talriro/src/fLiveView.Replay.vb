' Handles the live-view form's PTZ presets and tours, output pulses, audio, layout and full-screen
' mode, and the switch between live and replay viewing. Each viewer slot is described by parallel
' arrays indexed by slot: liveviewbaseservers holds a 1-based server context with 0 for an empty
' slot, and a nonzero liveviewclusterservers entry overrides both the server and the device.
' Device commands are built as string arrays and sent through commanders at the chosen context.
' switchviewtoreplay retargets slots to replay devices and keeps the live device in
' liveviewbasedevices2, and switchviewtolive restores it. audiomodeex records how audio was
' opened, so resetaudio knows what to close.
#Region "imports"

Imports GALVEFENControls
Imports SolreNoron
Imports IxleZa.ats
Imports IxleZa

#End Region

Partial Public Class fLiveView
  Inherits telmevia.fSkin

#Region "Methods"
#Region "Preset"
  ''' <summary>
  ''' Without edit mode the click moves the camera to the preset and remembers the id for the slot.
  ''' In edit mode a left click renames the preset and a right click clears it. Other mouse buttons
  ''' do nothing.
  ''' </summary>
  Private Sub UcPresets1_Preset(ByVal presetid As Integer, ByVal editmode As Boolean, ByVal button As MouseButtons) Handles UcPresets1.Preset
    Dim clustered As Boolean
    Dim presetname As String
    ' The stored server numbers are 1-based, so subtracting 1 gives the index used by servers and
    ' commanders. A base server of 3 gives context 2.
    Dim servercontext As Short = CShort(liveviewbaseservers(liveviewindex) - 1)
    Dim deviceid As Short = liveviewbasedevices(liveviewindex)
    clustered = liveviewclusterservers(liveviewindex) > 0
    ' A slot reached through a cluster uses the cluster server and device instead of the base
    ' pair.
    If clustered Then
      servercontext = CShort(liveviewclusterservers(liveviewindex) - 1)
      deviceid = liveviewclusterdevices(liveviewindex)
    End If
    If Not editmode Then
      ' The preset id is stored before the command is sent, so the slot keeps its last requested
      ' preset even if sendgotopreset returns early because no server is present.
      liveviewpresetids(liveviewindex) = presetid
      sendgotopreset(servercontext, deviceid, presetid, activeptzpriority)
    Else
      ' Device ids above 200 are refused with the common message before any permission lookup.
      If deviceid > 200 Then
        MsgBox2(Me, GetText("common", 21), MsgBoxStyle.Critical)
        Return
      End If
      If Not GetCameraPermission(False, servercontext, deviceid, CameraPermissions.ptzconfig) Then
        MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical)
        Return
      End If

      Select Case button
          'set the new preset name for this record
        Case System.Windows.Forms.MouseButtons.Left
          presetname = InputBox(Me, GetText(Name, 65), GetText(Name, 66), , , 20)
          ' When the input dialog returns Nothing, no command is sent.
          If presetname IsNot Nothing Then sendsetpreset(servercontext, deviceid, presetid, presetname)

          'delete this record
        Case System.Windows.Forms.MouseButtons.Right
          If MsgBox2(Me, GetText(Name, 69), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then Return
          ' Sending an empty name through the same setpreset command is how this handler removes a
          ' preset, and it happens only after the user confirms.
          sendsetpreset(servercontext, deviceid, presetid, "")

      End Select
    End If
  End Sub
  ''' <summary>
  ''' Sends a nine-field "ptz gotopreset" command: device, preset, a fixed "0", the default speed,
  ''' both user ids and the PTZ priority. It does nothing when no server object exists at that
  ''' context.
  ''' </summary>
  Private Sub sendgotopreset(ByVal servercontext As Short, ByVal deviceid As Short, ByVal presetid As Integer, ByVal priority As Integer)
    Dim params(8) As String
    If servers(servercontext) Is Nothing Then Return
    params(0) = "ptz"
    params(1) = "gotopreset"
    params(2) = SolreNor.cConvert.ToString(deviceid)
    params(3) = SolreNor.cConvert.ToString(presetid)
    params(4) = "0"
    params(5) = SolreNor.cConvert.ToString(DEFAULTSPEED)
    params(6) = SolreNor.cConvert.ToString(admin.userid)
    params(7) = SolreNor.cConvert.ToString(admin.userinternalid)
    params(8) = SolreNor.cConvert.ToString(priority)
    commanders(servercontext).SendCommand(params, 0, , , )
  End Sub
  ''' <summary>
  ''' Builds an eight-field "ptzconfig setpreset" command that carries the preset name in place of
  ''' speed and priority. Unlike sendgotopreset, it does not check servers before sending.
  ''' </summary>
  Private Sub sendsetpreset(ByVal servercontext As Short, ByVal deviceid As Short, ByVal presetid As Integer, ByVal presetname As String)
    Dim params(7) As String
    params(0) = "ptzconfig"
    params(1) = "setpreset"
    params(2) = SolreNor.cConvert.ToString(deviceid)
    params(3) = SolreNor.cConvert.ToString(presetid)
    params(4) = "0"
    params(5) = presetname
    params(6) = SolreNor.cConvert.ToString(admin.userid)
    params(7) = SolreNor.cConvert.ToString(admin.userinternalid)
    commanders(servercontext).SendCommand(params, 0, , , )
  End Sub
#End Region

#Region "Tour"
  Private Sub UcPanelButton9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton9.Click
    ' The checks run in a fixed order, each with its own message: a selected slot, active PTZ on
    ' it, a device id of 200 or less, tour-config permission, and finally the subordinate-PTZ
    ' offset check.
    If liveviewindex = -1 Then
      MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical)
      Return
    End If

    If Not liveviewers(liveviewindex).IsPTZActive Then
      MsgBox2(Me, GetText(Name, 59), MsgBoxStyle.Critical)
      Return
    End If

    Dim servercontext As Short = CShort(liveviewbaseservers(liveviewindex) - 1)
    Dim deviceid As Short = liveviewbasedevices(liveviewindex)
    If liveviewclusterservers(liveviewindex) > 0 Then
      servercontext = CShort(liveviewclusterservers(liveviewindex) - 1)
      deviceid = liveviewclusterdevices(liveviewindex)
    End If
    If deviceid > 200 Then
      MsgBox2(Me, GetText("common", 21), MsgBoxStyle.Critical)
      Return
    End If

    If Not GetCameraPermission(False, servercontext, deviceid, CameraPermissions.ptztourconfig) Then
      MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical)
      Return
    End If

    ' When subordinate PTZ is supported, a viewer showing a detail offset cannot open the tour
    ' dialog; this is reported as information rather than as an error.
    If supportssubordinateptz Then
      If liveviewers(liveviewindex).DetailOffset Then
        MsgBox2(Me, GetText(Name, 108), MsgBoxStyle.Information)
        Return
      End If
    End If

    ' tourdialogopen stays True only while the modal dialog is shown, and the dialog is disposed
    ' before the flag is cleared.
    tourdialogopen = True
    tourdialog = New fTour
    tourdialog.Setup(servercontext, deviceid, activeptzpriority)
    tourdialog.ShowDialog(Me)
    tourdialog.Dispose()
    tourdialogopen = False
  End Sub
#End Region

#Region "PTZ"
  ''' <summary>
  ''' Pan/tilt and zoom events from the PTZ control are passed unchanged to the shared handlers
  ''' together with their source value.
  ''' </summary>
  Private Sub UcPTZ1_PanTilt(ByVal panvalue As Integer, ByVal tiltvalue As Integer, ByVal source As Integer) Handles UcPTZ1.PanTilt
    ptzpantilthandler(panvalue, tiltvalue, source)
  End Sub
  Private Sub UcPTZ1_Zoom(ByVal zoomvalue As Integer, ByVal source As Integer) Handles UcPTZ1.Zoom
    ptzzoomhandler(zoomvalue, source)
  End Sub
  ''' <summary>
  ''' The PTZ control is reset when the form loses activation, but only if a slot is selected, it
  ''' has a base server, and PTZ is active on it.
  ''' </summary>
  Private Sub fLiveView_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
    If liveviewindex <= -1 Then Return

    If liveviewbaseservers(liveviewindex) <= 0 Then Return

    If liveviewers(liveviewindex).IsPTZActive Then UcPTZ1.Reset()
  End Sub
#End Region

#Region "User select liveviewer closing"
  Private Sub UcPanelButton10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton10.Click
    If liveviewindex = -1 Then
      MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical)
      Return
    End If

    If Not GetCommonPermission(CommonPermissions.modify, True) Then
      MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical)
      Return
    End If

    ' Closing a viewer in view type 1 marks the live view as changed.
    If liveviewtype = 1 Then liveviewchange = True
    ' The automode and the audio tied to this slot are closed before the viewer itself.
    If automodes(liveviewindex) IsNot Nothing Then closeautomode(liveviewindex)
    resetaudio(liveviewindex)

    liveviewers(liveviewindex).Close()
    ' Zeroing every slot array marks the slot as empty, because the rest of the code treats a
    ' server value of 0 as "no device".
    liveviewbaseservers(liveviewindex) = 0
    liveviewbasedevices(liveviewindex) = 0
    liveviewbasedevices2(liveviewindex) = 0
    liveviewclusterservers(liveviewindex) = 0
    liveviewclusterdevices(liveviewindex) = 0
    liveviewpresetids(liveviewindex) = 0
    resetdevicecontext(liveviewindex, DEVICECONTEXT.all)
  End Sub

#End Region

#Region "User select liveviewer output activation"
  ''' <summary>
  ''' Unlike the other handlers, this one does not test liveviewindex for -1 before indexing the
  ''' slot arrays.
  ''' </summary>
  Private Sub UcOutputs1_Activate(ByVal output As Integer, ByVal pulsetime As Integer, ByVal persistflag As Boolean) Handles UcOutputs1.Activate
    Dim params(4) As String
    Dim dServerContext As Short = CShort(liveviewbaseservers(liveviewindex) - 1)
    Dim dDeviceID As Short = liveviewbasedevices(liveviewindex)
    If liveviewclusterservers(liveviewindex) > 0 Then
      dServerContext = CShort(liveviewclusterservers(liveviewindex) - 1)
      dDeviceID = liveviewclusterdevices(liveviewindex)
    End If
    ' With persistflag set, the pulse time is stored for the device before the pulse is sent, so a
    ' later activation can reuse it.
    If persistflag = True Then
      setdeviceoutputpulsetime(dServerContext, dDeviceID, pulsetime)
    End If
    params(0) = "output"
    params(1) = "pulse"
    params(2) = SolreNor.cConvert.ToString(dDeviceID)
    params(3) = SolreNor.cConvert.ToString(output)
    params(4) = SolreNor.cConvert.ToString(pulsetime)
    commanders(dServerContext).SendCommand(params, 0, , , )
  End Sub
#End Region

#Region "Audio handling"
  ''' <summary>
  ''' audiomodeex is one value for the whole form rather than per slot, so this closes whichever
  ''' audio path is open and then marks index as having no attached audio. Negative indexes and the
  ''' closed state (0) return at once.
  ''' </summary>
  Private Sub resetaudio(ByVal index As Integer)

    If index < 0 Then Return
    If audiomodeex = 0 Then Return

    ' Mode 1 is the separate audio receiver. Modes 2 and 3 play through the viewer's stream and
    ' are muted there.
    Select Case audiomodeex
      Case 1 ' audio from event
        audioreceiver.CloseMedia()
      Case 2, 3 ' audio from streams
        liveviewers(index).MuteAudio()
    End Select

    ' Mode 3 is replay audio, so the two players and the replay engine's audio device are also
    ' reset.
    If audiomodeex = 3 Then
      audiodsoundplayer.Reset()
      audiowaveplayer.Reset()
      replayengine.ResetAudioDevice()
    End If
    audiomodeex = 0

    attachedaudio(index) = False
  End Sub
  ''' <summary>
  ''' Chooses how to play audio for a slot by reading the device row and the row for stream 1 from
  ''' the base server's dataset, or from clusterinfo when the slot is clustered. The result is
  ''' recorded in audiomodeex: 1 for the receiver, 2 for live stream audio, 3 for replay stream
  ''' audio.
  ''' </summary>
  Private Sub tryopenaudio(ByVal index As Integer)
    Dim separateaudiodevice, hasaudiomode As Boolean, servercontext, clustercontext, deviceid As Short
    Dim retdevicerows() As cServerDataSet.DEVICESRow
    Dim retstreamrows() As cServerDataSet.STREAMSRow

    servercontext = CShort(liveviewbaseservers(index) - 1)
    ' An unclustered slot stores 0 here, so clustercontext becomes -1 and the base server's
    ' dataset is used.
    clustercontext = CShort(liveviewclusterservers(index) - 1)
    deviceid = liveviewbasedevices(index)
    If clustercontext = -1 Then
      retdevicerows = CType(servers(servercontext).serverdataset.DEVICES.Select("id=" + SolreNor.cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
      retstreamrows = CType(servers(servercontext).serverdataset.STREAMS.Select("deviceid=" + SolreNor.cConvert.ToString(deviceid) + " AND streamid=1"), cServerDataSet.STREAMSRow())
    Else
      retdevicerows = CType(clusterinfo(CShort(servercontext + 1)).dataset.DEVICES.Select("id=" + SolreNor.cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
      retstreamrows = CType(clusterinfo(CShort(servercontext + 1)).dataset.STREAMS.Select("deviceid=" + SolreNor.cConvert.ToString(deviceid) + " AND streamid=1"), cServerDataSet.STREAMSRow())
    End If

    ' If no device row exists, nothing is opened and attachedaudio is left unchanged.
    If UBound(retdevicerows) = -1 Then Return
    hasaudiomode = retdevicerows(0).audiomode > 0
    ' A device counts as a separate audio device only when it has an audio device id and no audio
    ' mode. Audio mode 2 with device id 7 gives False here, while audio mode 0 with device id 7
    ' gives True.
    separateaudiodevice = retdevicerows(0).audiodeviceid > 0 And Not hasaudiomode

    If Not recordviewopen Then
      If separateaudiodevice Then
        audioreceiver.OpenMedia(CShort(liveviewbaseservers(index) - 1), CShort(liveviewclusterservers(index) - 1), liveviewbasedevices(index))
        audiomodeex = 1
      Else
        ' Without a separate device, a video-and-audio stream goes to the receiver only if the
        ' device has an audio mode. Otherwise nothing is opened and audiomodeex stays 0. Any other
        ' media type plays through the viewer.
        If retstreamrows(0).mediatypeid = MediatypeEnum.videoandaudio Then
          If hasaudiomode Then
            audioreceiver.OpenMedia(CShort(liveviewbaseservers(index) - 1), CShort(liveviewclusterservers(index) - 1), liveviewbasedevices(index))
            audiomodeex = 1
          End If
        Else
          liveviewers(index).PlayAudio()
          audiomodeex = 2
        End If
      End If
    Else
      ' In replay view the viewer always plays audio, and the replay engine is told which base
      ' server and device supply it.
      liveviewers(index).PlayAudio()
      audiomodeex = 3

      replayengine.SetAudioDevice(CShort(liveviewbaseservers(index) - 1), liveviewbasedevices(index))
    End If

    ' The slot is marked as attached even when the video-and-audio branch opened nothing.
    attachedaudio(index) = True
  End Sub
  Private Sub updateaudiovolumelevel(ByVal level As Integer)
    Dim dlevel As Single, leftlevel As Integer, rightlevel As Integer

    dlevel = level

    ' The level is scaled linearly onto 0 to UShort.MaxValue, the same for both channels. A level
    ' of half MAXAUDIOVOLUMELEVEL gives 32767.5, which CInt rounds to 32768.
    leftlevel = CInt((dlevel / MAXAUDIOVOLUMELEVEL * UShort.MaxValue))
    rightlevel = CInt((dlevel / MAXAUDIOVOLUMELEVEL * UShort.MaxValue))
    audioreceiver.SetVolume(leftlevel, rightlevel)
    audiodsoundplayer.SetVolume(leftlevel, rightlevel)
    audiowaveplayer.SetVolume(leftlevel, rightlevel)
  End Sub
#End Region

#Region "Audio interface"
  Private Sub UcPanelButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton4.Click
    Dim clustered As Boolean
    Dim deviceid As Short

    If liveviewindex = -1 Then
      MsgBox2(Me, GetText(Name, 56), MsgBoxStyle.Critical)
      Return
    End If

    If Not verifydevicecontext(liveviewindex) Then Return
    ' The button does nothing while any audio is already open, because audiomodeex covers the
    ' whole form.
    If audiomodeex > 0 Then Return

    Dim servercontext As Short = CShort(liveviewbaseservers(liveviewindex) - 1)
    deviceid = liveviewbasedevices(liveviewindex)
    clustered = liveviewclusterservers(liveviewindex) > 0
    ' The view permission check is skipped while the replay view is open.
    If Not recordviewopen AndAlso Not GetCameraPermission(clustered, servercontext, deviceid, CameraPermissions.view) Then
      MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical)
      Return
    End If

    tryopenaudio(liveviewindex)
  End Sub
  Private Sub UcPanelButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton5.Click
    resetaudio(liveviewindex)
  End Sub
#End Region

  Private Sub UcPanelButton12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton12.Click
    Dim organizerform As fOrganizer

    ' The organizer needs modify permission. LiveChanged is raised after the dialog closes,
    ' whatever the dialog result was.
    If Not GetCommonPermission(CommonPermissions.modify, True) Then
      MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical)
      Return
    End If

    organizerform = New fOrganizer
    organizerform.ShowDialog(Me)
    organizerform.Dispose()
    RaiseEvent LiveChanged()
  End Sub

  ''' <summary>
  ''' Returns True only when the source has no alarm-view rows and is not itself a device. The
  ''' position sort order does not affect the result.
  ''' </summary>
  Private Function iseventviewtotalempty2(ByVal eventsourceid As Integer) As Boolean
    Dim alarmviewrows() As cAdministratorDataSet.EVENTDEVICESRow
    alarmviewrows = CType(administratordataset.EVENTDEVICES.Select("eventsourceid=" + SolreNor.cConvert.ToString(eventsourceid) + " AND alarmview=1", "[position]"), cAdministratorDataSet.EVENTDEVICESRow())
    If UBound(alarmviewrows) = -1 And Not cCommon.IsEventSourceDevice(eventsourceid) Then Return True Else Return False
  End Function

  ''' <summary>
  ''' Returns the smallest layout size that can hold devicecount viewers, and 0 for none. When
  ''' BinarySearch finds no exact match it returns the complement of the next larger entry's index.
  ''' A count of 5 gives index 2 and so 6, and a count of 10 gives 12. The array must stay in
  ''' ascending order for this search to work.
  ''' </summary>
  Private Function getviewmode(ByVal devicecount As Integer) As Integer
    Dim modeindex As Integer
    Dim modearray() As Integer = {1, 4, 6, 8, 9, 12, 15, 16, 18, 20, 24, 25, 28, 35, 36, 40, 48, 49, 54, 60, _
                                  63, 64, 70, 81, 84, 91, 96, MAXVIEWERS}

    If devicecount = 0 Then
      Return 0
    Else
      modeindex = Array.BinarySearch(modearray, devicecount)
      If modeindex >= 0 Then
        Return modearray(modeindex)
      Else
        modeindex = Not modeindex
        Return modearray(modeindex)
      End If
    End If
  End Function
#End Region

#Region "Snapshot handling"
  Private Sub UcPanelButton13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton13.Click
    RaiseEvent OpenSnapshotForm()
  End Sub

  ''' <summary>
  ''' Does nothing when the requested state is already current. Full mode hides the side and bottom
  ''' panels and sizes Panel2 to the client area minus a 7-pixel margin scaled by the DPI factors.
  ''' </summary>
  Private Sub togglefullscreen(ByVal full As Boolean)
    If liveviewfull = full Then Return

    If full Then
      Panel1.Visible = False
      Panel3.Visible = False

      Panel2.Size = New Size(CInt(Me.ClientSize.Width - 7 * monitordpixfactor), CInt(Me.ClientSize.Height - 7 * monitordpiyfactor))

      ' In full mode hotimage is the only way back with the mouse: moving over it calls
      ' togglefullscreen(False).
      hotimage.Visible = True
    Else
      hotimage.Visible = False
      ' Leaving full mode sizes Panel2 to end where Panel3 starts on the left and Panel1 starts at
      ' the top, and only then shows those panels again.
      Panel2.Size = New Size(Panel3.Left, Panel1.Top)
      Panel1.Visible = True
      Panel3.Visible = True
    End If
    liveviewfull = full
  End Sub

  Private Sub IcImageBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox8.Click
    togglefullscreen(True)
  End Sub

  Private Sub IcImageBox9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles hotimage.MouseMove
    togglefullscreen(False)
  End Sub
#End Region
  Private Sub UcMenuBar1_MenuClick(ByVal name As String) Handles UcMenuBar1.MenuClick
    ' Any menu change first leaves replay, so choosing "replay" while replay is open switches to
    ' live and back again. The replay state is rebuilt with recordblockoffset.
    If recordviewopen Then
      recordviewopen = False
      switchviewtolive()
    End If
    ' Only the panel matching the menu name is shown. SPanel5 and SPanel6 are hidden only in
    ' replay, where SPanel2 is shown instead.
    IcPanel1.Visible = name = "basic"
    IcPanel2.Visible = name = "events"
    IcPanel3.Visible = name = "replay"
    SPanel5.Visible = name <> "replay"
    SPanel6.Visible = name <> "replay"
    SPanel2.Visible = name = "replay"
    If name = "replay" Then
      recordviewopen = True
      switchviewtoreplay(recordblockoffset)
    End If
  End Sub

  Private Sub UcMenuBar1_ValidateClick(ByVal name As String, ByRef validate As Boolean) Handles UcMenuBar1.ValidateClick
    If name <> "replay" Then
      validate = True
      Return
    End If
    ' Replay is refused without a message when no view is loaded, and with a message when more
    ' than 9 viewers are shown.
    If liveviewtype = 0 Then
      validate = False
      Return
    End If
    If liveviewmode > 9 Then
      MsgBox2(Me, GetText(Me.Name, 36), MsgBoxStyle.Critical)
      validate = False
      Return
    End If
    validate = True
  End Sub

  Private Sub Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Resize
    ' Centres the message box horizontally. With a panel 800 wide and a box 200 wide, Left becomes
    ' 300.
    Dim newleft As Integer = CInt((Panel2.Width - ucMsgTextBox1.Width) / 2)
    ucMsgTextBox1.Left = newleft
    If liveviewtype <= 0 Then Return
    ' In replay detail mode only the viewer at replayindex is laid out, as a single-viewer layout.
    If replaydetail = False Then
      placeliveviewers(liveviewmode)
    Else
      placeliveviewers(1, replayindex)
    End If
    refreshdragselection()
  End Sub

  Private Sub fLiveView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
    Select Case e.KeyCode
      Case Keys.F12
        If liveviewfull Then
          togglefullscreen(False)
        Else
          togglefullscreen(True)
        End If
    End Select
  End Sub
#Region "Replay"
  ''' <summary>
  ''' switch to replay from live
  ''' </summary>
  ''' <param name="blockoffset">prevent offset to replay devices</param>
  Private Sub switchviewtoreplay(ByVal blockoffset As Boolean)
    ' The event timer is turned off before the liveviewtype check, so it also stays off when no
    ' view is loaded.
    Dim replayslots As New List(Of Integer)
    Dim retdeviceid As Short
    Dim openindex As Integer
    eventtimer.Enabled = False
    If liveviewtype = 0 Then Return
    Dim selectedviewer As Integer = liveviewindex
    Dim retrecordoffsetcolls() As Integer

    ' The selected viewer is deselected while streams change and is reselected once the replay
    ' streams are opened.
    If selectedviewer > -1 Then selectviewer(-1, False)

    ReDim retrecordoffsetcolls(liveviewmode - 1)
    ' for each device Break real automode sequence
    For i As Integer = 0 To liveviewmode - 1
      If automodes(i) IsNot Nothing Then automodes(i).Break()
      If liveviewbaseservers(i) > 0 Then
        'save the recordoffset for later use
        retrecordoffsetcolls(i) = liveviewers(i).RecordOffset
        'stop and dispose all live streams
        liveviewers(i).CloseMedia()

        'stop the device info timer
        liveviewers(i).HideVideoText2()
      End If
    Next

    'start the replay gui
    UcRecStatViewer1.SetMode(liveviewmode)

    'reset the replayengine and give it a new windowhandle for host messages
    replayengine.Init(Me.liveviewwindow, recordextended, recordcompatibilitymode)

    'Try to open devices that can participate in replay
    For i As Integer = 0 To liveviewmode - 1
      ' The replay device is the base device plus the viewer's record offset, unless blockoffset
      ' is set. Base device 5 with offset 100 gives 105. If the result is outside 1 to 200, or the
      ' viewer's TryOpenMedia returns less than 1, the slot keeps device 5.
      If liveviewbaseservers(i) > 0 And liveviewclusterservers(i) = 0 Then
        retdeviceid = liveviewbasedevices(i)
        If Not blockoffset Then retdeviceid += retrecordoffsetcolls(i)

        If retdeviceid < 1 Or retdeviceid > 200 Then
          retdeviceid = liveviewbasedevices(i)
        ElseIf liveviewers(i).TryOpenMedia(CShort(liveviewbaseservers(i) - 1), CShort(liveviewclusterservers(i) - 1), retdeviceid, liveviewwindow + 4) < 1 Then
          retdeviceid = liveviewbasedevices(i)
        End If
        ' put in a holder for later opening of normal or replay device
        liveviewbasedevices2(i) = liveviewbasedevices(i)

        'put new device in view
        liveviewbasedevices(i) = retdeviceid

        'prepare replay engine for offering replay on this device
        replayengine.PrepareDevice(CShort(liveviewbaseservers(i) - 1), retdeviceid, GetCameraRecordLimit(CShort(liveviewbaseservers(i) - 1), retdeviceid))
        ' Only base-server slots join replay. Cluster slots are left out of replayslots but are still
        ' switched to record mode below.
        replayslots.Add(i)
      End If
      'switch to playback replayer type
      liveviewers(i).SetRecordMode(True)
    Next

    'open the playback streams
    For i As Integer = 0 To replayslots.Count - 1
      ' Playback streams are opened only after every slot has been prepared in the replay engine
      ' and switched to record mode.
      openindex = replayslots(i)
      liveviewers(openindex).OpenMedia(CShort(liveviewbaseservers(openindex) - 1), CShort(liveviewclusterservers(openindex) - 1), liveviewbasedevices(openindex), liveviewwindow + 4)
    Next

    'reselect previous selected viewer
    If selectedviewer > -1 Then selectviewer(selectedviewer, False)

    ' when nothing is set we round the last replaytime to the nearest second
    If lastreplaytime = Nothing Then
      ' The one-second step back followed by RoundSecond gives a start time on a whole second.
      lastreplaytime = Now.AddSeconds(-1)
      RoundSecond(lastreplaytime)
    End If

    ' The seek here is repeated once by seektimer_Tick.
    replayengine.AbsoluteSeek(lastreplaytime, True)
    'start the recover mechanism in this timer 
    seektimer.Enabled = True

    refreshrecordingstates2()
  End Sub

  ''' <summary>
  ''' One-shot timer: it turns itself off, skips the seek if replay has been closed in the meantime,
  ''' and otherwise pauses the controller and viewers before seeking again to lastreplaytime.
  ''' </summary>
  Private Sub seektimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles seektimer.Tick
    seektimer.Enabled = False
    If Not recordviewopen Then Return

    UcReplayController1.ResetDirection()
    updatemediadirection(0, False)

    replayengine.AbsoluteSeek(lastreplaytime, True)

  End Sub
  Private Sub switchviewtolive()
    ' Detail mode is left first, and seektimer is stopped so that a pending tick cannot seek once
    ' live view is back.
    If replaydetail = True Then togglereplaymodedetail()

    seektimer.Enabled = False
    audiorefuse(False)
    If liveviewtype = 0 Then Return
    replayengine.Reset(True)
    UcReplayController1.ResetDirection()
    UcRecStatViewer1.Clear()
    playmediadirection = 0
    playmediapaused = False
    ' Storage, direction and pause state are reset so that the next replay session starts from
    ' defaults.
    replayengine.Storage = 0

    UcRecStatViewer1.BaseColor = Color.SteelBlue
    UcPanelButton27.SilentCheck(True)
    UcPanelButton28.SilentCheck(False)

    ' save which viewer was selected
    Dim selectedviewer As Integer = liveviewindex

    ' deselect current viewer
    If selectedviewer > -1 Then selectviewer(-1, False)

    ' close all viewers for playback
    For i As Integer = 0 To liveviewmode - 1
      If liveviewbaseservers(i) > 0 Then
        liveviewers(i).CloseMedia()
      End If
    Next

    'reopen the devices for live mode 
    Dim livestream As Integer
    For i As Integer = 0 To liveviewmode - 1

      livestream = getlivestream(i)
      If liveviewbaseservers(i) > 0 Then

        ' A slot that had an automode resumes that sequence instead of opening a stream, matching
        ' the Break done when replay started.
        If automodes(i) Is Nothing Then
          'open live streams
          If liveviewbasedevices2(i) > 0 Then liveviewbasedevices(i) = liveviewbasedevices2(i)
          liveviewers(i).OpenMedia(CShort(liveviewbaseservers(i) - 1), CShort(liveviewclusterservers(i) - 1), liveviewbasedevices(i), livestream)
        Else
          automodes(i).Resume()
        End If
      End If
      ' The holder is cleared for every slot, empty ones included, so a stale value cannot be
      ' restored later.
      liveviewbasedevices2(i) = 0
      'switch to live index (fetch livestreams)
      liveviewers(i).SetRecordMode(False)

    Next

    'reselect previous selected viewer
    If selectedviewer > -1 Then selectviewer(selectedviewer, False)

    refreshrecordingstates2()
  End Sub
  ''' <summary>
  ''' Passes a viewer's connection id to the replay engine so that it can pair the connection with
  ''' the server and device.
  ''' </summary>
  Private Sub liveviewerconnectedhandler(ByVal sender As Object, ByVal servercontext As Short, ByVal deviceid As Short, ByVal connectionid As Long)
    replayengine.ConnectDevice(servercontext, deviceid, connectionid)
  End Sub
  Private Sub UcReplayController1_Skip(ByVal direction As Integer) Handles UcReplayController1.Skip
    ' A recordspan of exactly one tick selects stepping from a viewer's last timestamp. That is
    ' allowed only with one viewer or in detail mode, because the timestamp comes from viewer 0 or
    ' from replayindex.
    If recordspan.Ticks = 1 And liveviewmode > 1 And Not replaydetail Then
      MsgBox2(Me, GetText(Name, 109), MsgBoxStyle.Critical)
      Return
    End If

    ' Playback is paused before either seek, so the controller and viewers agree on a stopped
    ' state.
    UcReplayController1.ResetDirection()
    updatemediadirection(0, False)

    If recordspan.Ticks = 1 Then
      Dim index As Integer
      If Not replaydetail Then
        index = 0
      Else
        index = replayindex
      End If
      Dim lasttimestamp As Long = liveviewers(index).GetLastTimestamp
      ' A viewer with no timestamp yet (0) cannot step, and the skip is dropped.
      If lasttimestamp = 0 Then Return
      lasttimestamp += direction
      replayengine.AbsoluteSeek(lasttimestamp, True, direction)
    Else
      replayengine.RelativeSeek(recordspan, direction)
    End If
    ' After a skip, audio is refused and both players are cleared.
    audiorefuse(True)
    audiodsoundplayer.Reset()
    audiowaveplayer.Reset()
  End Sub

  Private Sub UcReplayController1_SpeedChanged(ByVal numerator As Integer, ByVal denominator As Integer) Handles UcReplayController1.SpeedChanged
    replayengine.ChangeSpeed(numerator, denominator)
    ' Audio is refused at any speed other than 1/1 and is allowed again only at normal speed while
    ' the direction is 1.
    If numerator <> 1 Or denominator <> 1 Then
      audiorefuse(True)
      audiodsoundplayer.Reset()
      audiowaveplayer.Reset()
    ElseIf UcReplayController1.GetDirection = 1 Then
      audiorefuse(False)
    End If
    updatemediaspeed(numerator, denominator)
  End Sub
  Private Sub updatemediaspeed(ByVal numerator As Integer, ByVal denominator As Integer)
    If liveviewtype <= 0 Then Return
    For t As Integer = 0 To liveviewmode - 1
      liveviewers(t).SetMediaSpeed(numerator, denominator)
    Next
  End Sub

  ''' <summary>
  ''' Direction 0 pauses the engine, and any other value plays in that direction. Audio is kept only
  ''' when the speed is 1.0 and the direction is neither 0 nor -1.
  ''' </summary>
  Private Sub UcReplayController1_DirectionChanged(ByVal direction As Integer) Handles UcReplayController1.DirectionChanged
    Dim pause As Boolean
    Select Case direction
      Case 0
        replayengine.Pause()
        pause = True
      Case Else
        replayengine.Play(direction)
    End Select
    If direction = 0 Or direction = -1 Then 'pause or playback mode
      audiorefuse(True)
      audiodsoundplayer.Reset()
      audiowaveplayer.Reset()
    ElseIf UcReplayController1.GetSpeed = 1.0 Then
      audiorefuse(False)
    End If

    updatemediadirection(direction, pause)
  End Sub
  Private Sub updatemediadirection(ByVal direction As Integer, ByVal pause As Boolean)
    ' The last direction and pause state are cached, so repeated events with the same values do
    ' not reach the viewers again.
    If direction = playmediadirection And pause = playmediapaused Then Return

    playmediadirection = direction
    playmediapaused = pause

    If liveviewtype <= 0 Then Return

    For t As Integer = 0 To liveviewmode - 1
      liveviewers(t).SetMediaDirection(direction, pause)
    Next
  End Sub
  ''' <summary>
  ''' The span dialog opens with a 10-minute default. recordspan and the controller texts change
  ''' only when the user confirms with OK.
  ''' </summary>
  Private Sub UcReplayController1_SkipSetup() Handles UcReplayController1.SkipSetup
    Dim spanform As New fSpanSetup
    spanform.Setup(TimeSpan.FromMinutes(10), True)
    If spanform.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
      recordspan = spanform.resulttimespan
      UcReplayController1.SetTexts(spanform.resulttimespantext)
    End If
    spanform.Dispose()
  End Sub
  Private Sub UcRecStatViewer1_AbsoluteTimeChanged(ByVal absolutetime As Date) Handles UcRecStatViewer1.AbsoluteTimeChanged
    ' recordinsideevent is True only while this seek runs, so other code can tell that the seek
    ' came from the status viewer.
    recordinsideevent = True
    UcReplayController1.ResetDirection()
    updatemediadirection(0, False)
    Dim result As Boolean = replayengine.AbsoluteSeek(absolutetime, True)
    ' The audio players are cleared only when the seek succeeds.
    If result Then
      audiorefuse(True)
      audiodsoundplayer.Reset()
      audiowaveplayer.Reset()
    End If
    recordinsideevent = False
  End Sub

  ''' <summary>
  ''' Supplies the replay clock only in replay view with a single viewer or in detail mode. In every
  ''' other case, and when the viewer has no timestamp yet, replaytimestamp is returned unchanged.
  ''' </summary>
  Private Sub replayengine_NeedClock(ByRef replaytimestamp As Long) Handles replayengine.NeedClock
    Dim lasttimestamp As Long
    Dim index As Integer

    If recordviewopen = False Then Return
    If (liveviewmode <> 1) And (replaydetail = False) Then Return

    If Not replaydetail Then
      index = 0
    Else
      index = replayindex
    End If
    lasttimestamp = liveviewers(index).GetLastTimestamp
    If lasttimestamp = 0 Then Return
    replaytimestamp = lasttimestamp
  End Sub

#End Region

End Class
