' Client side of a TCP media link: it connects to a remote endpoint, sends a control block
' carrying the connection group, then reads a control reply followed by a stream of samples.
' Connect resets the per-connection state and starts BeginConnect. connectcallback sends the
' control block and starts the receive loop. receivecallback first fills controlbytes, whose last
' 8 bytes give the connection id, then passes the rest to handlereceivebuffer, which rebuilds
' samples across receives. closecore runs once per connection, and Close waits on closehandle
' until an ending callback sets it.
Option Explicit On
Option Strict On

Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Imports solrenoron

Friend Class cTCPReceiver
    Inherits cMediaReceiver
    ''' <summary>
    ''' CONTROLSIZE is 24: 16 leading bytes plus an Int64 connection id in the reply. The block sent
    ''' is CONTROLSIZE - 8 + 1 = 17 bytes: the 16 bytes of controldata followed by the group byte.
    ''' </summary>
    Private Const BUFFERSIZE As Integer = 51200
    Private Const RANDOMSIZE As Integer = 16
    Private Const CONTROLSIZE As Integer = 16 + 8
    Private Const KEEPALIVE As Integer = 30000
    '
    Private receivesocket As Socket
    Private receivebuffer(BUFFERSIZE - 1) As Byte
    ''' <summary>
    ''' RANDOMSIZE + 1 = 17 elements; index 16 carries the group, and indices 0 to 15 are sent as
    ''' they are.
    ''' </summary>
    Private controldata(RANDOMSIZE) As Byte
    Private controlbytes(CONTROLSIZE - 1) As Byte
    ''' <summary>
    ''' Reply control bytes gathered so far. It is reset in closecore rather than Connect.
    ''' </summary>
    Private controloffset As Integer
    ''' <summary>
    ''' Control bytes sent so far. keepalivecallback waits until this reaches 17, so the keep-alive
    ''' byte never lands inside the control block.
    ''' </summary>
    Private controlsent As Integer
    '
    Private sampleheader(cSample.HEADERSIZE - 1) As Byte
    Private sample As cSample
    Private isheader As Boolean
    Private buffered As Integer
    Private offset As Integer
    '
    Private closehandle As New ManualResetEvent(True)
    Private closecounter As Integer
    Private failed As Boolean
    Private keepalivetimer As Timer

    Public Sub New(ByVal localpoint As IPEndPoint, ByVal remotepoint As IPEndPoint)
        MyBase.New()
        Me.localendpoint = localpoint
        Me.remoteendpoint = remotepoint
        ' This first timer is disposed and replaced by Connect.
        keepalivetimer = New Timer(AddressOf keepalivecallback, Nothing, KEEPALIVE, KEEPALIVE)
    End Sub
    Public Overrides Sub Connect(ByVal group As Integer)
        Me.connectiongroup = group
        connectingproperty = 1
        ' Reset before BeginConnect so that a Close during the connect waits for its outcome.
        closehandle.Reset()
        ' Cleared so closecore can run again for this new connection.
        closecounter = 0
        controlsent = 0
        failed = False
        isheader = True
        offset = 0
        ' closecore disposed the timer of the last connection.
        keepalivetimer.Dispose()
        keepalivetimer = New Timer(AddressOf keepalivecallback, Nothing, KEEPALIVE, KEEPALIVE)
        receivesocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Try
            receivesocket.BeginConnect(remoteendpoint, AddressOf connectcallback, receivesocket)
        Catch ex As Exception
            ' No callback will follow a failed BeginConnect, so closehandle is set here.
            connectingproperty = 0
            closecore()
            closehandle.Set()
            Return
        End Try
    End Sub
    Public Overrides Sub Close()
        closecore()
        closehandle.WaitOne()
    End Sub
    Private Sub connectcallback(ByVal ar As IAsyncResult)
        Dim state As Socket = CType(ar.AsyncState, Socket)

        Try
            state.EndConnect(ar)
        Catch ex As Exception
            connectingproperty = 0
            closecore()
            closehandle.Set()
            Return
        End Try
        connectingproperty = 0
        connectedproperty = 1
        ' group must be in 0 to 255 for CByte to accept it.
        controldata(RANDOMSIZE) = CByte(connectiongroup)
        Try
            ' Send failures are ignored here; the receive loop is left to end the connection.
            state.BeginSend(controldata, 0, CONTROLSIZE - 8 + 1, SocketFlags.None, AddressOf sendcallback, state)
        Catch ex As Exception
        End Try
        Try
            receivesocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Return
        End Try
    End Sub
    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim controlbytesleft As Integer
        Dim bytecopy As Integer
        Dim bytereceived As Integer
        Dim connectionid As Long
        Dim state As Socket = CType(ar.AsyncState, Socket)
        Try
            bytereceived = state.EndReceive(ar)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Return
        End Try
        If bytereceived > 0 Then
            ' Example: the 24-byte reply arrives as 10 bytes, then 30. The second receive copies
            ' 14 bytes, giving controloffset 24; the id comes from bytes 16 to 23, and the
            ' remaining 16 bytes are parsed from index 14.
            If controloffset < CONTROLSIZE Then
                ' В первом полученном блоке идет ненужный идентификатор запроса.
                ' В последующих отправляется идентификатор соединения.
                controlbytesleft = CONTROLSIZE - controloffset
                bytecopy = Math.Min(controlbytesleft, bytereceived)
                Buffer.BlockCopy(receivebuffer, 0, controlbytes, controloffset, bytecopy)
                controloffset = controloffset + bytecopy
                If controloffset = CONTROLSIZE Then
                    ' BitConverter reads the id in the machine's byte order.
                    connectionid = BitConverter.ToInt64(controlbytes, RANDOMSIZE)
                    fireconnection(connectionid)
                    ' Parses further only if this receive carried bytes past the control reply.
                    If bytecopy < bytereceived AndAlso Not handlereceivebuffer(bytecopy, bytereceived) Then
                        closecore()
                        closehandle.Set()
                        Return
                    End If
                End If
            Else
                If Not handlereceivebuffer(0, bytereceived) Then
                    closecore()
                    closehandle.Set()
                    Return
                End If
            End If
        Else
            closecore()
            closehandle.Set()
            Return
        End If
        Try
            state.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Continues partial sends until all 17 control bytes are written. For example, if 10 go out
    ''' first, the next BeginSend sends 7 from offset 10.
    ''' </summary>
    Private Sub sendcallback(ByVal ar As IAsyncResult)
        Dim bytessent As Integer
        Dim state As Socket = CType(ar.AsyncState, Socket)

        Try
            bytessent = state.EndSend(ar)
        Catch ex As Exception
            ' Закрываем соединение при помощи receivecallback
            Return
        End Try
        controlsent = controlsent + bytessent
        If controlsent < CONTROLSIZE - 8 + 1 Then
            Try
                state.BeginSend(controldata, controlsent, CONTROLSIZE - 8 + 1 - controlsent, _
                    SocketFlags.None, AddressOf sendcallback, state)
            Catch ex As Exception
                ' Закрываем соединение при помощи receivecallback
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Parses receivebuffer from bytesoffset to bytestotal. isheader, offset and sample persist
    ''' between calls, so a header or body may span several receives. Once a header is rejected,
    ''' failed stays set and every later call returns False until the next Connect.
    ''' </summary>
    Private Function handlereceivebuffer(ByVal bytesoffset As Integer, ByVal bytestotal As Integer) As Boolean
        Dim bytes As Integer

        If failed Then Return False
        ' buffered counts bytes not yet consumed, so the read position is always bytestotal -
        ' buffered. Example: bytesoffset 14 and bytestotal 30 give buffered 16, with the first
        ' copy starting at index 14.
        buffered = bytestotal - bytesoffset
        Do
            If isheader Then
                ' Takes the smaller of the bytes missing from the header and the bytes left; a
                ' header cut by the end of the receive is finished on a later call.
                bytes = cSample.HEADERSIZE - offset
                If bytes > buffered Then bytes = buffered
                Buffer.BlockCopy(receivebuffer, bytestotal - buffered, sampleheader, offset, bytes)
                buffered = buffered - bytes
                offset = offset + bytes
                If offset = cSample.HEADERSIZE Then
                    isheader = False
                    ' A zero header has no body: firesample(Nothing) is raised and parsing
                    ' restarts at the next header.
                    If cSample.IsZeroHeader(sampleheader) Then
                        ' Пустые данные.
                        firesample(Nothing)
                        isheader = True
                        offset = 0
                        Continue Do
                    End If
                    sample = cSample.FromHeader(sampleheader, True, 0)
                    If sample Is Nothing Then
                        failed = True
                        Return False
                    End If
                End If
            Else
                ' The body length is sample.specialdatasize. A size of zero completes at once
                ' without consuming bytes.
                bytes = sample.specialdatasize - offset
                If bytes > buffered Then bytes = buffered
                Buffer.BlockCopy(receivebuffer, bytestotal - buffered, sample.samplebuffer, offset, bytes)
                buffered = buffered - bytes
                offset = offset + bytes
                If offset = sample.specialdatasize Then
                    ' Семпл закончен, отсылаем его на обработку.
                    isheader = True
                    offset = 0
                    firesample(sample)
                End If
            End If
        Loop While buffered <> 0
        Return True
    End Function
    ''' <summary>
    ''' Stops and disposes the timer, shuts down and closes the socket, and clears controloffset so
    ''' the next connection reads a fresh reply. Status 1 is reported through firestatus.
    ''' closehandle is not set here; callers on the ending paths set it.
    ''' </summary>
    Private Sub closecore()
        ' Удаляем все асинхронные вызовы, ловим исключения.

        If Interlocked.CompareExchange(closecounter, 1, 0) = 1 Then Return
        keepalivetimer.Change(Timeout.Infinite, Timeout.Infinite)
        keepalivetimer.Dispose()
        If Not receivesocket Is Nothing Then
            ' Дважды закрывать сокет не обязательно
            Try : receivesocket.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            receivesocket.Close()
        End If
        connectedproperty = 0
        controloffset = 0
        firestatus(1)
    End Sub
    ''' <summary>
    ''' Every 30 seconds, once the control block has been fully sent, writes one byte to the
    ''' connected socket.
    ''' </summary>
    Private Sub keepalivecallback(ByVal state As Object)
        Dim keepalivebuffer(0) As Byte

        If (connectedproperty = 1) And (controlsent = CONTROLSIZE - 8 + 1) Then
            If Not (receivesocket Is Nothing) Then
                ' Проверяем наличие соединения
                Try
                    receivesocket.BeginSend(keepalivebuffer, 0, 1, SocketFlags.None, AddressOf keepalivesendcallback, receivesocket)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' EndSend completes the operation; the byte count and any error are ignored.
    ''' </summary>
    Private Sub keepalivesendcallback(ByVal ar As IAsyncResult)
        Dim bytessent As Integer
        Dim state As Socket = CType(ar.AsyncState, Socket)

        Try
            bytessent = state.EndSend(ar)
        Catch ex As Exception
        End Try
    End Sub
End Class
