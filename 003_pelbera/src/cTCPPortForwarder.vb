' Relays TCP connections from a local port to one remote host and port, copying bytes both ways
' until either side closes. Forward binds a listener and starts an accept loop. Each accepted
' client gets an outgoing connection and two receive loops, each feeding one socket's data into
' the other. The dictionary of live connections is guarded by an AutoResetEvent used as a lock.
' closecore only flags a finished connection, and the next accept removes flagged entries; Close
' stops the listener and tears down every tracked pair.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class cTCPPortForwarder
    ''' <summary>
    ''' One instance per forwarded client. closecounter lets teardown run only once; remove is set
    ''' after teardown so acceptcallback can prune the entry.
    ''' </summary>
    Private Class cForwardState
        Public Const BUFFERSIZE As Integer = 10240
        Public id As Long
        ''' <summary>
        ''' inbuffer holds data read from the client and outbuffer data read from the remote side.
        ''' Each block is sent before the next receive into that buffer is posted, so one buffer per
        ''' direction is enough.
        ''' </summary>
        Public inbuffer(BUFFERSIZE - 1) As Byte
        Public outbuffer(BUFFERSIZE - 1) As Byte
        Public insocket As Socket
        Public outsocket As Socket
        Public remove As Integer
        Public closecounter As Integer
    End Class
    ''' <summary>
    ''' PENDING is the listen backlog. MAXCONNECTIONS is checked against the dictionary after
    ''' pruning, and reaching it closes new clients at once.
    ''' </summary>
    Private Const PENDING As Integer = 50
    Private Const MAXCONNECTIONS As Integer = 100
    Private forwarddic As New Dictionary(Of Long, cForwardState)(5)
    ''' <summary>
    ''' Created signaled, so it acts as a lock: WaitOne takes it and Set releases it. forwarddic and
    ''' conncounter are touched only between the two.
    ''' </summary>
    Private forwardhandle As New AutoResetEvent(True)
    Private remotehost As String
    Private remoteport As Integer
    Private conncounter As Long
    Private listener As Socket

    ''' <summary>
    ''' Failures to bind, listen or start accepting are caught and ignored, so this returns normally
    ''' either way.
    ''' </summary>
    Public Sub Forward(ByVal localport As Integer, ByVal remotehost As String, ByVal remoteport As Integer)
        listener = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Me.remotehost = remotehost
        Me.remoteport = remoteport
        Try
            listener.Bind(New IPEndPoint(IPAddress.Any, localport))
            listener.Listen(PENDING)
            listener.BeginAccept(AddressOf acceptcallback, listener)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closing the listener completes the pending accept. Because the field is now Nothing,
    ''' acceptcallback's EndAccept and BeginAccept throw and are caught, which ends the accept loop.
    ''' </summary>
    Public Sub Close()
        If (listener Is Nothing) Then Return
        listener.Close()
        listener = Nothing
        forwardhandle.WaitOne()
        ' closecore changes only sockets and flags, not the dictionary, so this enumeration is not
        ' disturbed.
        For Each forwardpair In forwarddic
            closecore(forwardpair.Value)
        Next
        forwarddic.Clear()
        forwardhandle.Set()
    End Sub
    Private Sub acceptcallback(ByVal ar As IAsyncResult)
        Dim connlist As New List(Of Long)
        Dim insocket As Socket = Nothing
        Dim remoteaddress As IPAddress = Nothing
        Dim outsocket As Socket
        Dim state As cForwardState
        Dim hostentry As IPHostEntry
        Dim addressfound As Boolean

        Try
            ' Fails once the listener is closed or Nothing; insocket then stays Nothing and
            ' control goes straight to the re-accept step.
            insocket = listener.EndAccept(ar)
        Catch ex As Exception
        End Try
        If Not insocket Is Nothing Then
            Try
                ' A 60-second send timeout bounds how long the blocking Send in a receive handler
                ' can wait on a peer that stops reading.
                insocket.SendTimeout = 60000
            Catch ex As Exception
            End Try
            forwardhandle.WaitOne()
            For Each pair In forwarddic
                ' CompareExchange(x, 1, 1) is an atomic read: it writes 1 only where the value is
                ' already 1. Keys are collected first because removing entries inside For Each
                ' would break the enumerator.
                If Interlocked.CompareExchange(pair.Value.remove, 1, 1) = 1 Then
                    connlist.Add(pair.Key)
                End If
            Next
            For i As Integer = 0 To connlist.Count - 1
                forwarddic.Remove(connlist(i))
            Next
            ' Example: with 100 entries and none flagged, the client is closed; if 3 were flagged,
            ' they were just removed and the client proceeds with 97.
            If forwarddic.Count = MAXCONNECTIONS Then
                forwardhandle.Set()
                insocket.Close()
                GoTo nextaccept
            End If
            forwardhandle.Set()
            ' The lock is released before DNS and connect so a slow lookup doesn't block Close or
            ' the pruning. A literal IP is used as is; a host name is resolved again for every
            ' client.
            If (Not IPAddress.TryParse(remotehost, remoteaddress)) Then
                Try
                    hostentry = Dns.GetHostEntry(remotehost)
                Catch ex As Exception
                    insocket.Close()
                    GoTo nextaccept
                End Try
                If hostentry.AddressList Is Nothing OrElse UBound(hostentry.AddressList) = -1 Then
                    insocket.Close()
                    GoTo nextaccept
                End If
                ' The outgoing socket is InterNetwork, so the first IPv4 address is taken.
                ' remoteaddress is the loop variable and keeps the match after Exit For.
                For Each remoteaddress In hostentry.AddressList
                    If (remoteaddress.AddressFamily = AddressFamily.InterNetwork) Then
                        addressfound = True
                        Exit For
                    End If
                Next
                If Not addressfound Then
                    insocket.Close()
                    GoTo nextaccept
                End If
            End If
            outsocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            Try
                outsocket.SendTimeout = 60000
            Catch ex As Exception
            End Try
            Try
                ' Connect is synchronous on the accept callback's thread, so no further client is
                ' accepted until it succeeds or fails.
                outsocket.Connect(New IPEndPoint(remoteaddress, remoteport))
            Catch ex As Exception
                outsocket.Close()
                insocket.Close()
                GoTo nextaccept
            End Try

            ' Создаем новое соединение
            forwardhandle.WaitOne()
            ' conncounter changes only under the lock, so ids are unique within an instance.
            conncounter = conncounter + 1
            state = New cForwardState
            state.id = conncounter
            state.insocket = insocket
            state.outsocket = outsocket
            Try
                ' If either receive cannot start, both sockets are closed and the state is never
                ' added. A receive already posted then fails and runs closecore on the discarded
                ' state.
                insocket.BeginReceive(state.inbuffer, 0, cForwardState.BUFFERSIZE, SocketFlags.None, AddressOf inreceivehandler, state)
            Catch ex As Exception
                insocket.Close()
                outsocket.Close()
                forwardhandle.Set()
                GoTo nextaccept
            End Try
            Try
                outsocket.BeginReceive(state.outbuffer, 0, cForwardState.BUFFERSIZE, SocketFlags.None, AddressOf outreceivehandler, state)
            Catch ex As Exception
                insocket.Close()
                outsocket.Close()
                forwardhandle.Set()
                GoTo nextaccept
            End Try
            ' A handler may already have closed this pair; its remove flag lets a later accept
            ' prune it.
            forwarddic.Add(conncounter, state)
            forwardhandle.Set()
        End If

nextaccept:
        ' Принимаем следующее соединение
        Try
            ' Every path through this callback ends here, including rejections and errors; this
            ' call alone keeps the accept loop going.
            listener.BeginAccept(AddressOf acceptcallback, listener)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Client-to-remote direction. Each block is sent to outsocket before the next receive is
    ''' posted, which keeps the bytes in order with one receive pending per direction. A zero-byte
    ''' read means the client closed its side, and both sockets are then closed.
    ''' </summary>
    Private Sub inreceivehandler(ByVal ar As IAsyncResult)
        Dim bytereceived As Integer
        Dim state As cForwardState = CType(ar.AsyncState, cForwardState)

        Try
            bytereceived = state.insocket.EndReceive(ar)
        Catch ex As Exception
            closecore(state)
            Return
        End Try
        If bytereceived > 0 Then
            Try
                state.outsocket.Send(state.inbuffer, bytereceived, SocketFlags.None)
            Catch ex As Exception
                closecore(state)
                Return
            End Try
        Else
            closecore(state)
            Return
        End If
        Try
            state.insocket.BeginReceive(state.inbuffer, 0, cForwardState.BUFFERSIZE, SocketFlags.None, AddressOf inreceivehandler, state)
        Catch ex As Exception
            closecore(state)
        End Try
    End Sub
    ''' <summary>
    ''' Same as inreceivehandler for the remote-to-client direction; either direction ending closes
    ''' both sockets.
    ''' </summary>
    Private Sub outreceivehandler(ByVal ar As IAsyncResult)
        Dim bytereceived As Integer
        Dim state As cForwardState = CType(ar.AsyncState, cForwardState)

        Try
            bytereceived = state.outsocket.EndReceive(ar)
        Catch ex As Exception
            closecore(state)
            Return
        End Try
        If bytereceived > 0 Then
            Try
                state.insocket.Send(state.outbuffer, bytereceived, SocketFlags.None)
            Catch ex As Exception
                closecore(state)
                Return
            End Try
        Else
            closecore(state)
            Return
        End If
        Try
            state.outsocket.BeginReceive(state.outbuffer, 0, cForwardState.BUFFERSIZE, SocketFlags.None, AddressOf outreceivehandler, state)
        Catch ex As Exception
            closecore(state)
        End Try
    End Sub
    ''' <summary>
    ''' Both receive handlers and Close can reach this at the same time; only the first caller gets
    ''' past the CompareExchange. Shutdown errors are ignored because the peer may already be gone.
    ''' remove is set last, so an entry is pruned only after its sockets are closed.
    ''' </summary>
    Private Sub closecore(ByVal state As cForwardState)
        If Interlocked.CompareExchange(state.closecounter, 1, 0) = 1 Then
            Return
        End If
        ' Разрываем входящее соединение
        If Not state.insocket Is Nothing Then
            Try
                state.insocket.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            state.insocket.Close()
        End If
        ' Разрываем исходящее соединение
        If Not state.outsocket Is Nothing Then
            Try
                state.outsocket.Shutdown(SocketShutdown.Both)
            Catch ex As Exception
            End Try
            state.outsocket.Close()
        End If
        ' Помечаем на удаление из словаря
        Interlocked.Exchange(state.remove, 1)
    End Sub
End Class
