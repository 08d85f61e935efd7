Imports System.Net
Imports solrenor
Imports solrenoron
Imports lanradex
Imports atscontrols2
Imports pelbera
Imports ixleza

''' <summary>
''' Defines a receiver for audio media streams.
''' </summary>
Public Class cAudioReceiver

#Region "Variables Declaration"

    ''' <summary>The current server context.</summary>
    Private servercontext As Short = -1

    ''' <summary>The device id.</summary>
    Private deviceid As Short

    ' Required networking objects.
    Private mediareceiver As cMediaReceiver
    Private localendpoint As IPEndPoint
    Private remoteendpoint As IPEndPoint

    ' Required internal variables.
    Private connecting As Boolean
    Private connectionid As Long
    Private attached As Boolean

    Private audiowaveplayer As New cWAVEAudioPlayer
    Private audiodsoundplayer As New cDSOUNDAudioPlayer

#End Region

#Region "Public Methods"

    Public Sub OpenMedia(ByVal baseservercontext As Short, ByVal clusterservercontext As Short, ByVal deviceid As Short)

        Dim iscluster As Boolean = (clusterservercontext > -1)
        ' A cluster context of -1 or lower means no cluster. Any value from 0 up selects the
        ' cluster server.
        servercontext = CShort(IIf(iscluster, clusterservercontext, baseservercontext))
        ' A cluster server addresses the device as deviceid + 200, e.g. device 5 is sent as 205.
        ' The sum is an Integer, so CShort throws if it exceeds Short.MaxValue.
        Me.deviceid = CShort(IIf(iscluster, deviceid + 200, deviceid))

        ' Open media core.
        openmediacore()

    End Sub

    Public Sub CloseMedia()

        Dim pars(6) As String

        ' Check attach state.
        If Not attached Then
            ' CloseMedia does nothing unless openmediacore has completed. attached is cleared
            ' first so that samplehandler drops samples arriving during teardown.
            Exit Sub
        Else
            attached = False
        End If

        ' Do events unregister.
        mediareceiver.UnregisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, Nothing)
        mediareceiver.Close()

        ' Command "media close userid userinternalid deviceid connectionid mediatype(2)".
        pars(0) = "media"
        pars(1) = "close"
        pars(2) = cConvert.ToString(galvefen.admin.userid)
        pars(3) = cConvert.ToString(galvefen.admin.userinternalid)
        pars(4) = cConvert.ToString(deviceid)
        pars(5) = cConvert.ToString(connectionid)
        pars(6) = "2"
        ' The close command must carry the same offset deviceid and connectionid as the open
        ' command, so it is sent before connectionid is reset.
        galvefen.commanders(servercontext).SendCommand(pars, 0, False, 0, False)

        ' Reset connectionid.
        connectionid = 0

        ' Close the audio players.
        audiowaveplayer.Close()
        audiodsoundplayer.Close()

    End Sub

    ''' <summary>
    ''' Both players get the volume because each sample's subtype decides which one renders it.
    ''' </summary>
    Public Sub SetVolume(ByVal leftvolumelevel As Integer, ByVal rightvolumelevel As Integer)
        audiowaveplayer.SetVolume(leftvolumelevel, rightvolumelevel)
        audiodsoundplayer.SetVolume(leftvolumelevel, rightvolumelevel)
    End Sub

#End Region

