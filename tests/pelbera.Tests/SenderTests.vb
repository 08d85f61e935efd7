Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports pelbera
Imports Xunit

''' <summary>
''' Runs the audio senders and the mail sender against loopback servers the test runs itself, then
''' checks the bytes those servers received. Each test starts a TcpListener and points a sender at
''' it as "host:port". It feeds data or queues mail, then accepts the connection the sender makes
''' and reads the HTTP header with ReadHttpHeader and the body with ReadExactly. The Sanyo test
''' serves a page request before passing any audio, so the session cookie is known before the post.
''' The mail tests bind port 25 and run ServeOneMail on a background thread, which hands the SMTP
''' transcript back through a BlockingCollection.
''' </summary>
Public Class SenderTests

    ''' <summary>
    ''' Every byte of the buffer holds value, so the receiver can tell which chunk a byte came from:
    ''' 1 or 2 in the Axis test, 9 for the dropped chunk, 5 for Sanyo.
    ''' </summary>
    Private Shared Function Chunk(size As Integer, value As Byte) As Byte()
        Dim data(size - 1) As Byte
        For i = 0 To size - 1
            data(i) = value
        Next
        Return data
    End Function

    <Fact>
    Public Sub AxisSenderPostsItsChunksAsOneBody()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim sender As New cAxisAudioSender("127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port, "user", "pw")
        Try
            ' A chunk of another size than 480 bytes is dropped.
            sender.PassData(Chunk(100, 9), 100)
            sender.PassData(Chunk(480, 1), 480)
            sender.PassData(Chunk(480, 2), 480)
            ' Accepting after the PassData calls still works because the listener was started
            ' first, so a connection the sender opens earlier waits in the backlog.
            Using camera = l.AcceptTcpClient()
                ' With a 5 s receive timeout, a stalled sender makes the reads throw instead of
                ' hanging the test.
                camera.ReceiveTimeout = 5000
                Dim header = ReadHttpHeader(camera.GetStream())
                Assert.StartsWith("POST /axis-cgi/audio/transmit.cgi HTTP/1.0" & vbCrLf, header)
                Assert.Contains("Content-Type: audio/basic" & vbCrLf, header)
                Assert.Contains("Authorization: Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("user:pw")) & vbCrLf, header)
                ' The body must be exactly the 480-byte chunk of 1s followed by the chunk of 2s,
                ' 960 bytes, with none of the 100-byte chunk of 9s. ReadExactly returns fewer
                ' bytes if the stream ends early, and the comparison then fails.
                Assert.Equal(Chunk(480, 1).Concat(Chunk(480, 2)).ToArray(), ReadExactly(camera.GetStream(), 960))
            End Using
        Finally
            sender.Close()
            l.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub SanyoSenderTakesTheSessionCookieAndFillsTheChunkHeader()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        ' The first connection this sender makes is a page request, so the test must serve it
        ' before any audio can be posted.
        Dim sender As New cSanyoAudioSender("127.0.0.1:" & CType(l.LocalEndpoint, IPEndPoint).Port, "", "")
        Try
            Using page = l.AcceptTcpClient()
                page.ReceiveTimeout = 5000
                Assert.StartsWith("GET /index.html HTTP/1.0" & vbCrLf, ReadHttpHeader(page.GetStream()))
                ' A status line and headers with no body; disposing the client right after closes
                ' the connection, which ends the HTTP/1.0 response.
                Dim answer = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Set-Cookie: NOBSESS=ab12; path=/" & vbCrLf & vbCrLf)
                page.GetStream().Write(answer, 0, answer.Length)
            End Using
            ' 2970 bytes passed in make one 2970-byte body: a 20-byte header followed by 2950
            ' bytes of data.
            sender.PassData(Chunk(2970, 5), 2970)
            Using camera = l.AcceptTcpClient()
                camera.ReceiveTimeout = 5000
                Dim header = ReadHttpHeader(camera.GetStream())
                Assert.StartsWith("POST /cgi-bin/post_audio.cgi HTTP/1.0" & vbCrLf, header)
                Assert.Contains("Cookie: NOBSESS=ab12;" & vbCrLf, header)
                Dim body = ReadExactly(camera.GetStream(), 2970)
                ' Header size 20 at offset 0 and data size 2950 at offset 18, high byte first.
                Assert.Equal(New Byte() {0, 20}, body.Take(2).ToArray())
                ' 2950 = 11 × 256 + 134, that is &H0B86, so the high byte &HB comes first and &H86
                ' second.
                Assert.Equal(New Byte() {&HB, &H86}, body.Skip(18).Take(2).ToArray())
                Assert.Equal(Chunk(2950, 5), body.Skip(20).ToArray())
            End Using
        Finally
            sender.Close()
            l.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' A tiny SMTP server on 127.0.0.1:25 (the port SmtpClient uses for a bare host name) that takes
    ''' one mail and hands over its envelope and data.
    ''' </summary>
    Private Shared Function ServeOneMail(l As TcpListener, mails As BlockingCollection(Of String)) As Thread
        ' Greets with 220, then answers each line by its first word. MAIL and RCPT lines, and the
        ' DATA lines up to a lone ".", go into envelope. Only one connection is ever accepted.
        Dim t As New Thread(Sub()
                                Using client = l.AcceptTcpClient()
                                    client.ReceiveTimeout = 10000
                                    Dim reader As New StreamReader(client.GetStream(), Encoding.ASCII)
                                    Dim writer As New StreamWriter(client.GetStream(), Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
                                    Dim envelope As New StringBuilder
                                    writer.WriteLine("220 localhost")
                                    Do
                                        Dim line = reader.ReadLine()
                                        If line Is Nothing Then Exit Do
                                        ' Commands are matched case-insensitively, and any unknown
                                        ' command gets 250 so the client carries on.
                                        Dim verb = line.Split(" "c)(0).ToUpperInvariant()
                                        Select Case verb
                                            Case "EHLO", "HELO" : writer.WriteLine("250 localhost")
                                            Case "MAIL", "RCPT" : envelope.AppendLine(line) : writer.WriteLine("250 OK")
                                            Case "DATA"
                                                writer.WriteLine("354 go on")
                                                Do
                                                    line = reader.ReadLine()
                                                    If line Is Nothing OrElse line = "." Then Exit Do
                                                    envelope.AppendLine(line)
                                                Loop
                                                writer.WriteLine("250 OK")
                                                ' The transcript is handed over only after 250 OK is
                                                ' written, so by the time the test reads it the
                                                ' client has seen the message accepted.
                                                mails.Add(envelope.ToString())
                                            Case "QUIT" : writer.WriteLine("221 bye") : Exit Do
                                            Case Else : writer.WriteLine("250 OK")
                                        End Select
                                    Loop
                                End Using
                            End Sub)
        ' A background thread keeps a server that is never reached from holding the test process
        ' open.
        t.IsBackground = True
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub MailSenderDeliversToTheSmtpServer()
        ' The port is fixed at 25 because the mailer is given only a bare host; the test cannot
        ' run while another program holds that port.
        Dim l As New TcpListener(IPAddress.Loopback, 25)
        l.Start()
        Dim mails As New BlockingCollection(Of String)
        ServeOneMail(l, mails)
        Dim mailer As New cMailSender
        Try
            mailer.QueueEmail("guard@example.org", "Alarm", "<b>Camera 3</b>", "127.0.0.1", "observer@example.org", "", "", "", False)
            Dim mail As String = Nothing
            Assert.True(mails.TryTake(mail, 20000))
            Assert.Contains("MAIL FROM:<observer@example.org>", mail)
            Assert.Contains("RCPT TO:<guard@example.org>", mail)
            Assert.Contains("To: guard@example.org", mail)
        Finally
            mailer.Close()
            l.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub MailSenderGoesOnPastMailsItCannotSend()
        ' A throwaway folder with one image is given to the second mail; the file must still exist
        ' once that mail has failed.
        Dim images = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(images)
        File.WriteAllBytes(Path.Combine(images, "1.jpg"), {1, 2, 3})
        Dim l As New TcpListener(IPAddress.Loopback, 25)
        l.Start()
        Dim mails As New BlockingCollection(Of String)
        ServeOneMail(l, mails)
        Dim mailer As New cMailSender
        Try
            ' a sender address that is not one, then a server that refuses the connection
            mailer.QueueEmail("guard@example.org", "Alarm", "x", "127.0.0.1", "not an address", "", "", "", False)
            mailer.QueueEmail("guard@example.org", "Alarm", "x", "127.0.0.2", "observer@example.org", "", "", images, True)
            ' Only this third mail can reach the server; its arrival shows the mailer went on past
            ' both failures.
            mailer.QueueEmail("guard@example.org", "Alarm", "<b>Camera 3</b>", "127.0.0.1", "observer@example.org", "", "", "", False)
            Dim mail As String = Nothing
            Assert.True(mails.TryTake(mail, 20000))
            Assert.Contains("MAIL FROM:<observer@example.org>", mail)
            ' the mail that was not sent keeps its images
            Assert.True(File.Exists(Path.Combine(images, "1.jpg")))
        Finally
            mailer.Close()
            l.Stop()
            Directory.Delete(images, True)
        End Try
    End Sub

End Class
