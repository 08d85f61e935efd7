''' <summary>
''' Shows one camera of a recorder server. The media path is the audio receiver's: by the server's
''' profile a TCP receiver to lanaddress:serverport (DEFAULT) or wanaddress2:wanport (REMOTE), or
''' the multicast receiver (LOCAL, live streams); once connected, "media open" on the server's
''' commander with the stream number as the media type. Video samples pass the live cache (the
''' replay cache in record mode) and are decoded by atsdecode (MJPEG, MPEG-4, H.264); audio
''' samples go to AudioSample while the audio plays.
''' </summary>
Public Class ucLiveViewer2
    Inherits ucBaseViewer

    Private Const MEDIAGROUP As Integer = 4
    Private Const LIVEMEDIADELAY As Integer = 0
    Private Const REPLAYMEDIADELAY As Integer = 200
    Private Const RECONNECTDELAY As Integer = 5000

    ''' <summary>A media connection is up: the context and device that it serves, and its id.</summary>
    Public Event Connected(ByVal sender As Object, ByVal servercontext As Short, ByVal deviceid As Short, ByVal connectionid As Long)
    ''' <summary>The media connection was lost; the owner opens the camera again.</summary>
    Public Event Reconnect(ByVal sender As Object)
    ''' <summary>The picture shown (JPEG, or the decoded bitmap of MPEG video) and its time stamp.</summary>
    Public Event SnapshotTaken(ByVal snapshotbitmap() As Byte, ByVal snapshotbitmapsize As Integer, ByVal snapshottimestamp As Long)
    ''' <summary>An audio sample of the stream (header included) while the audio plays.</summary>
    Public Event AudioSample(ByVal sampledata() As Byte, ByVal samplesize As Integer)

    ' The context and device that media is asked from (a cluster server's device is deviceid + 200).
    Private servercontext As Short = -1
    Private deviceid As Short
    Private stream As Integer
    Private framerate As Integer

    Private mediareceiver As cMediaReceiver
    Private livecache As cLiveMediaCache
    Private replaycache As cReplayMediaCache
    Private connecting As Boolean
    Private connectionid As Long
    Private attached As Boolean
    Private mediastatusvalue As Integer

    Private recordmode As Boolean
    Private mediadirection As Integer
    Private mediapaused As Boolean
    Private speednumerator As Integer = 1
    Private speeddenominator As Integer = 1

    Private mjpegdecoder As cMJPEGDecoder
    Private mpegdecoder As cMPEGDecoder
    Private mpegvideotype As VideoTypeEnum
    Private lastrendertime As Long
    ' What Snapshot hands out: the JPEG of the last MJPEG frame, or the bitmap of the last MPEG one.
    Private lastpicture() As Byte
    Private ReadOnly picturelock As New Object

    Private audioplaying As Boolean
    Private ptzactive As Boolean
    Private detailoffsetvalue As Short
    Private recordoffsetvalue As Short

    Private WithEvents reconnecttimer As New Timer With {.Interval = RECONNECTDELAY}

#Region "Properties"

    ''' <summary>0 closed, 1 opened, 2 video arriving.</summary>
    Public ReadOnly Property MediaStatus As Integer
        Get
            Return mediastatusvalue
        End Get
    End Property

    ''' <summary>As MediaStatus, but 2 only while a decoded picture is shown.</summary>
    Public ReadOnly Property MediaStatusEx As Integer
        Get
            If mediastatusvalue = 2 And Not HasFrame() Then Return 1
            Return mediastatusvalue
        End Get
    End Property

    ''' <summary>The device id offset of the camera's detail view (its DEVICES row).</summary>
    Public ReadOnly Property DetailOffset As Short
        Get
            Return detailoffsetvalue
        End Get
    End Property

    ''' <summary>The device id offset of the camera's recordings (its DEVICES row).</summary>
    Public ReadOnly Property RecordOffset As Short
        Get
            Return recordoffsetvalue
        End Get
    End Property

#End Region

