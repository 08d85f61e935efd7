' Client side of a TCP media link. It connects, sends a 17-byte greeting whose last byte is the
' connection group, and reads a 24-byte control prefix to learn a 64-bit connection number. It
' then streams the samples handed to SendSample. Samples go into a six-slot ring filled by callers
' and drained by a dedicated send thread, with queuehandle as the lock and sendhandle as the
' data-available signal. Socket work otherwise runs in asynchronous callbacks; any failure goes
' through closecore, which closes the socket once and signals the send thread to stop.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class cTCPClientSender
    Inherits cMediaReceiver

    Private Const BUFFERSIZE As Integer = 512
    Private Const RANDOMSIZE As Integer = 16
    Private Const CONTROLSIZE As Integer = RANDOMSIZE + 8
    Private Const FIFOSIZE As Integer = 6

    Private receivesocket As Socket
    Private receivebuffer(BUFFERSIZE - 1) As Byte
    ''' <summary>
    ''' VB bounds give RANDOMSIZE + 1 = 17 elements; the last one carries the group.
    ''' </summary>
    Private confirmdata(RANDOMSIZE) As Byte
    ''' <summary>
    ''' 24 bytes: RANDOMSIZE bytes followed by an Int64 at offset 16.
    ''' </summary>
    Private controlbytes(CONTROLSIZE - 1) As Byte
    ''' <summary>
    ''' Count of control bytes collected so far; closecore resets it for the next connection.
    ''' </summary>
    Private controloffset As Integer
    Private bytessent As Integer
    Private connection As Long
    ''' <summary>
    ''' Signalled while no connection is in progress. Connect resets it, the failure paths set it,
    ''' and Close waits for it.
    ''' </summary>
    Private closehandle As New ManualResetEvent(True)
    Private closecounter As Integer
    Private queuehandle As New AutoResetEvent(True)
    Private threadhandle As New ManualResetEvent(False)
    Private sendhandle As New ManualResetEvent(False)
    ''' <summary>
    ''' Order matters: index 0 (stop) wins over index 1 (data) when both are set.
    ''' </summary>
    Private waithandles(1) As ManualResetEvent
    Private sendthread As Thread
    ''' <summary>
    ''' firstsample is the next slot to send, lastsample the last slot filled (-1 before any), and
    ''' samplecount the number of filled slots.
    ''' </summary>
    Private firstsample As Integer
    Private lastsample As Integer = -1
    Private samplecount As Integer
    Private samplebuffer(FIFOSIZE - 1) As cBytes

    Public Sub New(ByVal localpoint As IPEndPoint, ByVal remotepoint As IPEndPoint)
        localendpoint = localpoint
        remoteendpoint = remotepoint

        waithandles(0) = threadhandle
        waithandles(1) = sendhandle
        sendthread = New Thread(AddressOf sendthreadwork)
        sendthread.Start()

        Return
    End Sub

    Public Overrides Sub Connect(ByVal group As Integer)
        connectiongroup = group
        connectingproperty = 1
        closehandle.Reset()
        closecounter = 0
        bytessent = 0

        ' A previous connection stopped the send thread, so it is started again here.
        If threadhandle.WaitOne(0, False) Then
            ' The old thread must have exited before threadhandle is reset; otherwise it would
            ' keep running next to the new one.
            sendthread.Join()
            threadhandle.Reset()
            ' Samples left from the previous connection are dropped.
            queuehandle.WaitOne()
            samplecount = 0
            firstsample = 0
            lastsample = -1
            sendhandle.Reset()
            queuehandle.Set()
            sendthread = New Thread(AddressOf sendthreadwork)
            sendthread.Start()
        End If

        receivesocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        Try
            receivesocket.SendTimeout = 60000
        Catch ex As Exception
        End Try

        Dim connectfailed As Boolean
        Try
            ' Asynchronous; the result is handled in connectcallback.
            receivesocket.BeginConnect(remoteendpoint, AddressOf connectcallback, receivesocket)
        Catch ex As Exception
            connectfailed = True
        End Try

        ' No callback will follow this failure, so closehandle is set here.
        If connectfailed Then
            connectingproperty = 0
            closecore()
            closehandle.Set()
        End If

        Return
    End Sub

    ''' <summary>
    ''' closecore signals the thread and closes the socket. Closing the socket completes a pending
    ''' connect or receive, and that callback's failure path sets closehandle, which this waits for.
    ''' </summary>
    Public Overrides Sub Close()
        closecore()
        sendthread.Join()
        closehandle.WaitOne()
        Return
    End Sub

    ''' <summary>
    ''' Returns -1 when not connected or when the ring is full, and 0 when queued. The array is
    ''' queued by reference, not copied.
    ''' </summary>
    Public Function SendSample(ByVal data() As Byte) As Integer
        If connectedproperty <> 1 Then Return -1
        Return asyncsendcore(data, 0, data.Length)
    End Function

    Private Function asyncsendcore(ByVal data() As Byte, ByVal dataoffset As Integer, ByVal datalength As Integer) As Integer
        queuehandle.WaitOne()

        If samplecount = FIFOSIZE Then
            queuehandle.Set()
            Return -1
        End If

        ' Wraps around: with lastsample 5 the next slot is 0. Six queued samples fill every slot,
        ' and the check above then refuses more.
        Dim nextslot As Integer = lastsample + 1
        If nextslot = FIFOSIZE Then nextslot = 0
        ' Holders are reused on later wraps; only their bytes reference is replaced.
        If samplebuffer(nextslot) Is Nothing Then samplebuffer(nextslot) = New cBytes
        samplebuffer(nextslot).bytes = data
        lastsample = nextslot
        samplecount = samplecount + 1
        sendhandle.Set()
        queuehandle.Set()

        Return 0
    End Function

    Private Sub connectcallback(ByVal ar As IAsyncResult)
        Dim sock As Socket = CType(ar.AsyncState, Socket)
        Dim connectfailed As Boolean
        Try
            sock.EndConnect(ar)
        Catch ex As Exception
            connectfailed = True
        End Try

        If connectfailed Then
            connectingproperty = 0
            closecore()
            closehandle.Set()
            Return
        End If

        connectingproperty = 0
        connectedproperty = 1
        ' CByte requires a group from 0 to 255.
        confirmdata(RANDOMSIZE) = CByte(connectiongroup)
        Try
            ' Errors in the greeting send are ignored; sendcallback continues a partial send.
            sock.BeginSend(confirmdata, 0, RANDOMSIZE + 1, SocketFlags.None, AddressOf sendcallback, sock)
        Catch ex As Exception
        End Try
        Try
            receivesocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            closecore()
            closehandle.Set()
        End Try

        Return
    End Sub

    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim sock As Socket = CType(ar.AsyncState, Socket)
        Dim receiveret As Integer
        Try
            receiveret = sock.EndReceive(ar)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Return
        End Try

        If receiveret > 0 Then
            ' The prefix can arrive split across receives. Example: 10 bytes, then 20, copies 10
            ' and then 14, reaching 24; later bytes are ignored.
            If controloffset < CONTROLSIZE Then
                Dim remaining As Integer = CONTROLSIZE - controloffset
                Dim bytecopy As Integer = Math.Min(remaining, receiveret)
                Buffer.BlockCopy(receivebuffer, 0, controlbytes, controloffset, bytecopy)
                controloffset = controloffset + bytecopy
                If controloffset = CONTROLSIZE Then
                    ' Read in machine byte order through BitConverter.
                    connection = BitConverter.ToInt64(controlbytes, RANDOMSIZE)
                    fireconnection(connection)
                End If
            End If
        Else
            closecore()
            closehandle.Set()
            Return
        End If

        Try
            sock.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            closecore()
            closehandle.Set()
        End Try

        Return
    End Sub

    Private Sub sendcallback(ByVal ar As IAsyncResult)
        Dim sock As Socket = CType(ar.AsyncState, Socket)
        Try
            bytessent = bytessent + sock.EndSend(ar)
        Catch ex As Exception
            Return
        End Try

        ' bytessent accumulates over callbacks, so the rest of the 17 bytes is sent until all have
        ' gone.
        If bytessent < confirmdata.Length Then
            Try
                sock.BeginSend(confirmdata, bytessent, confirmdata.Length - bytessent, SocketFlags.None, AddressOf sendcallback, sock)
            Catch ex As Exception
            End Try
        End If

        Return
    End Sub

    Private Sub sendthreadwork()
        Dim index As Integer
        While True
            index = WaitHandle.WaitAny(waithandles, Timeout.Infinite, False)
            If index = 0 Then Exit While
            Try
                ' firstsample is read without the lock because only this thread advances it. The
                ' slot stays counted until after the send, so callers cannot overwrite it
                ' mid-send.
                receivesocket.Send(samplebuffer(firstsample).bytes, samplebuffer(firstsample).bytes.Length, SocketFlags.None)
            Catch ex As Exception
                Exit While
            End Try
            firstsample = firstsample + 1
            If firstsample = FIFOSIZE Then firstsample = 0
            queuehandle.WaitOne()
            samplecount = samplecount - 1
            ' Reset under the lock so a concurrent enqueue cannot set it in between and be missed.
            If samplecount = 0 Then
                sendhandle.Reset()
            End If
            queuehandle.Set()
        End While

        Return
    End Sub

    Private Sub closecore()
        ' Set before the once-guard, so every call signals the send thread to stop even after the
        ' socket is closed.
        threadhandle.Set()
        If Interlocked.CompareExchange(closecounter, 1, 0) = 1 Then Return

        If receivesocket IsNot Nothing Then
            Try
                receivesocket.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            receivesocket.Close()
        End If
        ' connectedproperty 0 makes SendSample refuse samples, and controloffset 0 makes the next
        ' connection read a fresh control prefix.
        connectedproperty = 0
        controloffset = 0

        Return
    End Sub

    Private Class cBytes
        Public bytes() As Byte
    End Class

End Class