#Region "Misc. Members"

    ' These are the core members.

    Private Sub openmediacore()

        Dim address As String
        Dim port As Integer

        ' Get the profile.
        Dim profile As String = galvefen.servers(servercontext).profile

        ' Select profile.
        Select Case profile

            Case "LOCAL" ' Multicast
                ' Find address.
                Dim addresses() As String = cCommon.GetMulticastAddressesIPv4(CShort(servercontext + 1), deviceid)
                ' Both the address slot and the port offset use 2, the same value sent as
                ' mediatype in the media commands.
                address = addresses(2)
                ' Find port.
                port = galvefen.atssystem.multicastmediaportex + cCommon.GetMulticastPortOffset(deviceid, 2)
                localendpoint = New IPEndPoint(IPAddress.Any, port)
                remoteendpoint = New IPEndPoint(IPAddress.Parse(address), port)
                ' Create UDP receiver.
                mediareceiver = galvefen.netmanager.CreateUDPReceiver(localendpoint, remoteendpoint)

            Case "DEFAULT" ' LAN
                ' Find address.
                address = galvefen.servers(servercontext).lanaddress
                localendpoint = New IPEndPoint(IPAddress.Any, galvefen.atssystem.serverport)
                remoteendpoint = New IPEndPoint(IPAddress.Parse(address), galvefen.atssystem.serverport)
                ' Create TCP receiver.
                mediareceiver = galvefen.netmanager.CreateTCPReceiver(localendpoint, remoteendpoint)

            Case "REMOTE" ' WAN
                ' Find address.
                address = galvefen.servers(servercontext).wanaddress2
                localendpoint = New IPEndPoint(IPAddress.Any, galvefen.servers(servercontext).wanport)
                remoteendpoint = New IPEndPoint(IPAddress.Parse(address), galvefen.servers(servercontext).wanport)
                ' Create TCP receiver.
                mediareceiver = galvefen.netmanager.CreateTCPReceiver(localendpoint, remoteendpoint)

        End Select

        ' Do events registration.
        mediareceiver.RegisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, Nothing, Nothing)

        ' Check for multicast/unicast.
        If profile = "DEFAULT" Or profile = "REMOTE" Then
            ' For the TCP profiles, connectionid stays Long.MaxValue until connectionhandler
            ' replaces it. A close sent before that carries this value. Multicast keeps the
            ' previous value, which is 0 after a close.
            connectionid = Long.MaxValue
        End If

        ' Do connection.
        If Not mediareceiver.Connected And Not mediareceiver.Connecting Then
            ' The flag is set before Connect so that connectionhandler sees it even if it is
            ' raised during the call.
            connecting = True
            mediareceiver.Connect(4)
        End If
        ' attached is set even when the receiver was already connected, so samples render from
        ' here on.
        attached = True

    End Sub

    Private Sub connectionhandler(ByVal id As Long, ByVal userdata As Object)

        Dim pars(7) As String

        ' Check the status flag.
        If Not connecting Then
            Exit Sub
        Else
            connecting = False
        End If

        ' Select id generation mode.
        If id = 0 Then
            ' This is a multicast connection, we need to generate internally a local id.
            connectionid = -Threading.Interlocked.Increment(galvefen.multicastconnectionid)
        Else
            ' This is a unicast or a single multicast connection, we use the connection id from the server.
            connectionid = id
        End If

        ' Command "media open userid userinternalid deviceid connectionid mediatype(2) priority(-1 current user id or existing translator device id)".
        pars(0) = "media"
        pars(1) = "open"
        pars(2) = cConvert.ToString(galvefen.admin.userid)
        pars(3) = cConvert.ToString(galvefen.admin.userinternalid)
        pars(4) = cConvert.ToString(deviceid)
        pars(5) = cConvert.ToString(connectionid)
        pars(6) = "2"
        pars(7) = "-1" ' current user
        galvefen.commanders(servercontext).SendCommand(pars, 0, False, 0, False)

    End Sub

    Private Sub samplehandler(ByVal sample As cSample, ByVal userdata As Object)

        ' Check the attach state.
        If Not attached Then
            Exit Sub
        End If

        ' Select subtype.
        Select Case CType(sample.mediasubtype, AudioSubTypeEnum)

            ' Only the 8-bit subtypes go to the wave player. Subtypes not listed below are dropped
            ' silently.
            Case AudioSubTypeEnum.MULAW_8_8, AudioSubTypeEnum.ALAW_8_8, AudioSubTypeEnum.PCM_8_8
                audiowaveplayer.RenderAudioSample(sample.samplebuffer, sample.specialdatasize)

            Case AudioSubTypeEnum.MULAW_8_16, AudioSubTypeEnum.ALAW_8_16, AudioSubTypeEnum.PCM_8_16, AudioSubTypeEnum.ADPCM_8_16
                audiodsoundplayer.RenderAudioSample(sample.samplebuffer, sample.specialdatasize)

            Case AudioSubTypeEnum.SYSTEM_MULAW_8K_1C, AudioSubTypeEnum.SYSTEM_ALAW_8K_1C, AudioSubTypeEnum.SYSTEM_PCM_8K_1C,
                AudioSubTypeEnum.SYSTEM_PCM_8K_2C, AudioSubTypeEnum.SYSTEM_PCM_16K_1C, AudioSubTypeEnum.SYSTEM_PCM_16K_2C,
                AudioSubTypeEnum.SYSTEM_PCM_32K_1C, AudioSubTypeEnum.SYSTEM_PCM_32K_2C, AudioSubTypeEnum.SYSTEM_ADPCM_8K_1C,
                AudioSubTypeEnum.SYSTEM_ADPCM_8K_2C, AudioSubTypeEnum.SYSTEM_ADPCM_16K_1C, AudioSubTypeEnum.SYSTEM_ADPCM_16K_2C,
                AudioSubTypeEnum.SYSTEM_ADPCM_32K_1C, AudioSubTypeEnum.SYSTEM_ADPCM_32K_2C, AudioSubTypeEnum.SYSTEM_OGG_VORBIS_1C,
                AudioSubTypeEnum.SYSTEM_OGG_VORBIS_2C, AudioSubTypeEnum.SYSTEM_MPEG3, AudioSubTypeEnum.SYSTEM_AAC_LC,
                AudioSubTypeEnum.SYSTEM_AACPLUS_V1, AudioSubTypeEnum.SYSTEM_AACPLUS_V2, AudioSubTypeEnum.SYSTEM_AMR_WB
                audiodsoundplayer.RenderAudioSample(sample.samplebuffer, sample.specialdatasize)
        End Select

    End Sub

#End Region

End Class
