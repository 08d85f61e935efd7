Imports System.Collections.Concurrent
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports pelbera
Imports solrenor
Imports solrenoron
Imports Xunit

''' <summary>
''' Tests the media transport built by cNetManager over TCP and UDP, the chunking of a raw TCP
''' stream by cTCPServerReceiver, cTCPPortForwarder, and the up and down reports of cIPPing. In the
''' TCP tests a cMasterListener's VerifiedConnection handler plays the server half. It writes an
''' 8-byte id on the verified socket, then sends either through a cMediaSender or as raw sample
''' bytes. Receivers report through the four handlers given to RegisterEventHandlers, which the
''' tests turn into BlockingCollections so that each check waits with a timeout. The UDP tests open
''' the manager with a cTimer and send to a port found by FreePort.
''' </summary>
Public Class TransportTests

    Private Shared ReadOnly deskey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Private Shared ReadOnly aeskey() As Byte = New Byte(15) {}

    <Fact>
    Public Sub TCPSamplesReachTheReceiverUnchanged()
        Dim port = FreePort()
        Dim manager As New cNetManager
        manager.Open(Nothing, False)
        Dim listener As New cMasterListener(port, deskey, deskey, aeskey, aeskey)
        Dim sender As cMediaSender = Nothing
        Dim senderready As New ManualResetEvent(False)
        ' This runs on the listener's side once a connection is verified; sender is only set here,
        ' so the test waits on senderready before using it.
        AddHandler listener.VerifiedConnection, Sub(socket, group)
                                                    ' The server half answers a verified media connection with its id.
                                                    socket.Send(BitConverter.GetBytes(77L))
                                                    sender = manager.CreateTCPSender(socket, True, 77, Nothing)
                                                    senderready.Set()
                                                End Sub
        listener.Listen()
        WaitListening(port)
        ' Port 0 in the local end point lets the system choose the receiver's own port.
        Dim receiver = manager.CreateTCPReceiver(New IPEndPoint(IPAddress.Loopback, 0), New IPEndPoint(IPAddress.Loopback, port))
        Dim ids As New BlockingCollection(Of Long)
        Dim samples As New BlockingCollection(Of cSample)
        ' The first handler gets the id the server half wrote and the second gets each sample; the
        ' other two are unused here.
        receiver.RegisterEventHandlers(Sub(id, userdata) ids.Add(id), Sub(sample, userdata) samples.Add(sample), Nothing, Nothing)
        Try
            receiver.Connect(5)
            Assert.True(senderready.WaitOne(5000))
            Dim id As Long
            Assert.True(ids.TryTake(id, 5000))
            ' The receiver must read back the 8 bytes of BitConverter.GetBytes(77L) as the id 77.
            Assert.Equal(77L, id)

            ' A 70000-byte body plus the 28-byte header makes a samplebuffer of 70,028 bytes.
            Dim video = MakeSample(MediaTypeEnum.Video, VideoSubTypeEnum.INTRAFRAMERAW, 40, 70000)
            Dim audio = MakeSample(MediaTypeEnum.Audio, AudioSubTypeEnum.PCM, 41, 480)
            Assert.Equal(0, sender.SendSample(video))
            Assert.Equal(0, sender.SendSample(audio))
            ' 28 zero bytes end the stream: the receiver reports Nothing, and reads on after it.
            Assert.Equal(0, sender.SendSample(New cSample With {.samplebuffer = New Byte(27) {}}))
            Assert.Equal(0, sender.SendSample(audio))

            ' Samples must arrive in send order, with buffer, media type and relative time
            ' unchanged.
            For Each sent In {video, audio}
                Dim got As cSample = Nothing
                Assert.True(samples.TryTake(got, 5000))
                Assert.Equal(sent.samplebuffer, got.samplebuffer)
                Assert.Equal(sent.mediatype, got.mediatype)
                Assert.Equal(sent.relativetimestamp, got.relativetimestamp)
            Next
            ' last starts as a real sample, so Assert.Null shows the receiver handed over Nothing
            ' for the end marker, not that the variable stayed unset.
            Dim last As cSample = video
            Assert.True(samples.TryTake(last, 5000))
            Assert.Null(last)
            Assert.True(samples.TryTake(last, 5000))
            Assert.Equal(audio.samplebuffer, last.samplebuffer)
        Finally
            receiver.Close()
            If sender IsNot Nothing Then sender.Close()
            listener.Close()
            manager.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TCPReceiverConnectsAgainAfterARejectedHeader()
        Dim port = FreePort()
        Dim manager As New cNetManager
        manager.Open(Nothing, False)
        Dim listener As New cMasterListener(port, deskey, deskey, aeskey, aeskey)
        Dim sockets As New BlockingCollection(Of Socket)
        AddHandler listener.VerifiedConnection, Sub(socket, group)
                                                    socket.Send(BitConverter.GetBytes(77L))
                                                    sockets.Add(socket)
                                                End Sub
        listener.Listen()
        WaitListening(port)
        Dim receiver = manager.CreateTCPReceiver(New IPEndPoint(IPAddress.Loopback, 0), New IPEndPoint(IPAddress.Loopback, port))
        Dim samples As New BlockingCollection(Of cSample)
        Dim statuses As New BlockingCollection(Of Integer)
        ' Here the third handler collects status values; 1 is the one expected when the rejected
        ' header closes the connection.
        receiver.RegisterEventHandlers(Nothing, Sub(sample, userdata) samples.Add(sample), Sub(id, userdata) statuses.Add(id), Nothing)
        Dim first As Socket = Nothing
        Dim second As Socket = Nothing
        Try
            receiver.Connect(5)
            Assert.True(sockets.TryTake(first, 5000))
            ' A header whose media type is neither video nor audio closes the connection.
            Dim rejected = MakeSample(MediaTypeEnum.Audio, AudioSubTypeEnum.PCM, 40, 100).samplebuffer
            ' MakeSample writes the media type into byte 3, so 5 there is neither video nor audio.
            rejected(3) = 5
            first.Send(rejected)
            Dim status As Integer
            Assert.True(statuses.TryTake(status, 5000))
            Assert.Equal(1, status)

            ' After the close, a second Connect must open a new connection, which the listener
            ' verifies again, so a second socket arrives.
            receiver.Connect(5)
            Assert.True(sockets.TryTake(second, 5000))
            Dim audio = MakeSample(MediaTypeEnum.Audio, AudioSubTypeEnum.PCM, 41, 480)
            second.Send(audio.samplebuffer)
            Dim got As cSample = Nothing
            Assert.True(samples.TryTake(got, 5000))
            Assert.Equal(audio.samplebuffer, got.samplebuffer)
            ' The new connection gets the one-byte keep-alive probe, every 30 s.
            second.ReceiveTimeout = 40000
            Dim probe(0) As Byte
            ' Receive returns 1 once the probe byte arrives; if none comes within 40 s, it throws
            ' and the test fails.
            Assert.Equal(1, second.Receive(probe))
        Finally
            receiver.Close()
            If first IsNot Nothing Then first.Close()
            If second IsNot Nothing Then second.Close()
            listener.Close()
            manager.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UDPSampleOfSeveralPacketsReachesTheReceiverWhole()
        Dim port = FreePort()
        Dim timer As New dalbemex.cTimer(0)
        Dim manager As New cNetManager
        manager.Open(timer, True)
        ' The receiver binds the loopback port, and the second end point is a multicast group
        ' address on the same port.
        Dim receiver = manager.CreateUDPReceiver(New IPEndPoint(IPAddress.Loopback, port), New IPEndPoint(IPAddress.Parse("239.255.0.1"), port))
        Dim connected As New ManualResetEvent(False)
        Dim samples As New BlockingCollection(Of cSample)
        receiver.RegisterEventHandlers(Sub(id, userdata) connected.Set(), Sub(sample, userdata) samples.Add(sample), Nothing, Nothing)
        Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        ' The socket is connected, so the UDP sender's datagrams go to the receiver's port.
        socket.Connect(IPAddress.Loopback, port)
        Dim sender = manager.CreateUDPSender(socket)
        sender.SetBufferLevel(10, 10)
        Try
            ' For the UDP receiver the first handler only signals that it is ready; the test waits
            ' on that before sending.
            receiver.Connect(0)
            Assert.True(connected.WaitOne(5000))
            ' 20,028 bytes: three packets, one a tick of the media timer, the last one half full.
            Dim video = MakeSample(MediaTypeEnum.Video, VideoSubTypeEnum.INTRAFRAMERAW, 40, 20000)
            Assert.Equal(0, sender.SendSample(video))
            Dim got As cSample = Nothing
            Assert.True(samples.TryTake(got, 5000))
            Assert.Equal(video.specialdatasize, got.specialdatasize)
            ' The received buffer may be longer than the sent one, so only its first
            ' samplebuffer.Length bytes are compared.
            Assert.Equal(video.samplebuffer, got.samplebuffer.Take(video.samplebuffer.Length).ToArray())
        Finally
            sender.Close()
            receiver.Close()
            manager.Close()
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UDPReceiverGoesOnAfterAShortDatagram()
        Dim port = FreePort()
        Dim timer As New dalbemex.cTimer(0)
        Dim manager As New cNetManager
        manager.Open(timer, True)
        Dim receiver = manager.CreateUDPReceiver(New IPEndPoint(IPAddress.Loopback, port), New IPEndPoint(IPAddress.Parse("239.255.0.1"), port))
        Dim connected As New ManualResetEvent(False)
        Dim samples As New BlockingCollection(Of cSample)
        receiver.RegisterEventHandlers(Sub(id, userdata) connected.Set(), Sub(sample, userdata) samples.Add(sample), Nothing, Nothing)
        Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
        socket.Connect(IPAddress.Loopback, port)
        Dim sender = manager.CreateUDPSender(socket)
        sender.SetBufferLevel(10, 10)
        Try
            receiver.Connect(0)
            Assert.True(connected.WaitOne(5000))
            ' five bytes are shorter than a packet header and are passed over
            socket.Send(New Byte(4) {})
            Dim video = MakeSample(MediaTypeEnum.Video, VideoSubTypeEnum.INTRAFRAMERAW, 40, 2000)
            Assert.Equal(0, sender.SendSample(video))
            Dim got As cSample = Nothing
            ' The sample sent after the short datagram still arrives, which shows the receiver
            ' kept reading.
            Assert.True(samples.TryTake(got, 5000))
            Assert.Equal(video.specialdatasize, got.specialdatasize)
        Finally
            sender.Close()
            receiver.Close()
            manager.Close()
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ServerReceiverRechunksTheStream()
        ' Makes a connected pair inside the test; the listener is stopped once it has accepted,
        ' and the accepted socket stays open.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim client As New TcpClient()
        client.Connect(CType(l.LocalEndpoint, IPEndPoint))
        Dim accepted = l.AcceptSocket()
        l.Stop()
        ' The first argument, 3, comes back as the context of each chunk (Item1).
        Dim receiver As New cTCPServerReceiver(3, accepted, 9, Nothing)
        Dim chunks As New BlockingCollection(Of Tuple(Of Integer, Byte(), Integer))
        AddHandler receiver.SampleData, Sub(context, data, size) chunks.Add(Tuple.Create(context, data, size))
        ' Each chunk carries 100 stream bytes after a 28-byte header, so its reported size is 128.
        receiver.Setup(100, 28)
        Try
            Dim stream(249) As Byte
            For i = 0 To 249
                stream(i) = CByte(i)
            Next
            ' Two writes of 70 and 180 bytes do not line up with chunk edges; the 250 bytes give
            ' chunks of bytes 0–99 and 100–199, with 50 left over.
            client.GetStream().Write(stream, 0, 70)
            client.GetStream().Write(stream, 70, 180)
            For n = 0 To 1
                Dim got As Tuple(Of Integer, Byte(), Integer) = Nothing
                Assert.True(chunks.TryTake(got, 5000))
                Assert.Equal(3, got.Item1)
                Assert.Equal(128, got.Item3)
                Dim chunk = got.Item2
                ' The 28 header bytes are zero, and the stream's bytes follow unchanged.
                Assert.Equal(New Byte(27) {}, chunk.Take(28).ToArray())
                Assert.Equal(stream.Skip(n * 100).Take(100).ToArray(), chunk.Skip(28).ToArray())
            Next
            ' The last 50 bytes wait for the rest of their chunk.
            Dim more As Tuple(Of Integer, Byte(), Integer) = Nothing
            Assert.False(chunks.TryTake(more, 300))
        Finally
            receiver.Close()
            client.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PortForwarderRelaysBothWays()
        ' The backend plays the far server; the forwarder listens on a free port and relays to the
        ' backend's port.
        Dim backend As New TcpListener(IPAddress.Loopback, 0)
        backend.Start()
        Dim port = FreePort()
        Dim forwarder As New cTCPPortForwarder
        forwarder.Forward(port, "127.0.0.1", CType(backend.LocalEndpoint, IPEndPoint).Port)
        Try
            Using client As New TcpClient()
                client.Connect(IPAddress.Loopback, port)
                ' The bytes are written before the backend accepts, and they must still reach it
                ' intact.
                client.GetStream().Write({1, 2, 3, 4}, 0, 4)
                Using far = backend.AcceptTcpClient()
                    Assert.Equal(New Byte() {1, 2, 3, 4}, ReadExactly(far.GetStream(), 4))
                    ' The reverse direction is checked on the same connection pair, through the
                    ' forwarder back to the client.
                    far.GetStream().Write({9, 8, 7}, 0, 3)
                    Assert.Equal(New Byte() {9, 8, 7}, ReadExactly(client.GetStream(), 3))
                End Using
            End Using
        Finally
            forwarder.Close()
            backend.Stop()
        End Try
    End Sub

    Private Shared Function StartPing(port As Integer, messages As BlockingCollection(Of String)) As cIPPing
        ' 7 comes back as the device id in every report, as the expected "-2 7 ..." prefix shows.
        Dim pinger As New cIPPing("127.0.0.1:" & port, 0, 7)
        ' The handler joins context, device id and message with spaces into one string per report.
        pinger.ProvideMetaData("ping", Sub(context, deviceid, message) messages.Add(context & " " & deviceid & " " & message))
        pinger.Start()
        Return pinger
    End Function

    <Fact>
    Public Sub PingReportsAListeningPortUp()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim messages As New BlockingCollection(Of String)
        Dim pinger = StartPing(CType(l.LocalEndpoint, IPEndPoint).Port, messages)
        Try
            Dim message As String = Nothing
            Assert.True(messages.TryTake(message, 5000))
            ' An up report: "ping", "1", "1" joined at level 0 and wrapped at level 1; the last
            ' field is 1 for up.
            Assert.Equal("-2 7 " & mStrings.AJoin(1, mStrings.AJoin(0, "ping", "1", "1")), message)
        Finally
            pinger.Close()
            l.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub PingReportsAClosedPortDownOnTheSecondFailure()
        Dim messages As New BlockingCollection(Of String)
        Dim pinger = StartPing(FreePort(), messages)
        Try
            Dim message As String = Nothing
            ' One failure reports nothing; the second in a row reports the device down.
            Assert.False(messages.TryTake(message, 500))
            ' A second Start gives the second failed attempt in a row.
            pinger.Start()
            Assert.True(messages.TryTake(message, 5000))
            ' The same shape as the up report, but with last field "0" for down.
            Assert.Equal("-2 7 " & mStrings.AJoin(1, mStrings.AJoin(0, "ping", "1", "0")), message)
        Finally
            pinger.Close()
        End Try
    End Sub

End Class
