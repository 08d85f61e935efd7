Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports solrenor
Imports Xunit

Public Class CommanderTests

    ''' <summary>
    ''' Both ends normally share these keys; WrongHandshakeKeyIsRefused gives only the client a
    ''' different DES key.
    ''' </summary>
    Private Shared ReadOnly deskey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Private Shared ReadOnly desiv() As Byte = {8, 7, 6, 5, 4, 3, 2, 1}
    Private Shared ReadOnly aeskey() As Byte = New Byte(15) {}
    Private Shared ReadOnly aesiv() As Byte = New Byte(15) {}

    Private Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' The listener hands each verified socket to the commander, whose Command handler queues the
    ''' commands it receives and remembers the sender's context for replies.
    ''' </summary>
    Private Class Server
        Public listener As cMasterListener
        Public commander As New cCommander(0, "ats", "observer", 0)
        Public received As New Concurrent.BlockingCollection(Of String())
        ''' <summary>
        ''' -1 until the first command arrives.
        ''' </summary>
        Public clientcontext As Short = -1

        Public Sub New(port As Integer)
            listener = New cMasterListener(port, deskey, desiv, aeskey, aesiv)
            AddHandler listener.VerifiedConnection, Sub(socket, group)
                                                         commander.AddConnectionEx(socket)
                                                     End Sub
            AddHandler commander.Command, Sub(sender, values, client, server)
                                              clientcontext = client
                                              received.Add(values)
                                          End Sub
            listener.Listen()
        End Sub
    End Class

    Private Shared Function Connect(port As Integer, key() As Byte, ByRef status As Integer) As cCommander
        ' "ats" and "observer" come back as fields 0 and 1 of every command this client sends.
        Dim client As New cCommander(1, "ats", "observer", 5)
        Dim done As New ManualResetEvent(False)
        Dim result As Integer = 1
        client.SetConnectionParams(3, key, desiv, aeskey, aesiv)
        AddHandler client.Status1, Sub(sender, r, address, context)
                                       result = r
                                       done.Set()
                                   End Sub
        For attempt = 1 To 50
            client.Connect("127.0.0.1", port, "")
            done.WaitOne(5000)
            ' Only status -2 is retried; any other status, or the 50th attempt, ends the loop, and
            ' the caller asserts on the returned status.
            If result <> -2 OrElse attempt = 50 Then Exit For
            ' A ManualResetEvent stays set after the wait, so it must be reset before the next
            ' attempt.
            done.Reset()
            Thread.Sleep(100)
        Next
        status = result
        Return client
    End Function

    <Fact>
    Public Sub CommandRoundTripWithEscapes()
        Dim port = FreePort()
        Dim srv As New Server(port)
        Dim status As Integer
        Dim client = Connect(port, deskey, status)
        Dim fromserver As New Concurrent.BlockingCollection(Of String())
        AddHandler client.Command, Sub(sender, values, c, s) fromserver.Add(values)
        Try
            Assert.Equal(0, status)
            ' The field holds "<|>" and tag-like sequences, and the test expects it back unchanged
            ' in both directions.
            Dim tricky = "a<|>b<galvefen>c</galvefen>d<atsesc>e<atsesc2>"
            Assert.Equal(0, client.SendCommand({"user", "login", tricky, ""}, 0))
            Dim got() As String = Nothing
            Assert.True(srv.received.TryTake(got, 10000))
            Assert.Equal({"ats", "observer", "user", "login", tricky, ""}, got)

            ' The reply goes to the context of the client whose command arrived last.
            srv.commander.SendCommand({"answer", tricky}, srv.clientcontext)
            Assert.True(fromserver.TryTake(got, 10000))
            Assert.Equal({"ats", "observer", "answer", tricky}, got)
        Finally
            client.Close()
            srv.commander.Close()
            srv.listener.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LongMultibyteCommandArrivesWhole()
        Dim port = FreePort()
        Dim srv As New Server(port)
        Dim status As Integer
        Dim client = Connect(port, deskey, status)
        Dim fromserver As New Concurrent.BlockingCollection(Of String())
        AddHandler client.Command, Sub(sender, values, c, s) fromserver.Add(values)
        Try
            Assert.Equal(0, status)
            ' 300000 bytes of three-byte characters span several receives, which split characters
            Dim text = New String(ChrW(&H20AC), 100000)
            Assert.Equal(0, client.SendCommand({"name", text}, 0))
            Dim got() As String = Nothing
            Assert.True(srv.received.TryTake(got, 10000))
            Assert.Equal({"ats", "observer", "name", text}, got)

            srv.commander.SendCommand({"name", text}, srv.clientcontext)
            Assert.True(fromserver.TryTake(got, 10000))
            Assert.Equal({"ats", "observer", "name", text}, got)
        Finally
            client.Close()
            srv.commander.Close()
            srv.listener.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WrongHandshakeKeyIsRefused()
        Dim port = FreePort()
        Dim srv As New Server(port)
        Dim status As Integer
        ' Only the DES key differs from the one the listener uses.
        Dim client = Connect(port, {9, 9, 9, 9, 9, 9, 9, 9}, status)
        Try
            ' the client confirms on its side; the listener closes the socket and nothing arrives
            client.SendCommand({"user", "login"}, 0)
            Dim got() As String = Nothing
            ' Nothing may arrive within 1.5 seconds.
            Assert.False(srv.received.TryTake(got, 1500))
            ' -1 means the server's commander holds no connection, because VerifiedConnection
            ' never fired.
            Assert.Equal(-1, srv.commander.GetMaxContext())
        Finally
            client.Close()
            srv.listener.Close()
        End Try
    End Sub

End Class
