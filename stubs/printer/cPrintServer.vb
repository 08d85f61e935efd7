' Stand-in for a CUPS print server with one printer, "Standin": it answers the IPP requests that
' Mono's printing makes through libcups (CUPS_SERVER=127.0.0.1:<port> points libcups at it) - the
' default and the list of printers, the printer's attributes, a job - and writes each printed
' document (PostScript) as job<N>.ps into its spool folder. It has no PPD (libcups then takes its
' default paper). Listens on 127.0.0.1 only.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class cPrintServer
    Implements IDisposable

    Public Const PRINTERNAME As String = "Standin"

    ' IPP operations, status codes, group and value tags (RFC 8010, 8011; CUPS extensions).
    Private Const OPPRINTJOB As Integer = &H2
    Private Const OPCREATEJOB As Integer = &H5
    Private Const OPSENDDOCUMENT As Integer = &H6
    Private Const OPGETPRINTERATTRIBUTES As Integer = &HB
    Private Const OPCUPSGETDEFAULT As Integer = &H4001
    Private Const OPCUPSGETPRINTERS As Integer = &H4002
    Private Const STATUSOK As Integer = &H0
    Private Const STATUSNOTSUPPORTED As Integer = &H501
    Private Const TAGOPERATION As Byte = &H1
    Private Const TAGJOB As Byte = &H2
    Private Const TAGEND As Byte = &H3
    Private Const TAGPRINTER As Byte = &H4
    Private Const TAGINTEGER As Byte = &H21
    Private Const TAGBOOLEAN As Byte = &H22
    Private Const TAGENUM As Byte = &H23
    Private Const TAGTEXT As Byte = &H41
    Private Const TAGNAME As Byte = &H42
    Private Const TAGKEYWORD As Byte = &H44
    Private Const TAGURI As Byte = &H45
    Private Const TAGCHARSET As Byte = &H47
    Private Const TAGLANGUAGE As Byte = &H48

    Private ReadOnly listener As TcpListener
    Public ReadOnly spoolpath As String
    Private jobcount As Integer

    ''' <summary>Listens on 127.0.0.1 (port 0: a free one) and spools to spoolpath.</summary>
    Public Sub New(ByVal port As Integer, ByVal spoolpath As String)
        Me.spoolpath = spoolpath
        Directory.CreateDirectory(spoolpath)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        listener.BeginAcceptTcpClient(AddressOf accepted, Nothing)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub

    Private Sub accepted(ByVal result As IAsyncResult)
        Dim client As TcpClient
        Try
            client = listener.EndAcceptTcpClient(result)
            listener.BeginAcceptTcpClient(AddressOf accepted, Nothing)
        Catch ex As Exception
            Return ' stopped
        End Try
        Dim thread As New Threading.Thread(Sub() serve(client)) With {.IsBackground = True}
        thread.Start()
    End Sub

    ' One HTTP/1.1 connection: requests until the client closes it.
    Private Sub serve(ByVal client As TcpClient)
        Using stream = client.GetStream()
            Try
                Do
                    Dim requestline = readline(stream)
                    If requestline Is Nothing OrElse requestline = "" Then Exit Do
                    Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                    Do
                        Dim header = readline(stream)
                        If header Is Nothing OrElse header = "" Then Exit Do
                        Dim colon = header.IndexOf(":"c)
                        If colon > 0 Then headers(header.Substring(0, colon).Trim()) = header.Substring(colon + 1).Trim()
                    Loop
                    Dim body = readbody(stream, headers)
                    Dim parts = requestline.Split(" "c)
                    ' Anything but a POST with at least an 8-byte IPP header gets a 404 here,
                    ' while CUPS also answers GET with its web interface.
                    If parts(0) = "POST" AndAlso body.Length >= 8 Then
                        respond(stream, "200 OK", "application/ipp", answer(body))
                    Else
                        respond(stream, "404 Not Found", "text/plain", New Byte() {})
                    End If
                Loop
            Catch ex As IOException
            End Try
        End Using
        client.Close()
    End Sub

    Private Shared Function readline(ByVal stream As Stream) As String
        Dim line As New StringBuilder
        Do
            Dim b = stream.ReadByte()
            If b = -1 Then Return If(line.Length = 0, Nothing, line.ToString())
            If b = 10 Then Return line.ToString().TrimEnd(ChrW(13))
            line.Append(ChrW(b))
        Loop
    End Function

    Private Shared Function readbody(ByVal stream As Stream, ByVal headers As Dictionary(Of String, String)) As Byte()
        Dim body As New MemoryStream
        If headers.ContainsKey("Content-Length") Then
            readexactly(stream, body, CInt(headers("Content-Length")))
        ElseIf headers.ContainsKey("Transfer-Encoding") AndAlso headers("Transfer-Encoding").ToLowerInvariant() = "chunked" Then
            Do
                Dim size = Convert.ToInt32(readline(stream).Split(";"c)(0).Trim(), 16)
                If size = 0 Then
                    readline(stream)
                    Exit Do
                End If
                readexactly(stream, body, size)
                readline(stream)
            Loop
        End If
        Return body.ToArray()
    End Function

    Private Shared Sub readexactly(ByVal stream As Stream, ByVal target As MemoryStream, ByVal count As Integer)
        Dim buffer(8191) As Byte
        Do While count > 0
            Dim n = stream.Read(buffer, 0, Math.Min(count, buffer.Length))
            If n <= 0 Then Throw New IOException("connection closed")
            target.Write(buffer, 0, n)
            count -= n
        Loop
    End Sub

    Private Shared Sub respond(ByVal stream As Stream, ByVal status As String, ByVal contenttype As String, ByVal body As Byte())
        Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contenttype & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
        stream.Flush()
    End Sub

    ' The IPP response to one request: the printer for the queries, a job id for a job; the
    ' document that follows the attributes of Print-Job / Send-Document goes to the spool folder.
    Private Function answer(ByVal request As Byte()) As Byte()
        Dim operation = request(2) * 256 + request(3)
        Dim response As New MemoryStream
        Dim status = STATUSOK
        Dim groups As New MemoryStream
        Select Case operation
            ' All three queries get the same fixed attributes of the single printer, whatever
            ' requested-attributes or printer-uri the request holds, whereas CUPS filters by
            ' requested-attributes and lists each of its queues.
            Case OPCUPSGETDEFAULT, OPCUPSGETPRINTERS, OPGETPRINTERATTRIBUTES
                groups.WriteByte(TAGPRINTER)
                attribute(groups, TAGNAME, "printer-name", PRINTERNAME)
                attribute(groups, TAGURI, "printer-uri-supported", "ipp://127.0.0.1:" & Port & "/printers/" & PRINTERNAME)
                attribute(groups, TAGENUM, "printer-type", 4) ' CUPS_PRINTER_BW: a black-and-white printer
                attribute(groups, TAGENUM, "printer-state", 3) ' idle
                attribute(groups, TAGBOOLEAN, "printer-is-accepting-jobs", 1)
                attribute(groups, TAGTEXT, "printer-info", "Stand-in printer")
                attribute(groups, TAGTEXT, "printer-make-and-model", "Stand-in PostScript printer")
            Case OPPRINTJOB, OPCREATEJOB, OPSENDDOCUMENT
                Dim jobid As Integer
                ' Send-Document goes to the job most recently created here, not to the job-id or
                ' job-uri the request names as in CUPS; its document is appended to that job's
                ' file.
                If operation = OPSENDDOCUMENT Then
                    jobid = jobcount
                Else
                    jobid = Threading.Interlocked.Increment(jobcount)
                End If
                If operation <> OPCREATEJOB Then
                    Dim document = documentoffset(request)
                    Using file As New FileStream(Path.Combine(spoolpath, "job" & jobid & ".ps"), FileMode.Append)
                        file.Write(request, document, request.Length - document)
                    End Using
                End If
                groups.WriteByte(TAGJOB)
                attribute(groups, TAGINTEGER, "job-id", jobid)
                attribute(groups, TAGURI, "job-uri", "ipp://127.0.0.1:" & Port & "/jobs/" & jobid)
                ' A printed job is reported completed at once, whereas CUPS reports a new job as
                ' pending or processing.
                attribute(groups, TAGENUM, "job-state", If(operation = OPCREATEJOB, 3, 9)) ' pending / completed
            Case Else
                status = STATUSNOTSUPPORTED
        End Select
        response.Write(New Byte() {2, 0, CByte(status >> 8), CByte(status And &HFF)}, 0, 4)
        response.Write(request, 4, 4) ' request-id
        response.WriteByte(TAGOPERATION)
        attribute(response, TAGCHARSET, "attributes-charset", "utf-8")
        attribute(response, TAGLANGUAGE, "attributes-natural-language", "en")
        groups.WriteTo(response)
        response.WriteByte(TAGEND)
        Return response.ToArray()
    End Function

    ' Where the data after the attributes (the end-of-attributes tag) starts.
    Private Shared Function documentoffset(ByVal request As Byte()) As Integer
        Dim position = 8
        Do While position < request.Length
            Dim tag = request(position)
            position += 1
            If tag = TAGEND Then Return position
            If tag < &H10 Then Continue Do ' a group tag
            Dim namelength = request(position) * 256 + request(position + 1)
            position += 2 + namelength
            Dim valuelength = request(position) * 256 + request(position + 1)
            position += 2 + valuelength
        Loop
        Return request.Length
    End Function

    Private Shared Sub attribute(ByVal target As MemoryStream, ByVal tag As Byte, ByVal name As String, ByVal value As Object)
        Dim bytes As Byte()
        Select Case tag
            Case TAGINTEGER, TAGENUM
                bytes = BitConverter.GetBytes(IPAddress.HostToNetworkOrder(CInt(value)))
            Case TAGBOOLEAN
                bytes = New Byte() {CByte(value)}
            Case Else
                bytes = Encoding.UTF8.GetBytes(CStr(value))
        End Select
        Dim namebytes = Encoding.ASCII.GetBytes(name)
        target.WriteByte(tag)
        target.Write(New Byte() {CByte(namebytes.Length >> 8), CByte(namebytes.Length And &HFF)}, 0, 2)
        target.Write(namebytes, 0, namebytes.Length)
        target.Write(New Byte() {CByte(bytes.Length >> 8), CByte(bytes.Length And &HFF)}, 0, 2)
        target.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>printer [port] [spool folder]: serves until the process is stopped.</summary>
    Public Shared Sub Main(ByVal args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 6310)
        Dim spool = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "spool"))
        Using server As New cPrintServer(port, spool)
            Console.WriteLine("printer " & PRINTERNAME & ": CUPS_SERVER=127.0.0.1:" & server.Port & ", documents in " & spool)
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Using
    End Sub

End Class
