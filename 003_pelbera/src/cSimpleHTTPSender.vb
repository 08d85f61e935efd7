' Base for senders that stream fixed-size binary buffers to an HTTP server as the body of one long
' POST. The constructor starts a worker thread that resolves the address, runs the overridable
' customgetoperation hook, opens the POST connection and writes the request header. That thread
' then sends queued buffers in order. PassData is the producer side: it stamps each buffer through
' fillspecialheader and queues it, or drops it when the queue is full. Shutdown goes through
' closecore, which runs once, closes both sockets and stops an attach still in progress at its
' next check.
Imports belnotec
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public MustInherit Class cSimpleHTTPSender
    Protected Const BUFFERSIZE As Integer = 1024
    Private Const DEFAULTHTTPPORT As Integer = 80
    Private internalthread As Threading.Thread
    Private datahandle As New Threading.ManualResetEvent(False)
    Private threadhandle As New Threading.ManualResetEvent(False)
    ''' <summary>
    ''' 0 while open and 1 once closecore has run; changed only through Interlocked.
    ''' </summary>
    Private closecounter As Integer
    ''' <summary>
    ''' Set by the subclass constructor: PassData accepts only buffers of exactly datasize and keeps
    ''' at most datacount queued.
    ''' </summary>
    Protected datasize, datacount As Integer
    Private httpport As Integer
    Protected httpgetsocket, httppostsocket As Socket
    Private dataqueue As Queue(Of Byte())
    ''' <summary>
    ''' Auto-reset event created signalled, used as the lock around dataqueue.
    ''' </summary>
    Private lockhandle As New Threading.AutoResetEvent(True)
    Protected postreceivebuffer(BUFFERSIZE - 1) As Byte
    Protected getreceivebuffer(BUFFERSIZE - 1) As Byte

    ''' <summary>
    ''' customheaders holds extra header lines, each ending in CRLF, appended to the POST; a
    ''' subclass fills it in customgetoperation.
    ''' </summary>
    Protected address, page, username, password, customheaders As String

    Public Sub New(ByVal address As String, ByVal page As String, ByVal username As String, ByVal password As String)
        Me.address = address
        Me.page = page
        Me.username = username
        Me.password = password

        Dim addr As String = String.Empty
        ' The returned port is used and addr replaces the stored address; a port of 0 falls back
        ' to 80.
        httpport = cCommon.GetNetworkPort(address, addr)
        Me.address = addr
        'sollte bei einem cgi-bin/blubb.cgi oder was sonst noch serveradresse mit http:// ein fehler sein?
        If httpport = 0 Then httpport = DEFAULTHTTPPORT

        dataqueue = New Queue(Of Byte())

        ' The connection attempt starts at once on the worker thread, so buffers passed before it
        ' completes wait in the queue.
        internalthread = New Threading.Thread(AddressOf sendthreadwork)
        internalthread.Start()

        Return
    End Sub

    ''' <summary>
    ''' Sockets are closed first so a blocking Send or Connect on the worker fails; threadhandle
    ''' then wakes its wait, and Join waits for it to end.
    ''' </summary>
    Public Sub Close()
        closecore()
        threadhandle.Set()
        internalthread.Join()
        Return
    End Sub

    ''' <summary>
    ''' Never blocks. A wrong size or a full queue drops the buffer silently. The array is stamped
    ''' in place and queued by reference, so the caller must not reuse it until it has been sent.
    ''' </summary>
    Public Sub PassData(ByVal data() As Byte, ByVal size As Integer)
        If size <> datasize Then Return
        lockhandle.WaitOne()
        If dataqueue.Count = datacount Then
            lockhandle.Set()
            Return
        End If
        fillspecialheader(data, size)
        dataqueue.Enqueue(data)
        ' datahandle is manual-reset and stays set while anything is queued; the worker resets it
        ' under this same lock, so no wake-up is lost.
        datahandle.Set()
        lockhandle.Set()
        Return
    End Sub

    Protected MustOverride Sub fillspecialheader(ByVal data As Byte(), ByVal size As Integer)

    ''' <summary>
    ''' A negative result aborts the attach before the POST connection is opened.
    ''' </summary>
    Protected Overridable Function customgetoperation(remotepoint As IPEndPoint) As Integer
        Return 0
    End Function

    Protected Sub closecore()
        ' Close, the worker thread and the receive callback may all call this; CompareExchange
        ' lets only the first one close the sockets.
        If Threading.Interlocked.CompareExchange(closecounter, 1, 0) = 1 Then Return
        closesocket(httpgetsocket)
        closesocket(httppostsocket)

        Return
    End Sub

    Private Sub closesocket(ByVal sock As Socket)
        If sock Is Nothing Then Return
        Try
            sock.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try
        sock.Close()

        Return
    End Sub

    Private Function attachcore() As Integer
        Dim dnsfound As Boolean
        Dim dnsip As IPAddress = Nothing
        Dim dnshostentry As IPHostEntry = Nothing

        ' A literal IP is used as is; otherwise DNS is queried and the first IPv4 address is
        ' taken, since the sockets are InterNetwork only.
        If Not IPAddress.TryParse(address, dnsip) Then
            Try
                dnshostentry = Dns.GetHostEntry(address)
            Catch ex As Exception
                GoTo fail
            End Try
            If dnshostentry.AddressList Is Nothing OrElse UBound(dnshostentry.AddressList) = -1 Then
                GoTo fail
            End If
            For Each ip As IPAddress In dnshostentry.AddressList
                If ip.AddressFamily = AddressFamily.InterNetwork Then
                    dnsip = ip
                    dnsfound = True
                    Exit For
                End If
            Next
            If Not dnsfound Then GoTo fail
        End If

        Dim remotepoint As New IPEndPoint(dnsip, httpport)

        'do a custom get operation here
        If Threading.Interlocked.CompareExchange(closecounter, 0, 0) <> 0 Then GoTo fail
        If customgetoperation(remotepoint) < 0 Then Return -1

        'do the post operation

        httppostsocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' Checked again after the socket is assigned, because a closecore that ran just before
        ' could not have closed this socket.
        If Threading.Interlocked.CompareExchange(closecounter, 0, 0) <> 0 Then
            closesocket(httppostsocket)
            GoTo fail
        End If

        Try
            httppostsocket.SendTimeout = 60000
        Catch ex As Exception
        End Try
        Try
            httppostsocket.Connect(remotepoint)
        Catch ex As Exception
            httppostsocket.Close()
            GoTo fail
        End Try

        Try
            ' The pending receive discards whatever the server sends. On closure or error it calls
            ' closecore, so the worker's next Send fails and the thread ends.
            httppostsocket.BeginReceive(postreceivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf postreceivecallback, httppostsocket)
        Catch ex As Exception
            closecore()
            GoTo fail
        End Try

        Dim s As String = "POST /" & page & " HTTP/1.0" & vbCrLf
        s = s & "Content-Type: audio/basic" & vbCrLf
        ' The declared length is far larger than any buffer, so one connection carries the whole
        ' open-ended upload.
        s = s & "Content-Length: 9999999" & vbCrLf
        s = s & "Connection: Keep-Alive" & vbCrLf
        s = s & "Cache-control: no-cache" & vbCrLf
        If Not username = String.Empty Or Not password = String.Empty Then
            Dim userstring As String = Me.username & ":" & Me.password
            Dim data() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(userstring)
            s = s & "Authorization: Basic " & System.Convert.ToBase64String(data) & vbCrLf
        End If
        If Not customheaders = String.Empty Then
            s = s & customheaders
        End If
        s = s & vbCrLf
        Dim bytetransfer As Byte() = Encoding.ASCII.GetBytes(s)

        'Send post request
        Try
            httppostsocket.Send(bytetransfer, bytetransfer.Length, SocketFlags.None)
        Catch ex As Exception
            GoTo fail
        End Try

        Return 0

fail:

        Return -1
    End Function

    ''' <summary>
    ''' Re-arms itself on the same buffer for as long as data arrives; 0 bytes means the server
    ''' closed the connection.
    ''' </summary>
    Private Sub postreceivecallback(ByVal ar As IAsyncResult)
        Dim sock As Socket = CType(ar.AsyncState, Socket)
        Dim rbytes As Integer
        Try
            rbytes = sock.EndReceive(ar)
        Catch ex As Exception
            closecore()
            Return
        End Try

        If rbytes <= 0 Then
            closecore()
            Return
        End If

        Try
            sock.BeginReceive(postreceivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf postreceivecallback, sock)
        Catch ex As Exception
            closecore()
        End Try

        Return
    End Sub

    Private Sub sendthreadwork()
        Dim [handles](1) As Threading.WaitHandle

        If attachcore() < 0 Then
            Return
        End If

        Dim data As Byte()
        Dim number As Integer
        Dim sendfailed As Boolean
        [handles](0) = threadhandle 'index number
        [handles](1) = datahandle

        While True
            ' WaitAny returns the lowest signalled index, so a stop on threadhandle wins over
            ' pending data.
            number = Threading.WaitHandle.WaitAny([handles], Threading.Timeout.Infinite, False)
            If number = 0 Then Exit While

            If number = 1 Then
                lockhandle.WaitOne()
                data = dataqueue.Dequeue()
                ' Reset under the lock so a concurrent PassData cannot set it in between and be
                ' missed.
                If dataqueue.Count = 0 Then datahandle.Reset()
                lockhandle.Set()

                sendfailed = False
                Try
                    ' Exactly datasize bytes are sent, the size PassData enforced.
                    httppostsocket.Send(data, datasize, SocketFlags.None)
                Catch ex As Exception
                    sendfailed = True 'discard the complete fifo
                End Try
                If sendfailed Then Exit While
            End If
        End While

        ' After the loop ends, later PassData calls fill the queue up to datacount and then drop
        ' buffers.
        closecore()

        Return
    End Sub

End Class