#Region "Open and close"

    ''' <summary>Allocates the decoders.</summary>
    Public Sub Open()
        If mjpegdecoder Is Nothing Then mjpegdecoder = New cMJPEGDecoder
    End Sub

    ''' <summary>Closes the media, frees the decoders and clears the picture.</summary>
    Public Sub Close()
        CloseMedia()
        If mjpegdecoder IsNot Nothing Then mjpegdecoder.Close()
        mjpegdecoder = Nothing
        If mpegdecoder IsNot Nothing Then mpegdecoder.Close()
        mpegdecoder = Nothing
        mpegvideotype = VideoTypeEnum.NONE
        SyncLock picturelock
            lastpicture = Nothing
        End SyncLock
        ShowFrame(Nothing, 0)
        SetCaptionText(Nothing)
        SetFooterText("")
    End Sub

    ''' <summary>
    ''' Whether a camera can be opened: 1 it can; 0 no such server; -1 the server has no such
    ''' device; -2 the server is offline; -3 the user may not watch it live.
    ''' </summary>
    Public Function TryOpenMedia(ByVal basecontext As Short, ByVal clustercontext As Short, ByVal deviceid As Short, ByVal stream As Integer) As Integer
        Dim iscluster As Boolean = (clustercontext > -1)
        Dim context As Short = If(iscluster, clustercontext, basecontext)
        If context < 0 Or context >= MAXSERVERS Then Return 0
        If servers(context) Is Nothing OrElse commanders(context) Is Nothing Then Return 0
        If Not servers(context).online Then Return -2
        If devicerow(basecontext, iscluster, deviceid) Is Nothing Then Return -1
        If Not GetCameraPermission(iscluster, basecontext, deviceid, CameraPermissions.Live) Then Return -3
        Return 1
    End Function

    ''' <summary>
    ''' Opens a camera's stream (0 main, 1 grid, window + 4 replay from the server, window + 10 from
    ''' edge storage). A framerate above 0 limits the pictures drawn per second; mediadelay is the
    ''' cache delay in ms (-1 its default).
    ''' </summary>
    Public Sub OpenMedia(ByVal basecontext As Short, ByVal clustercontext As Short, ByVal deviceid As Short, ByVal stream As Integer, Optional ByVal framerate As Integer = -1, Optional ByVal mediadelay As Integer = -1)
        Dim iscluster As Boolean = (clustercontext > -1)
        Dim localendpoint, remoteendpoint As IPEndPoint
        Dim address As String

        CloseMedia()
        servercontext = If(iscluster, clustercontext, basecontext)
        If servercontext < 0 OrElse servers(servercontext) Is Nothing OrElse commanders(servercontext) Is Nothing Then Return
        ' A cluster server addresses the device as deviceid + 200.
        Me.deviceid = CShort(If(iscluster, deviceid + 200, deviceid))
        Me.stream = stream
        Me.framerate = framerate

        Dim row As cServerDataSet.DEVICESRow = devicerow(basecontext, iscluster, deviceid)
        detailoffsetvalue = 0
        recordoffsetvalue = 0
        If row IsNot Nothing Then
            If Not row.IsNull("detailoffset") Then detailoffsetvalue = row.detailoffset
            If Not row.IsNull("recordoffset") Then recordoffsetvalue = row.recordoffset
            SetCaptionText(If(row.IsNull("name"), cConvert.ToString(deviceid), row.name))
        Else
            SetCaptionText(cConvert.ToString(deviceid))
        End If

        ' Only the live streams (0 main, 1 grid) are multicast; LOCAL takes the others over TCP as DEFAULT.
        Dim profile As String = servers(servercontext).profile
        Dim multicast As Boolean = (profile = "LOCAL" And stream < 2)
        If multicast Then
            address = cCommon.GetMulticastAddressesIPv4(CShort(servercontext + 1), Me.deviceid)(stream)
            Dim port As Integer = atssystem.multicastmediaportex + cCommon.GetMulticastPortOffset(Me.deviceid, stream)
            localendpoint = New IPEndPoint(IPAddress.Any, port)
            remoteendpoint = New IPEndPoint(IPAddress.Parse(address), port)
            mediareceiver = netmanager.CreateUDPReceiver(localendpoint, remoteendpoint)
        ElseIf profile = "LOCAL" Or profile = "DEFAULT" Then ' LAN
            address = servers(servercontext).lanaddress
            localendpoint = New IPEndPoint(IPAddress.Any, atssystem.serverport)
            remoteendpoint = New IPEndPoint(IPAddress.Parse(address), atssystem.serverport)
            mediareceiver = netmanager.CreateTCPReceiver(localendpoint, remoteendpoint)
        ElseIf profile = "REMOTE" Then ' WAN
            address = servers(servercontext).wanaddress2
            localendpoint = New IPEndPoint(IPAddress.Any, servers(servercontext).wanport)
            remoteendpoint = New IPEndPoint(IPAddress.Parse(address), servers(servercontext).wanport)
            mediareceiver = netmanager.CreateTCPReceiver(localendpoint, remoteendpoint)
        Else
            Return
        End If

        If recordmode Then
            replaycache = New cReplayMediaCache(If(mediadelay < 0, REPLAYMEDIADELAY, mediadelay), ixleza.ats.timer)
            replaycache.SetSpeed(speednumerator, speeddenominator)
            replaycache.SetDirection(mediadirection, mediapaused)
            AddHandler replaycache.RenderSample, AddressOf rendersamplehandler
        Else
            livecache = New cLiveMediaCache(If(mediadelay < 0, LIVEMEDIADELAY, mediadelay), ixleza.ats.timer)
            AddHandler livecache.RenderSample, AddressOf rendersamplehandler
        End If

        mediareceiver.RegisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, AddressOf statushandler, Nothing)
        ' Until the server's id arrives, a TCP connection is known as Long.MaxValue.
        If Not multicast Then connectionid = Long.MaxValue
        connecting = True
        attached = True
        mediastatusvalue = 1
        mediareceiver.Connect(MEDIAGROUP)
    End Sub

    ''' <summary>Closes the stream ("media close" to the server); the decoders and picture stay.</summary>
    Public Sub CloseMedia()
        Dim pars(6) As String

        reconnecttimer.Enabled = False
        If Not attached Then Return
        ' Cleared first, so that samples arriving during teardown are dropped.
        attached = False
        connecting = False
        ' The caches close first: that frees a receive that waits for room in the replay cache.
        If livecache IsNot Nothing Then
            RemoveHandler livecache.RenderSample, AddressOf rendersamplehandler
            livecache.Close()
            livecache = Nothing
        End If
        If replaycache IsNot Nothing Then
            RemoveHandler replaycache.RenderSample, AddressOf rendersamplehandler
            replaycache.Close()
            replaycache = Nothing
        End If
        mediareceiver.UnregisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, AddressOf statushandler)
        mediareceiver.Close()
        mediareceiver = Nothing

        ' Command "media close userid userinternalid deviceid connectionid mediatype".
        pars(0) = "media"
        pars(1) = "close"
        pars(2) = cConvert.ToString(admin.userid)
        pars(3) = cConvert.ToString(admin.userinternalid)
        pars(4) = cConvert.ToString(deviceid)
        pars(5) = cConvert.ToString(connectionid)
        pars(6) = cConvert.ToString(stream)
        commanders(servercontext).SendCommand(pars, 0, False, 0, False)
        connectionid = 0

        mediastatusvalue = 0
    End Sub

