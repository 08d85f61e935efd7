''' <summary>
''' Accepts TCP connections and admits only clients that answer a challenge: each new socket is sent
''' 16 random bytes and must reply with 17 bytes, a 16-byte response followed by a group number.
''' Listen queues the bind and first accept on the thread pool, and each accept callback re-arms the
''' next accept, so accepting goes on until Close shuts the listening socket. Per connection, a
''' cState holds the socket, buffers, two wait handles and fresh DES and AES encryptors built from
''' the constructor keys. The send and the receive run concurrently and meet in receivecallback,
''' which waits for the send result before raising VerifiedConnection; failures, mismatches and the
''' answer timeout all end in closecore.
''' </summary>
Public Class cMasterListener

    'Class to verify connections from the client

    Private Const PENDING As Integer = 2048
    ''' <summary>
    ''' Milliseconds a client has to deliver its full 17-byte answer before the timer callback
    ''' closes it.
    ''' </summary>
    Private Const CONFIRMTIME As Integer = 30000
    Private Const RANDOMSIZE As Integer = 16

    Private Class cState

        Public socket As Net.Sockets.Socket
        Public randomdata(RANDOMSIZE - 1) As Byte
        Public confirmdata(RANDOMSIZE - 1) As Byte
        ''' <summary>
        ''' One byte larger than the challenge: indexes 0 to 15 hold the client's response and index
        ''' 16 holds the group selector.
        ''' </summary>
        Public receivedata(RANDOMSIZE) As Byte
        Public confirmsize As Integer
        Public confirmhandle As New Threading.ManualResetEvent(False)
        ''' <summary>
        ''' sendhandle and sendresult pass the outcome of the challenge send to the receive path:
        ''' sendresult is 0 on success or -1 on failure, and the handle is set on each outcome.
        ''' </summary>
        Public sendhandle As New Threading.ManualResetEvent(False)
        Public sendresult As Integer
        Public bytessent As Integer
        Public closecounter As Integer
        Public desprovider As Security.Cryptography.DESCryptoServiceProvider
        Public destransform As Security.Cryptography.ICryptoTransform
        Public aesprovider As Security.Cryptography.RijndaelManaged
        Public aestransform As Security.Cryptography.ICryptoTransform

    End Class

    'Main Variables
    Private port As Integer
    Private bindaddress As Net.IPAddress
    Private coresocket As Net.Sockets.Socket
    Private deskey() As Byte
    Private desiv() As Byte
    Private aeskey() As Byte
    Private aesiv() As Byte
    Private connectionpassword As String
    ''' <summary>
    ''' AutoResetEvent that starts signalled, used as a lock: WaitOne takes it and Set releases it
    ''' around reads of connectionpassword.
    ''' </summary>
    Private passwordhandle As New Threading.AutoResetEvent(True)
    Public Delegate Sub VerifiedConnectionEventHandler(ByVal socket As Net.Sockets.Socket, ByVal group As Integer)
    Public Event VerifiedConnection As VerifiedConnectionEventHandler

    'Constructor
    Public Sub New(ByVal localport As Integer, ByVal deskey() As Byte, ByVal desiv() As Byte, ByVal aeskey() As Byte, ByVal aesiv() As Byte, Optional ByVal localaddress As Net.IPAddress = Nothing)

        'Create
        Me.port = localport
        Me.bindaddress = If(localaddress, Net.IPAddress.Any)
        Me.coresocket = New Net.Sockets.Socket(Net.Sockets.AddressFamily.InterNetwork, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
        Me.deskey = deskey
        Me.desiv = desiv
        Me.aeskey = aeskey
        Me.aesiv = aesiv

    End Sub

    Public Sub Listen()

        'Queue Start
        Threading.ThreadPool.QueueUserWorkItem(AddressOf listencore, Nothing)

    End Sub

    Public Sub Close()

        'Close
        coresocket.Close()

    End Sub

    ''' <summary>
    ''' Bind and Listen run on a pool thread; if either fails the listening socket is closed and no
    ''' exception reaches the caller of Listen.
    ''' </summary>
    Private Sub listencore(ByVal state As Object)

        'Run as thread
        Try
            coresocket.Bind(New Net.IPEndPoint(bindaddress, port))
            coresocket.Listen(PENDING)
            coresocket.BeginAccept(AddressOf acceptcallback, coresocket)
        Catch ex As Exception

            'Fail with no exception
            coresocket.Close()

        End Try

    End Sub

    Private Sub acceptcallback(ByVal ar As IAsyncResult)

        Dim newsocket As Net.Sockets.Socket

        'First send try to end
        Try
            ' EndAccept throws once the listening socket is closed or the accept fails; the jump
            ' skips the handshake but still tries to re-arm the accept.
            newsocket = CType(ar.AsyncState, Net.Sockets.Socket).EndAccept(ar)
        Catch ex As Exception
            GoTo nextaccept
        End Try

        '..At this point we have done what we can
        'so set up state and try to process connection

        'Create State
        Dim newstate As New cState
        newstate.socket = newsocket

        'Create Engine
        newstate.desprovider = New Security.Cryptography.DESCryptoServiceProvider
        ' Padding None with CBC needs whole blocks: the 16-byte challenge is two 8-byte DES blocks
        ' or one 16-byte AES block, so either encryption outputs exactly 16 bytes and fills
        ' confirmdata.
        newstate.desprovider.Padding = Security.Cryptography.PaddingMode.None
        newstate.desprovider.BlockSize = 64
        newstate.desprovider.Mode = Security.Cryptography.CipherMode.CBC
        newstate.destransform = newstate.desprovider.CreateEncryptor(deskey, desiv)
        newstate.aesprovider = New Security.Cryptography.RijndaelManaged
        newstate.aesprovider.Padding = Security.Cryptography.PaddingMode.None
        newstate.aesprovider.BlockSize = 128
        newstate.aesprovider.KeySize = 128
        newstate.aesprovider.Mode = Security.Cryptography.CipherMode.CBC
        newstate.aestransform = newstate.aesprovider.CreateEncryptor(aeskey, aesiv)

        'Get Random Data
        randomfillinplace(newstate.randomdata, 0, RANDOMSIZE)

        'Send Data
        Dim receivefailed As Boolean
        Try
            ' The challenge send and the answer receive are started back to back without waiting
            ' for each other; a failure to even start the send is recorded for receivecallback to
            ' act on.
            newsocket.BeginSend(newstate.randomdata, 0, RANDOMSIZE, Net.Sockets.SocketFlags.None, AddressOf sendcallback, newstate)
        Catch ex As Exception
            newstate.sendresult = -1
            newstate.sendhandle.Set()
        End Try

        'Get Confirmation Input
        Try
            newsocket.BeginReceive(newstate.receivedata, 0, (RANDOMSIZE + 1), Net.Sockets.SocketFlags.None, AddressOf receivecallback, newstate)
        Catch ex As Exception
            closecore(newstate)
            receivefailed = True
        End Try

        'Set Timeout If Necessary
        If receivefailed = False Then
            ' Armed only if the receive started; with executeOnlyOnce the callback runs once,
            ' either when confirmhandle is set (timedout false, nothing happens) or after
            ' CONFIRMTIME (timedout true, socket closed).
            Threading.ThreadPool.RegisterWaitForSingleObject(newstate.confirmhandle, AddressOf statetimercallback, newstate, CONFIRMTIME, True)
        End If

nextaccept:
        'Then begin a new listen
        Try
            ' Re-arming here keeps one pending accept at a time; once the listening socket is
            ' closed this throws and the accept chain ends silently.
            coresocket.BeginAccept(AddressOf acceptcallback, coresocket)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub sendcallback(ByVal ar As IAsyncResult)

        Dim newstate As cState = CType(ar.AsyncState, cState)

        'first send
        Try
            ' Sends may complete partially, so bytes sent are accumulated and the remainder is
            ' resent from the current offset until all 16 are out.
            newstate.bytessent += newstate.socket.EndSend(ar)
        Catch ex As Exception
            newstate.sendresult = -1
            newstate.sendhandle.Set()
            Exit Sub
        End Try

        'Second, to detect completion
        If newstate.bytessent < RANDOMSIZE Then
            Try
                newstate.socket.BeginSend(newstate.randomdata, newstate.bytessent, (RANDOMSIZE - newstate.bytessent), Net.Sockets.SocketFlags.None, AddressOf sendcallback, newstate)
            Catch ex As Exception
                'Failed To Send
                newstate.sendresult = -1
                newstate.sendhandle.Set()
            End Try
        Else
            'Success..raise event
            newstate.sendresult = 0
            newstate.sendhandle.Set()
        End If

    End Sub

    Private Sub statetimercallback(ByVal state As Object, ByVal timedout As Boolean)

        If timedout Then
            'kill socket here
            closecore(CType(state, cState))
        End If

    End Sub

    Private Sub closecore(ByVal state As cState)

        ' CompareExchange lets only the first of the possibly concurrent callers (timer, receive,
        ' accept) proceed; later calls return at once.
        If Threading.Interlocked.CompareExchange(state.closecounter, 1, 0) = 1 Then
            Exit Sub
        End If
        Try
            state.socket.Shutdown(Net.Sockets.SocketShutdown.Both)
        Catch ex As Exception
        End Try
        state.socket.Close()
        state.desprovider.Clear()

    End Sub

    Private Sub receivecallback(ByVal ar As IAsyncResult)

        Dim newstate As cState = CType(ar.AsyncState, cState)
        Dim currentread As Integer
        Dim crypto As Security.Cryptography.CryptoStream
        Dim groupselect As Integer
        Dim datapassword As String

        'Get Input End
        Try
            ' Bytes are appended at offset confirmsize; until the total reaches 17 the method
            ' falls through to issue another receive, and a read of 0 means the peer closed.
            currentread = newstate.socket.EndReceive(ar)
        Catch ex As Exception
            'Close On Fail
            closecore(newstate)
            Exit Sub
        End Try

        'Check EOF
        If currentread > 0 Then

            'Add data
            newstate.confirmsize += currentread

            'Check if completed
            If newstate.confirmsize = (RANDOMSIZE + 1) Then

                'Get danger of password
                passwordhandle.WaitOne()
                datapassword = Me.connectionpassword
                passwordhandle.Set()

                'License
                newstate.confirmhandle.Set()

                'Group Selector
                groupselect = newstate.receivedata(RANDOMSIZE)
                ' Accepted groups are 1 to 8 and 12 to 14; 0, 9, 10, 11 and anything above 14
                ' close the connection.
                If (groupselect < 1) Or (groupselect > 14) Or ((groupselect > 8) And (groupselect < 12)) Then
                    'Tampered with password..
                    closecore(newstate)
                    Exit Sub
                End If

                'Compute Decryption Data On Random Data
                Select Case groupselect
                    ' Groups 1 to 3 expect the challenge encrypted with DES and groups 12 to 14
                    ' with AES, using the constructor keys and IVs; groups 4 to 8 compute nothing
                    ' here, so confirmdata is compared as it stands.
                    Case 1, 2, 3
                        crypto = New Security.Cryptography.CryptoStream(New IO.MemoryStream(newstate.confirmdata), newstate.destransform, Security.Cryptography.CryptoStreamMode.Write)
                        crypto.Write(newstate.randomdata, 0, RANDOMSIZE)
                        crypto.Flush()
                        crypto.Close()
                    Case 4, 5, 6, 7, 8
                        'Nothing To Do
                    Case 12, 13, 14
                        crypto = New Security.Cryptography.CryptoStream(New IO.MemoryStream(newstate.confirmdata), newstate.aestransform, Security.Cryptography.CryptoStreamMode.Write)
                        crypto.Write(newstate.randomdata, 0, RANDOMSIZE)
                        crypto.Flush()
                        crypto.Close()
                End Select
                newstate.desprovider.Clear()
                newstate.aesprovider.Clear()

                'Check For Match
                For loopindex As Integer = 0 To (RANDOMSIZE - 1)
                    ' The first 16 received bytes must equal confirmdata byte for byte; any
                    ' difference closes the connection.
                    If newstate.confirmdata(loopindex) <> newstate.receivedata(loopindex) Then
                        'mismatch here
                        closecore(newstate)
                        Exit Sub
                    End If
                Next

                'Close on failure to send data earlier
                newstate.sendhandle.WaitOne()
                ' Blocks until the challenge send has finished; a matching answer still fails if
                ' the challenge never fully went out.
                If (newstate.sendresult < 0) Then
                    closecore(newstate)
                    Exit Sub
                End If

                'Here we have a complete and verified connection
                RaiseEvent VerifiedConnection(newstate.socket, groupselect)
                ' The socket is handed to subscribers still open, along with the group number; no
                ' state for it is kept here.
                Exit Sub

            End If

        Else

            'Close Down Connection
            closecore(newstate)
            Exit Sub

        End If

        'Need more data..
        Try
            ' Asks only for the bytes still missing, e.g. after 10 of 17 it reads up to 7 into
            ' offset 10.
            newstate.socket.BeginReceive(newstate.receivedata, newstate.confirmsize, (RANDOMSIZE + 1 - newstate.confirmsize), Net.Sockets.SocketFlags.None, AddressOf receivecallback, newstate)
        Catch ex As Exception
            'Failed
            closecore(newstate)
        End Try

    End Sub

    ''' <summary>
    ''' Fills size bytes of data from start with cryptographically strong random bytes via a
    ''' temporary buffer; a non-positive size leaves data untouched.
    ''' </summary>
    Private Sub randomfillinplace(ByVal data() As Byte, ByVal start As Integer, ByVal size As Integer)

        'Initialize
        If size <= 0 Then
            Exit Sub
        End If

        Using generator As New Security.Cryptography.RNGCryptoServiceProvider
            Dim buffer(size - 1) As Byte
            generator.GetBytes(buffer)
            Array.Copy(buffer, 0, data, start, size)
        End Using

    End Sub

End Class
