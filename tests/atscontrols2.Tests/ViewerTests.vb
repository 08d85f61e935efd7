Imports System.Collections.Concurrent
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Threading
Imports dalbemex
Imports pelbera
Imports solrenor
Imports solrenoron

Public Class ViewerTests

    ''' <summary>
    ''' The Recorder passes these arrays to both its listener and its client commander, so the
    ''' handshake only works because both ends share them; the single aeskey array serves as the AES
    ''' key and the AES IV alike.
    ''' </summary>
    Private Shared ReadOnly deskey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Private Shared ReadOnly desiv() As Byte = {8, 7, 6, 5, 4, 3, 2, 1}
    Private Shared ReadOnly aeskey() As Byte = New Byte(15) {}

    ''' <summary>
    ''' A recorder server on loopback: one port for its commander (group 3) and media (group 4),
    ''' whose media connections get their id and a sender; what the client commands is kept.
    ''' </summary>
    Private Class Recorder
        Implements IDisposable
        Public ReadOnly port As Integer
        Public ReadOnly commands As New BlockingCollection(Of String())
        Public ReadOnly senders As New BlockingCollection(Of cMediaSender)
        ''' <summary>
        ''' The commander the viewer under test uses; setupserver(rec) puts it into commanders(0).
        ''' </summary>
        Public ReadOnly client As New cCommander(1, "ats", "observer", 0)
        Private ReadOnly listener As cMasterListener
        ''' <summary>
        ''' This is the server-side end: connections of other groups are added to it, and its
        ''' Command event fills commands.
        ''' </summary>
        Private ReadOnly commander As New cCommander(0, "ats", "observer", 0)
        ''' <summary>
        ''' Incremented before use, so the first media connection gets 77, the connection id the
        ''' media commands are expected to carry.
        ''' </summary>
        Private nextid As Long = 76

        Public Sub New()
            port = FreePort()
            listener = New cMasterListener(port, deskey, desiv, aeskey, aeskey)
            ' A media connection (group 4) is first sent its id as the eight bytes of a Long and
            ' is then wrapped in a sender; netmanager must already exist here, which setupserver
            ' ensures before any test opens media.
            AddHandler listener.VerifiedConnection, Sub(socket, group)
                                                        If group = 4 Then
                                                            Dim id = Interlocked.Increment(nextid)
                                                            socket.Send(BitConverter.GetBytes(id))
                                                            senders.Add(netmanager.CreateTCPSender(socket, True, id, Nothing))
                                                        Else
                                                            commander.AddConnectionEx(socket)
                                                        End If
                                                    End Sub
            AddHandler commander.Command, Sub(sender, values, c, s) commands.Add(values)
            listener.Listen()

            ' The client connects only after the port accepts connections, so it cannot race the
            ' listener's start.
            WaitListening(port)
            Dim status As New BlockingCollection(Of Integer)
            client.SetConnectionParams(3, deskey, desiv, aeskey, aeskey)
            AddHandler client.Status1, Sub(sender, r, address, context) status.Add(r)
            client.Connect("127.0.0.1", port, "")
            Dim result As Integer = 1
            ' Status1 is expected to report 0 for a successful connect; the constructor blocks up
            ' to 5 seconds waiting for it.
            status.TryTake(result, 5000)
            Assert.Equal(0, result)
        End Sub

        Public Function NextCommand() As String()
            Dim values() As String = Nothing
            ' Waits up to 5 seconds and fails the assertion instead of handing back Nothing.
            Assert.True(commands.TryTake(values, 5000))
            Return values
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            client.Close()
            commander.Close()
            listener.Close()
            ' Only senders no test has taken are closed here; a test that takes one closes it
            ' itself.
            For Each sender In senders
                sender.Close()
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The stand-in server (licensed) in a folder of its own, with the client's commander on its
    ''' recorder 1 holding the recorder's data set, as servers(0) and commanders(0).
    ''' </summary>
    Private Class StandIn
        Implements IDisposable
        ''' <summary>
        ''' Each instance gets its own folder and its own copy of server.xml, and Dispose deletes
        ''' the folder.
        ''' </summary>
        Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "viewer-tests-" & Guid.NewGuid.ToString("N"))
        Private ReadOnly standin As server.cStandInServer
        Private ReadOnly client As New cCommander(1, "nortevio", "observer", 0)

        Public Sub New()
            Directory.CreateDirectory(folder)
            Dim datafile = Path.Combine(folder, "server.xml")
            IO.File.Copy(Path.Combine(Path.GetDirectoryName(GetType(StandIn).Assembly.Location), "server.xml"), datafile)
            Dim port = FreePort()
            ' The admin port gets a free port of its own; only the second port is waited on and
            ' connected to, and the last argument is the licence.
            standin = New server.cStandInServer(datafile, FreePort(), port, "PROFESSIONAL")
            standin.Start()
            WaitListening(port)
            Dim answers As New BlockingCollection(Of String())
            client.SetConnectionParams(3, connectiondeskey, connectiondesiv, connectionaeskey, connectionaesiv)
            Dim status As New BlockingCollection(Of Integer)
            AddHandler client.Command, Sub(sender, answer, c, s) answers.Add(answer)
            AddHandler client.Status1, Sub(sender, r, address, context) status.Add(r)
            client.Connect("127.0.0.1", port, "")
            Dim result As Integer = 1
            status.TryTake(result, 5000)
            Assert.Equal(0, result)
            ' The request carries the server's SessionId. The loop below skips other messages
            ' until one whose third field is "dataset", whose seventh field must be "ok" and whose
            ' sixth holds the data set XML.
            client.SendCommand({"dataset", "get", "server", "4.2.0", "1", "0", cConvert.ToString(standin.SessionId)}, 0)
            Dim values() As String = Nothing
            Do
                Assert.True(answers.TryTake(values, 10000))
            Loop Until values(2) = "dataset"
            Assert.Equal("ok", values(6))

            ' setupserver first resets admin, servers(0) and commanders(0) to defaults; the lines
            ' after it then replace the port, the data set (dropping its "Gate" row) and the
            ' commander.
            setupserver(Nothing)
            atssystem.serverport = port
            servers(0).serverdataset = New cServerDataSet
            servers(0).serverdataset.ReadXml(New StringReader(values(5)))
            commanders(0) = client
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            client.Close()
            standin.Close()
            Directory.Delete(folder, True)
        End Sub
    End Class

    ''' <summary>Server 1 (context 0) with camera 3 "Gate", reached through the recorder.</summary>
    Private Shared Sub setupserver(ByVal recorder As Recorder)
        ' These ids come back as "7" and "9" in the media open and close commands.
        admin.userid = 7
        admin.userinternalid = 9
        atssystem.serverport = If(recorder Is Nothing, 0, recorder.port)
        Dim server As New cServer With {.id = 1, .name = "rec", .lanaddress = "127.0.0.1", .profile = "DEFAULT", .online = True}
        Dim row = server.serverdataset.DEVICES.NewDEVICESRow()
        row.id = 3
        row.name = "Gate"
        server.serverdataset.DEVICES.AddDEVICESRow(row)
        servers(0) = server
        ' Without a recorder commanders(0) is a new, unconnected commander, which is enough for
        ' the TryOpenMedia checks.
        commanders(0) = If(recorder Is Nothing, New cCommander(1, "ats", "observer", 0), recorder.client)
        ' The timer and netmanager are created once and reused by every later call in the process.
        If ixleza.ats.timer Is Nothing Then ixleza.ats.timer = New cTimer(0)
        If netmanager Is Nothing Then
            netmanager = New cNetManager
            netmanager.Open(Nothing, False)
        End If
    End Sub

    ''' <summary>A sample of a width x height JPEG, red on the left half and blue on the right.</summary>
    Private Shared Function jpegsample(ByVal width As Integer, ByVal height As Integer, ByRef jpeg() As Byte) As cSample
        ' With an odd width the extra column goes to the blue half.
        Using picture As New Bitmap(width, height, PixelFormat.Format24bppRgb), stream As New MemoryStream()
            Using g = Graphics.FromImage(picture)
                g.FillRectangle(Brushes.Red, 0, 0, width \ 2, height)
                g.FillRectangle(Brushes.Blue, width \ 2, 0, width - width \ 2, height)
            End Using
            picture.Save(stream, ImageFormat.Jpeg)
            jpeg = stream.ToArray()
        End Using
        Dim sample = MakeSample(MediaTypeEnum.Video, VideoSubTypeEnum.INTRAFRAMERAW, 0, jpeg.Length)
        ' The JPEG is copied after a 28-byte sample header, so the sample's payload length is
        ' exactly the JPEG's.
        Buffer.BlockCopy(jpeg, 0, sample.samplebuffer, 28, jpeg.Length)
        Return sample
    End Function

    Private Shared Sub waitfor(ByVal condition As Func(Of Boolean))
        Dim clock = Stopwatch.StartNew()
        ' Pumps the message loop every 10 ms for up to 5 seconds and never fails on its own; the
        ' assertion after each call does the checking, and the final DoEvents lets the last state
        ' paint.
        While Not condition() AndAlso clock.ElapsedMilliseconds < 5000
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Application.DoEvents()
    End Sub

    Private Shared Function pixel(ByVal c As Control, ByVal x As Integer, ByVal y As Integer) As Color
        Using shot As New Bitmap(c.Width, c.Height)
            ' Renders the control through DrawToBitmap, so the colour comes from what the control
            ' paints, not from the screen.
            c.DrawToBitmap(shot, New Rectangle(0, 0, c.Width, c.Height))
            Return shot.GetPixel(x, y)
        End Using
    End Function

    Private Shared Sub assertred(ByVal c As Color)
        ' The margins allow for JPEG colour error near the pure colours.
        Assert.True(c.R > 200 And c.B < 60, c.ToString())
    End Sub

    Private Shared Sub assertblue(ByVal c As Color)
        Assert.True(c.B > 200 And c.R < 60, c.ToString())
    End Sub

    <Fact>
    Public Sub ViewerShowsTheStandInCamerasPicture()
        Using recorder As New StandIn, viewer As New ucLiveViewer2 With {.Size = New Size(160, 136)}
            Using Host(viewer)
                viewer.Open()
                viewer.OpenMedia(0, -1, 1, 0, -1, -1)
                Assert.Equal("Camera 1", viewer.GetCaptionText())
                waitfor(Function() viewer.MediaStatusEx = 2)
                Assert.Equal(2, viewer.MediaStatus)
                ' The 320 x 240 picture at half size under the caption: its dark blue ground, and
                ' the orange mark of the camera's position in the middle.
                Dim ground = pixel(viewer, 120, 16 + 40)
                Assert.True(Math.Abs(ground.R - 24) < 12 And Math.Abs(ground.G - 40) < 12 And Math.Abs(ground.B - 56) < 12, ground.ToString())
                Dim mark = pixel(viewer, 80, 16 + 60)
                Assert.True(mark.R > 220 And mark.G > 130 And mark.G < 200 And mark.B < 60, mark.ToString())

                viewer.Close()
                Assert.Equal(0, viewer.MediaStatus)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ViewerAsksForItsStreamAndClosesIt()
        Using rec As New Recorder, viewer As New ucLiveViewer2 With {.Size = New Size(64, 64)}
            setupserver(rec)
            Using Host(viewer)
                Dim connected As New List(Of Long)
                AddHandler viewer.Connected, Sub(source, context, device, id) connected.Add(id)
                viewer.Open()
                viewer.OpenMedia(0, -1, 3, 1, -1, -1)
                ' Right after OpenMedia, before any sample, the status is 1.
                Assert.Equal(1, viewer.MediaStatus)
                Assert.Equal("Gate", viewer.GetCaptionText())
                Dim sender As cMediaSender = Nothing
                ' The media connection is taken first, then the open command it brought about.
                Assert.True(rec.senders.TryTake(sender, 5000))
                ' media open userid internalid device connectionid mediatype(stream) priority
                Assert.Equal({"ats", "observer", "media", "open", "7", "9", "3", "77", "1", "-1"}, rec.NextCommand())
                ' Connected is raised on the receiving thread, after the command went out.
                waitfor(Function() connected.Count > 0)
                ' 77 is the first id handed out from nextid 76.
                Assert.Equal(77L, connected(0))

                Dim jpeg() As Byte = Nothing
                sender.SendSample(jpegsample(64, 48, jpeg))
                waitfor(Function() viewer.MediaStatusEx = 2)
                Assert.Equal(2, viewer.MediaStatus)
                Assert.Equal(130000000000000000L, DirectCast(viewer, ucBaseViewer).GetLastTimestamp)

                viewer.CloseMedia()
                ' The close command repeats the open command's fields except the last (priority).
                Assert.Equal({"ats", "observer", "media", "close", "7", "9", "3", "77", "1"}, rec.NextCommand())
                Assert.Equal(0, viewer.MediaStatus)
                sender.Close()
            End Using
            viewer.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotGivesTheJpegOfThePictureAndAudioGoesOutOnlyWhilePlaying()
        Using rec As New Recorder, viewer As New ucLiveViewer2 With {.Size = New Size(64, 64)}
            setupserver(rec)
            Using Host(viewer)
                Dim shots As New List(Of Tuple(Of Byte(), Integer, Long))
                Dim audio As New BlockingCollection(Of Byte())
                AddHandler viewer.SnapshotTaken, Sub(bytes, size, time) shots.Add(Tuple.Create(bytes, size, time))
                AddHandler viewer.AudioSample, Sub(bytes, size) audio.Add(bytes)
                viewer.Open()
                ' Nothing shown yet: no snapshot.
                viewer.Snapshot()
                Assert.Empty(shots)
                ' With four arguments the stream field is 0.
                viewer.OpenMedia(0, -1, 3, 0)
                Dim sender As cMediaSender = Nothing
                Assert.True(rec.senders.TryTake(sender, 5000))
                ' Consumed here so that the close command is the next one read after viewer.Close.
                rec.NextCommand()

                Dim muted = MakeSample(MediaTypeEnum.Audio, AudioSubTypeEnum.MULAW, 0, 3)
                ' Sent before PlayAudio; because the collection holds nothing after the played
                ' sample is taken, this one was not passed on.
                sender.SendSample(muted)
                Dim jpeg() As Byte = Nothing
                sender.SendSample(jpegsample(32, 24, jpeg))
                waitfor(Function() viewer.MediaStatusEx = 2)
                viewer.Snapshot()
                Assert.Single(shots)
                ' The snapshot is the JPEG payload alone, without the 28-byte header, and its size
                ' is the JPEG length.
                Assert.Equal(jpeg, shots(0).Item1)
                Assert.Equal(jpeg.Length, shots(0).Item2)
                Assert.Equal(130000000000000000L, shots(0).Item3)

                viewer.PlayAudio()
                Dim played = MakeSample(MediaTypeEnum.Audio, AudioSubTypeEnum.MULAW, 0, 4)
                sender.SendSample(played)
                Dim got() As Byte = Nothing
                Assert.True(audio.TryTake(got, 5000))
                ' AudioSample hands over the whole sample buffer, header included.
                Assert.Equal(played.samplebuffer, got)
                Assert.Equal(0, audio.Count)
                viewer.Close()
                rec.NextCommand()
                sender.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RecordModeHoldsThePictureWhileTheReplayIsPaused()
        Using rec As New Recorder, viewer As New ucLiveViewer2 With {.Size = New Size(64, 64)}
            setupserver(rec)
            Using Host(viewer)
                viewer.Open()
                viewer.SetRecordMode(True)
                ' In record mode, True for window 1 holds the picture: the sample below arrives
                ' but MediaStatusEx stays 1 until the direction is set back to False.
                viewer.SetMediaDirection(1, True)
                ' Replay stream of window 1 from the server.
                viewer.OpenMedia(0, -1, 3, 1 + 4)
                Dim sender As cMediaSender = Nothing
                Assert.True(rec.senders.TryTake(sender, 5000))
                ' The stream field (index 8) of the open command is 1 + 4 = 5.
                Assert.Equal("5", rec.NextCommand()(8))
                Dim jpeg() As Byte = Nothing
                sender.SendSample(jpegsample(32, 24, jpeg))
                ' A fixed wait rather than waitfor, since the point is that the status does not
                ' change.
                Thread.Sleep(300)
                Application.DoEvents()
                Assert.Equal(1, viewer.MediaStatusEx)
                viewer.SetMediaDirection(1, False)
                waitfor(Function() viewer.MediaStatusEx = 2)
                Assert.Equal(2, viewer.MediaStatusEx)
                viewer.Close()
                rec.NextCommand()
                sender.Close()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TryOpenMediaTellsWhyACameraCannotBeOpened()
        setupserver(Nothing)
        Using viewer As New ucLiveViewer2
            ' 1 for a known device on an online server, -1 when device 4 is not in the data set, 0
            ' for server index 5, which setupserver never fills, and -2 once the server is
            ' offline.
            Assert.Equal(1, viewer.TryOpenMedia(0, -1, 3, 0))
            Assert.Equal(-1, viewer.TryOpenMedia(0, -1, 4, 0))
            Assert.Equal(0, viewer.TryOpenMedia(5, -1, 3, 0))
            servers(0).online = False
            Assert.Equal(-2, viewer.TryOpenMedia(0, -1, 3, 0))
        End Using
    End Sub

    <Fact>
    Public Sub SnapshotViewerShowsTheStoredJpegBehindASampleHeader()
        Dim file = Path.GetTempFileName()
        Dim jpeg() As Byte = Nothing
        ' Only the JPEG bytes are written to the file; the returned sample is dropped.
        jpegsample(40, 30, jpeg)
        IO.File.WriteAllBytes(file, jpeg)
        Using viewer As New ucSnapshotViewer With {.Size = New Size(80, 76), .CaptionVisible = True, .FooterVisible = True}
            Using Host(viewer)
                viewer.devicename = "Gate"
                viewer.timestamp = 130000000000000000L
                viewer.LoadSnapshot(file, False)
                Assert.Equal(file, viewer.basepath)
                ' LoadSnapshot puts a 28-byte header in front of the file's bytes, with
                ' viewer.timestamp as the Long at offset 6.
                Assert.Equal(28 + jpeg.Length, viewer.snapshotdata.Length)
                Assert.Equal(jpeg, viewer.snapshotdata.Skip(28).ToArray())
                Assert.Equal(130000000000000000L, BitConverter.ToInt64(viewer.snapshotdata, 6))
                ' Caption and footer take 16 pixels each: the video is 80 x 44 from y = 16.
                Assert.Equal(16, viewer.GetNonVideoArea(0))
                ' The video band runs from y 16 to 16 + 44 = 60, so y 38 is inside it, x 10 falls
                ' on the red half and x 70 on the blue.
                assertred(pixel(viewer, 10, 38))
                assertblue(pixel(viewer, 70, 38))

                ' A missing file clears snapshotdata and basepath instead of throwing.
                viewer.LoadSnapshot(file & ".missing", False)
                Assert.Null(viewer.snapshotdata)
                Assert.Equal("", viewer.basepath)
                viewer.Close()
            End Using
        End Using
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AudioPlayersTakeG711AndRefuseWhatTheyCannotDecode()
        Dim wave As New cWAVEAudioPlayer
        Dim dsound As New cDSOUNDAudioPlayer
        ' Each sample has a 240-byte payload, so 268 is that payload plus the 28-byte header.
        Dim g711 = Function(subtype As AudioSubTypeEnum) MakeSample(MediaTypeEnum.Audio, subtype, 0, 240).samplebuffer
        Assert.Equal(0, wave.RenderAudioSample(g711(AudioSubTypeEnum.MULAW), 268))
        Assert.Equal(0, wave.RenderAudioSample(g711(AudioSubTypeEnum.ALAW), 268))
        Assert.Equal(-1, wave.RenderAudioSample(g711(AudioSubTypeEnum.AAC_LC), 268))
        Assert.Equal(0, dsound.RenderAudioSample(g711(AudioSubTypeEnum.MULAW_8_16), 268))
        Assert.Equal(0, dsound.RenderAudioSample(g711(AudioSubTypeEnum.SYSTEM_ALAW_8K_1C), 268))
        ' No Ogg Vorbis decoder is served here.
        Assert.Equal(-1, dsound.RenderAudioSample(g711(AudioSubTypeEnum.SYSTEM_OGG_VORBIS_1C), 268))
        wave.Close()
        dsound.Close()

        ' The recorder takes wave subtypes only.
        Dim recorder As New cWAVEAudioRecorder
        ' A subtype the wave recorder does not take gives -2 from Open.
        Assert.Equal(-2, recorder.Open(AudioSubTypeEnum.AAC_LC))
        Assert.Equal(0, recorder.Open(AudioSubTypeEnum.PCM))
        recorder.Close()
    End Sub

End Class