#End Region

#Region "Replay"

    ''' <summary>Record mode plays the streams opened from now on through the replay cache.</summary>
    Public Sub SetRecordMode(ByVal record As Boolean)
        recordmode = record
        If Not record Then SetFooterText("")
    End Sub

    ''' <summary>The replay clock (UTC file time), shown in the footer.</summary>
    Public Sub RefreshSync(ByVal replaytimestamp As Long)
        SetFooterText(Date.FromFileTimeUtc(replaytimestamp).ToLocalTime.ToString("d.M.yyyy HH:mm:ss"))
    End Sub

    Public Sub SetMediaSpeed(ByVal numerator As Integer, ByVal denominator As Integer)
        speednumerator = numerator
        speeddenominator = denominator
        Dim cache As cReplayMediaCache = replaycache
        If cache IsNot Nothing Then cache.SetSpeed(numerator, denominator)
    End Sub

    Public Sub SetMediaDirection(ByVal direction As Integer, ByVal pause As Boolean)
        mediadirection = direction
        mediapaused = pause
        Dim cache As cReplayMediaCache = replaycache
        If cache IsNot Nothing Then cache.SetDirection(direction, pause)
    End Sub

#End Region

#Region "PTZ, audio and snapshot"

    Public Function IsPTZActive() As Boolean
        Return ptzactive
    End Function

    Public Sub ActivatePTZ(ByVal active As Boolean)
        ptzactive = active
    End Sub

    Public Sub PlayAudio()
        audioplaying = True
    End Sub

    Public Sub MuteAudio()
        audioplaying = False
    End Sub

    ''' <summary>Raises SnapshotTaken with the picture shown, if there is one.</summary>
    Public Sub Snapshot()
        Dim picture() As Byte
        Dim timestamp As Long = GetLastTimestamp()
        SyncLock picturelock
            picture = lastpicture
        End SyncLock
        If picture Is Nothing Or timestamp = 0 Then Return
        RaiseEvent SnapshotTaken(picture, picture.Length, timestamp)
    End Sub

#End Region

#Region "Media handlers"

    Private Function devicerow(ByVal basecontext As Short, ByVal iscluster As Boolean, ByVal deviceid As Short) As cServerDataSet.DEVICESRow
        Dim dataset As cServerDataSet
        If iscluster Then
            If Not clusterinfo.ContainsKey(CShort(basecontext + 1)) Then Return Nothing
            dataset = clusterinfo(CShort(basecontext + 1)).dataset
        Else
            If basecontext < 0 OrElse servers(basecontext) Is Nothing Then Return Nothing
            dataset = servers(basecontext).serverdataset
        End If
        Dim rows() As cServerDataSet.DEVICESRow = CType(dataset.DEVICES.Select("id=" + cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
        If rows.Length = 0 Then Return Nothing
        Return rows(0)
    End Function

    Private Sub connectionhandler(ByVal id As Long, ByVal userdata As Object)
        Dim pars(7) As String

        If Not connecting Then Return
        connecting = False
        If id = 0 Then
            ' A multicast connection gets a local id of its own.
            connectionid = -Threading.Interlocked.Increment(multicastconnectionid)
        Else
            connectionid = id
        End If

        ' Command "media open userid userinternalid deviceid connectionid mediatype priority(-1 current user)".
        pars(0) = "media"
        pars(1) = "open"
        pars(2) = cConvert.ToString(admin.userid)
        pars(3) = cConvert.ToString(admin.userinternalid)
        pars(4) = cConvert.ToString(deviceid)
        pars(5) = cConvert.ToString(connectionid)
        pars(6) = cConvert.ToString(stream)
        pars(7) = "-1"
        commanders(servercontext).SendCommand(pars, 0, False, 0, False)

        RaiseEvent Connected(Me, servercontext, deviceid, connectionid)
    End Sub

    Private Sub samplehandler(ByVal sample As cSample, ByVal userdata As Object)
        ' Nothing marks the end of a stream.
        If Not attached Or sample Is Nothing Then Return
        If sample.mediatype = MediaTypeEnum.Audio Then
            If audioplaying Then RaiseEvent AudioSample(sample.samplebuffer, sample.specialdatasize)
            Return
        End If
        Dim live As cLiveMediaCache = livecache
        Dim replay As cReplayMediaCache = replaycache
        If live IsNot Nothing Then
            live.InsertSample(sample)
        ElseIf replay IsNot Nothing Then
            replay.InsertSample(sample)
        End If
    End Sub

    ''' <summary>The connection ended without CloseMedia: after a while the owner is asked to reconnect.</summary>
    Private Sub statushandler(ByVal id As Integer, ByVal userdata As Object)
        If Not attached Or Not IsHandleCreated Then Return
        BeginInvoke(New MethodInvoker(Sub() reconnecttimer.Enabled = attached))
    End Sub

    Private Sub reconnecttimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reconnecttimer.Tick
        reconnecttimer.Enabled = False
        RaiseEvent Reconnect(Me)
    End Sub

    ''' <summary>Decodes a video sample that the cache lets through and shows it.</summary>
    Private Sub rendersamplehandler(ByVal sample As cSample)
        Dim width, height As Integer
        Dim decoded() As Byte = Nothing
        Dim picture() As Byte

        ' Without Open there are no decoders.
        If Not attached Or mjpegdecoder Is Nothing Then Return
        mediastatusvalue = 2
        ' With a frame rate set, pictures that come sooner than its interval are skipped.
        If framerate > 0 Then
            Dim now As Long = ixleza.ats.timer.GetRelativeTimeStamp
            If now - lastrendertime < TimeSpan.TicksPerSecond \ framerate Then Return
            lastrendertime = now
        End If

        Dim videotype As VideoTypeEnum = cCommon.GetVideoType(CType(sample.mediasubtype, VideoSubTypeEnum))
        If videotype = VideoTypeEnum.NONE Then
            decoded = mjpegdecoder.DecodeMJPEGSample(cSample.HEADERSIZE, sample.samplebuffer, sample.specialdatasize, width, height)
            If decoded Is Nothing Then Return
            ReDim picture(sample.specialdatasize - cSample.HEADERSIZE - 1)
            Buffer.BlockCopy(sample.samplebuffer, cSample.HEADERSIZE, picture, 0, picture.Length)
        Else
            If mpegdecoder Is Nothing Or videotype <> mpegvideotype Then
                If mpegdecoder IsNot Nothing Then mpegdecoder.Close()
                mpegdecoder = New cMPEGDecoder(videotype)
                mpegvideotype = videotype
            End If
            decoded = mpegdecoder.DecodeMPEGSample(cSample.HEADERSIZE, sample.mediasubtype, sample.flags, sample.samplebuffer, sample.specialdatasize, 0, width, height)
            If decoded Is Nothing Then Return
            picture = decoded
        End If

        Dim frame As Bitmap
        Try
            frame = New Bitmap(New IO.MemoryStream(decoded))
        Catch ex As ArgumentException
            Return
        End Try
        SyncLock picturelock
            lastpicture = picture
        End SyncLock
        ShowFrame(frame, sample.absolutetimestamp)
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            Close()
            reconnecttimer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
