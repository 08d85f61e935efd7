Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports solrenor
Imports solrenoron
Imports server
Imports Xunit

' The stand-in server is the far end here: the client side is the project's own cCommander and
' pelbera's receiver, as the program joins them.
Public Class ServerTests
    Implements IDisposable

    ''' <summary>
    ''' The session id the login answer carries in field 19 and that recorder connections send with
    ''' their dataset request.
    ''' </summary>
    Private Const SESSIONID As String = "470211"
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "server-tests-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' xUnit creates a new class instance for each test, so each test gets its own two ports and
    ''' its own folder.
    ''' </summary>
    Private ReadOnly adminport As Integer = FreePort()
    Private ReadOnly serverport As Integer = FreePort()
    ''' <summary>
    ''' Every connection Connect makes is kept here so Dispose can close it.
    ''' </summary>
    Private ReadOnly clients As New List(Of cCommander)
    Private standin As cStandInServer

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    Private Sub StartServer(ByVal edition As String)
        IO.Directory.CreateDirectory(folder)
        Dim datafile = IO.Path.Combine(folder, "server.xml")
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ServerTests).Assembly.Location), "server.xml"), datafile)
        ' The edition comes back in field 8 of the login answer, for example "LICENSE" or
        ' "PROFESSIONAL".
        standin = New cStandInServer(datafile, adminport, serverport, edition)
        standin.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each client In clients
            client.Close()
        Next
        ' standin is Nothing if a test failed before StartServer; clients are closed before the
        ' server.
        If standin IsNot Nothing Then standin.Close()
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
    End Sub

    ' A connected client cCommander of a group and the queue of the commands it receives.
    Private Function Connect(ByVal port As Integer, ByVal group As Integer, ByRef received As Concurrent.BlockingCollection(Of String())) As cCommander
        Dim client As New cCommander(1, "nortevio", "observer", 0)
        Dim done As New AutoResetEvent(False)
        Dim result As Integer = 1
        Dim queue As New Concurrent.BlockingCollection(Of String())
        client.SetConnectionParams(group, mKeys.deskey, mKeys.desiv, mKeys.aeskey, mKeys.aesiv)
        AddHandler client.Status1, Sub(sender, r, address, context)
                                       result = r
                                       done.Set()
                                   End Sub
        ' Unlike the login helper in SetupTests, every incoming command is queued; Expect filters
        ' them.
        AddHandler client.Command, Sub(sender, values, c, s) queue.Add(values)
        clients.Add(client)
        For attempt = 1 To 50
            client.Connect("127.0.0.1", port, "")
            done.WaitOne(5000)
            If result = 0 Then Exit For
            Thread.Sleep(100)
        Next
        Assert.Equal(0, result)
        received = queue
        Return client
    End Function

    ' The next command of a topic and action (Nothing: any), skipping others.
    Private Shared Function Expect(ByVal received As Concurrent.BlockingCollection(Of String()), ByVal topic As String, ByVal action As String) As String()
        Dim values() As String = Nothing
        Dim deadline = Date.UtcNow.AddSeconds(10)
        ' The timeout is what remains of one 10-second deadline, so the whole search is bounded;
        ' Math.Max stops it going negative, where -1 would mean waiting forever.
        While received.TryTake(values, CInt(Math.Max(0, (deadline - Date.UtcNow).TotalMilliseconds)))
            ' Fields 0 and 1 are the sender's two names, as CommanderTests shows, so the topic is
            ' field 2 and the action field 3.
            If values(2) = topic AndAlso (action Is Nothing OrElse values(3) = action) Then Return values
        End While
        Throw New Xunit.Sdk.XunitException("no " & topic & " " & action)
    End Function

    ' The login answer of a new administrator connection (its client in client).
    Private Function Login(ByVal password As String, ByRef received As Concurrent.BlockingCollection(Of String()), Optional ByRef client As cCommander = Nothing) As String()
        client = Connect(adminport, 2, received)
        client.SendCommand({"user", "login", "admin", password, "4.2.0", "", "0", "WIN", "", "0"}, 0)
        Return Expect(received, "user", "login")
    End Function

    <Fact>
    Public Sub LoginChecksThePassword()
        StartServer("LICENSE")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing

        Dim good = Login("observer", received)
        ' A successful answer has 25 fields; fields 5 to 8 hold the user id, group, group name and
        ' edition.
        Assert.Equal(25, good.Length)
        Assert.Equal("ok", good(4))
        Assert.Equal({"1", "1", "ADMINISTRATOR", "LICENSE"}, good.Skip(5).Take(4))
        Assert.Equal("4.2.0", good(15))
        Assert.Equal(SESSIONID, good(19))
        ' Field 20 is Base64 text that decodes to 16 bytes.
        Assert.Equal(16, Convert.FromBase64String(good(20)).Length)

        ' The password check is case sensitive: "Observer" gets "badlogin" and an empty field 5.
        Dim bad = Login("Observer", received)
        Assert.Equal("badlogin", bad(4))
        Assert.Equal("", bad(5))
    End Sub

    <Fact>
    Public Sub LicenceKeyIsRefusedAndUnlicensedDataIsWithheld()
        StartServer("LICENSE")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing
        Dim client As cCommander = Nothing
        Login("observer", received, client)

        client.SendCommand({"system", "license", "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE", "1234"}, 0)
        Assert.Equal("error", Expect(received, "system", "licenseresult")(4))

        client.SendCommand({"dataset", "get", "administrator"}, 0)
        client.SendCommand({"system", "lock"}, 0)
        Dim next1() As String = Nothing
        ' The dataset request was sent before the lock, so receiving lockresult as the very next
        ' command shows the server sent nothing back for the dataset request.
        Assert.True(received.TryTake(next1, 10000))
        Assert.Equal({"system", "lockresult", "ok"}, next1.Skip(2))
    End Sub

    <Fact>
    Public Sub AdministratorDataSetReadsBack()
        StartServer("PROFESSIONAL")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing
        Dim client As cCommander = Nothing
        Assert.Equal("PROFESSIONAL", Login("observer", received, client)(8))

        client.SendCommand({"dataset", "get", "administrator"}, 0)
        Dim values = Expect(received, "dataset", "get")
        Dim dataset As New cAdministratorDataSet
        ' Field 5 carries the data set as XML.
        dataset.ReadXml(New IO.StringReader(values(5)))
        Assert.Equal(3, dataset.USERS.Count)
        Dim users = DirectCast(dataset.USERS.Select("username='operator'"), cAdministratorDataSet.USERSRow())
        ' Passwords are stored in protected form, so the test compares with ProtectStringOneWay of
        ' the plain text.
        Assert.Equal(cCommon.ProtectStringOneWay("operator1"), users(0).password)
        Assert.Equal("127.0.0.1", dataset.SERVERS(0).lanaddress)
    End Sub

    ' A recorder command connection that has its data set.
    Private Function ConnectRecorder(ByRef received As Concurrent.BlockingCollection(Of String())) As cCommander
        Dim client = Connect(serverport, 3, received)
        ' Group 3 on the server port; the dataset request carries the version and the session id
        ' from the login answer.
        client.SendCommand({"dataset", "get", "server", "4.2.0", "1", "0", SESSIONID}, 0)
        Return client
    End Function

    <Fact>
    Public Sub RecorderConnectionGetsItsDataSet()
        StartServer("PROFESSIONAL")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing
        ConnectRecorder(received)
        Dim values = Expect(received, "dataset", "get")
        ' Field 6 reports the request's outcome, and field 5 carries the data set as XML.
        Assert.Equal("ok", values(6))
        Dim dataset As New cServerDataSet
        dataset.ReadXml(New IO.StringReader(values(5)))
        Assert.Equal({"Camera 1", "Camera 2"}, dataset.DEVICES.Rows.Cast(Of cServerDataSet.DEVICESRow).Select(Function(d) d.name))
        ' camera 1 records by its recording rule, camera 2 only by hand
        Assert.Equal("1,1,2,0", Expect(received, "states", "recording")(4))
        ' Any timezone command will do; Nothing matches every action.
        Expect(received, "timezone", Nothing)
    End Sub

    ' A media connection of a group, the connection id that the server gave it and its samples.
    Private Function OpenMedia(ByVal group As Integer, ByVal samples As Concurrent.BlockingCollection(Of cSample), ByRef connectionid As Long) As pelbera.cMediaReceiver
        Dim manager As New pelbera.cNetManager
        manager.Open(Nothing, False)
        Dim receiver = manager.CreateTCPReceiver(Nothing, New IPEndPoint(IPAddress.Loopback, serverport))
        Dim connected As New ManualResetEvent(False)
        Dim id As Long
        ' The first handler receives the connection id the server assigns, and the second queues
        ' every incoming sample.
        receiver.RegisterEventHandlers(Sub(i, u)
                                           id = i
                                           connected.Set()
                                       End Sub,
                                       Sub(s, u) samples.Add(s), Nothing, Nothing)
        ' The group selects the kind of media connection: 4 for live pictures and 5 for downloads,
        ' as the tests use them.
        receiver.Connect(group)
        Assert.True(connected.WaitOne(10000))
        connectionid = id
        Return receiver
    End Function

    Private Shared Sub AssertJpeg(ByVal sample As cSample)
        Assert.Equal(CShort(MediaTypeEnum.Video), sample.mediatype)
        Assert.Equal(CShort(VideoSubTypeEnum.MSMJPEG), sample.mediasubtype)
        ' The picture bytes start after the sample header and end at specialdatasize, and decoding
        ' them proves a readable JPEG 320 pixels wide.
        Using stream As New IO.MemoryStream(sample.samplebuffer, cSample.HEADERSIZE, sample.specialdatasize - cSample.HEADERSIZE)
            Using picture = Image.FromStream(stream)
                Assert.Equal(320, picture.Width)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LiveMediaConnectionReceivesJpegSamples()
        StartServer("PROFESSIONAL")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing
        Dim client = ConnectRecorder(received)
        Expect(received, "dataset", "get")
        Dim samples As New Concurrent.BlockingCollection(Of cSample)
        Dim id As Long
        Dim receiver = OpenMedia(4, samples, id)
        Try
            ' The receiver's connection id tells the server which media connection should receive
            ' the live pictures.
            client.SendCommand({"media", "open", "1", "1", "2", cConvert.ToString(id), "0", "-1"}, 0)
            Dim first As cSample = Nothing, second As cSample = Nothing
            Assert.True(samples.TryTake(first, 10000))
            Assert.True(samples.TryTake(second, 10000))
            AssertJpeg(first)
            ' Two samples in a row must have strictly increasing timestamps.
            Assert.True(second.absolutetimestamp > first.absolutetimestamp)
        Finally
            receiver.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DownloadAnswersFromTheRecording()
        StartServer("PROFESSIONAL")
        Dim received As Concurrent.BlockingCollection(Of String()) = Nothing
        Dim client = ConnectRecorder(received)
        Expect(received, "dataset", "get")
        ' The start time is in UTC file-time units, as the load command expects; the sleep lets
        ' the recording cover at least 1.5 seconds.
        Dim start As Long = Date.UtcNow.ToFileTimeUtc
        Thread.Sleep(1500)
        Dim samples As New Concurrent.BlockingCollection(Of cSample)
        Dim id As Long
        Dim receiver = OpenMedia(5, samples, id)
        Try
            client.SendCommand({"media", "load", "1", "1", "1", cConvert.ToString(start), cConvert.ToString(Date.UtcNow.ToFileTimeUtc), cConvert.ToString(id), "0", "-1"}, 0)
            Dim got As New List(Of cSample)
            Dim sample As cSample = Nothing
            Do
                ' A Nothing sample ends the download; each wait, including the one for that end
                ' marker, must finish within 10 seconds.
                Assert.True(samples.TryTake(sample, 10000))
                If sample IsNot Nothing Then got.Add(sample)
            Loop While sample IsNot Nothing
            ' 4 pictures a second, all within the span and in order
            Assert.InRange(got.Count, 3, 8)
            Assert.All(got, Sub(s) Assert.True(s.absolutetimestamp >= start))
            ' Comparing the list with a sorted copy checks the arrival order.
            Assert.Equal(got.OrderBy(Function(s) s.absolutetimestamp), got)
            AssertJpeg(got(0))
        Finally
            receiver.Close()
        End Try
    End Sub

End Class
