Imports System.Net.Sockets
Imports System.Net
Imports System.Security.Cryptography
Imports System.IO

Imports atsvbpower
Imports atsvbpower.cVBPower

Public Class cCommander

    ''' <summary>
    ''' Status1 reports the outcome of an outbound connection: 0 with the remote IP once the
    ''' handshake reply is sent, -1 when the host name gives no usable IPv4 address, and -2 when
    ''' binding, connecting or receiving fails before that.
    ''' </summary>
    Public Event Status1(sender As cCommander, result As Integer, address As String, servercontext As Short)
    ''' <summary>
    ''' Raised by destroystate for a connection whose candisconnectflag is set; clientcontext is the
    ''' slot number, or -1 for the outbound connection.
    ''' </summary>
    Public Event Status2(sender As cCommander, clientcontext As Short, servercontext As Short)
    ''' <summary>
    ''' values still holds the solution and segment names at indexes 0 and 1, followed by the
    ''' caller's unescaped fields.
    ''' </summary>
    Public Event Command(sender As cCommander, values() As String, clientcontext As Short, servercontext As Short)

    ''' <summary>
    ''' Every frame on the wire is the start marker, then solution, segment and fields joined by
    ''' ACPDELIMITER, then the closing marker. An empty frame between the two markers is a
    ''' keepalive.
    ''' </summary>
    Private Const ACPFIRSTMARKER As String = "<galvefen>"
    Private Const ACPLASTMARKER As String = "</galvefen>"
    Private Const ACPDELIMITER As String = "<|>"
    ''' <summary>
    ''' ACPESCAPE replaces the leading "&lt;" of any marker or delimiter inside a value. ACPESCAPE2
    ''' replaces a literal "&lt;atsesc", so escapes already in the value survive a round trip.
    ''' </summary>
    Private Const ACPESCAPE As String = "<atsesc>"
    Private Const ACPESCAPE2 As String = "<atsesc2>"

    ''' <summary>
    ''' Gives 32767 client slots, indexes 0 to 32766, so every context fits in a Short.
    ''' </summary>
    Private Const MAXCLIENTS As Integer = Short.MaxValue
    ''' <summary>
    ''' A freed client slot is not handed out again until this many seconds after its disconnect.
    ''' </summary>
    Private Const CONTEXTPROTECTION As Int32 = 240   ' seconds
    ''' <summary>
    ''' Client slots queue a keepalive frame periodically at this interval in milliseconds.
    ''' </summary>
    Private Const CLIENTKEEPALIVE As Integer = 60000
    ''' <summary>
    ''' The outbound connection's one-shot timer is rearmed to this value on every received
    ''' keepalive; if it fires, keepalivehandler closes the connection.
    ''' </summary>
    Private Const SERVERKEEPALIVE As Integer = 120000

    ''' <summary>
    ''' Used when the role is 0; each slot's index is the context number passed to events and public
    ''' methods.
    ''' </summary>
    Private stateclients(MAXCLIENTS - 1) As cCommState
    ''' <summary>
    ''' Only created when the role is 1. Its context is -1, which keepalivehandler uses to tell it
    ''' apart from client slots.
    ''' </summary>
    Private stateserver As cCommState

    Private protocolrole As Byte
    Private protocolsolution As String
    Private protocolsegment As String
    Private protocolcontext As Short

    Private connectionservername As String
    Private connectionport As Integer
    Private connectioninterface As String

    Private Const RANDOMSIZE As Integer = 16
    Private connectiongroup As Integer
    Private connectiondeskey() As Byte
    Private connectiondesiv() As Byte
    Private connectionaeskey() As Byte
    Private connectionaesiv() As Byte
    ''' <summary>
    ''' Counts the handshake bytes received so far on the outbound connection. While it is below
    ''' RANDOMSIZE, incoming bytes go to randomdata rather than to the text parser.
    ''' </summary>
    Private confirmoffset As Integer
    Private desprovider As DESCryptoServiceProvider
    Private aesprovider As RijndaelManaged
    Private itransform As ICryptoTransform
    Private cryptostream As CryptoStream
    ''' <summary>
    ''' randomdata holds the 16 challenge bytes sent by the server. confirmdata is one byte longer
    ''' so the group number can follow the 16 encrypted bytes.
    ''' </summary>
    Private randomdata(RANDOMSIZE - 1) As Byte
    Private confirmdata(RANDOMSIZE) As Byte

    ''' <summary>
    ''' The three events start signalled and are used as locks: WaitOne to enter, Set to leave.
    ''' receivehandle serialises parsing across receive callbacks, connectionhandle guards slot
    ''' allocation, maxcontext and scans, and timerhandle guards keepalive timers against disposal.
    ''' </summary>
    Private receivehandle As New Threading.AutoResetEvent(True)
    Private connectionhandle As New Threading.AutoResetEvent(True)
    Private timerhandle As New Threading.AutoResetEvent(True)
    ''' <summary>
    ''' Highest slot number ever assigned; it never goes down, so scans from 0 to maxcontext also
    ''' visit closed slots. The value -1 means no client yet.
    ''' </summary>
    Private maxcontext As Short = -1

    ''' <summary>
    ''' With role 1 the outbound state gets a timer created disabled; it is armed only after the
    ''' handshake completes. With any other role stateserver stays Nothing, so Connect cannot be
    ''' used.
    ''' </summary>
    Public Sub New(role As Byte, solution As String, segment As String, context As Short)
        MyBase.New()

        protocolrole = role
        protocolsolution = solution
        protocolsegment = segment
        protocolcontext = context

        If (role = 1) Then
            stateserver = New cCommState
            stateserver.context = -1
            stateserver.keepalivetimer = New Threading.Timer(AddressOf keepalivehandler, stateserver, Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        End If

    End Sub

    ''' <summary>
    ''' Indexer over client slots; a context outside 0 to 32766 throws, while an unused slot gives
    ''' False.
    ''' </summary>
    Default Public ReadOnly Property ClientConnected(ByVal context As Short) As Boolean
        Get
            If stateclients(context) Is Nothing Then Return False
            Return (stateclients(context).connected = 1)
        End Get
    End Property

    Public ReadOnly Property ServerConnected() As Boolean
        Get
            If stateserver Is Nothing Then Return False
            Return (stateserver.connected = 1)
        End Get
    End Property

    ''' <summary>
    ''' Any exception, such as no outbound state or a closed socket, yields an empty string instead
    ''' of throwing.
    ''' </summary>
    Public ReadOnly Property RemoteAddress2() As String
        Get
            Dim IP As System.Net.IPEndPoint

            Try
                IP = stateserver.commandsocket.RemoteEndPoint
            Catch ex As Exception
                Return ""
            End Try

            Return IP.Address.ToString
        End Get
    End Property

    Public ReadOnly Property RemoteAddress2(ByVal clientcontext As Short) As String
        Get
            Dim IP As System.Net.IPEndPoint

            Try
                IP = stateclients(clientcontext).commandsocket.RemoteEndPoint
            Catch ex As Exception
                Return ""
            End Try

            Return IP.Address.ToString
        End Get
    End Property

    Public ReadOnly Property LocalAddress2() As String
        Get
            Dim IP As System.Net.IPEndPoint

            Try
                IP = stateserver.commandsocket.LocalEndPoint
            Catch ex As Exception
                Return ""
            End Try

            Return IP.Address.ToString
        End Get
    End Property

    Public ReadOnly Property LocalAddress2(ByVal clientcontext As Short) As String
        Get
            Dim IP As System.Net.IPEndPoint

            Try
                IP = stateclients(clientcontext).commandsocket.LocalEndPoint
            Catch ex As Exception
                Return ""
            End Try

            Return IP.Address.ToString
        End Get
    End Property

    ''' <summary>
    ''' Read under connectionhandle so it sees a value consistent with a concurrent AddConnectionEx.
    ''' </summary>
    Public Function GetMaxContext() As Short
        Dim result As Short

        connectionhandle.WaitOne()

        result = maxcontext

        connectionhandle.Set()

        Return result
    End Function

    ''' <summary>
    ''' Must be called before Connect: the key and IV arrays are stored by reference and used when
    ''' the 16 challenge bytes arrive. Groups 1 to 3 use the DES pair, and groups 12 and 13 use the
    ''' AES pair.
    ''' </summary>
    Public Sub SetConnectionParams(ByVal group As Integer, ByVal deskey() As Byte, ByVal desiv() As Byte, ByVal aeskey() As Byte, ByVal aesiv() As Byte)
        connectiongroup = group

        connectiondeskey = deskey
        connectiondesiv = desiv
        connectionaeskey = aeskey
        connectionaesiv = aesiv
    End Sub

    ''' <summary>
    ''' Takes an already accepted socket, gives it a free slot and starts reading from it. Returns
    ''' -1 only when every slot is in use or still within its protection time.
    ''' </summary>
    Public Function AddConnectionEx(ByVal socket As System.Net.Sockets.Socket) As Integer
        Dim state As cCommState
        Dim context As Short

        connectionhandle.WaitOne()

        ' Allocation and storing the state happen inside the lock so two callers cannot get the
        ' same slot.
        context = getstatecontext()
        If context < 0 Then
            connectionhandle.Set()

            Return -1
        End If
        If context > maxcontext Then
            maxcontext = context
        End If

        state = New cCommState
        state.context = context
        state.commandsocket = socket
        state.commandsender = New cSocketSender(socket, SocketType.Stream)
        state.connected = 1
        state.candisconnectflag = True
        ' The timer first fires after CLIENTKEEPALIVE and repeats at that period, so each client
        ' gets a keepalive frame every 60 seconds.
        state.keepalivetimer = New Threading.Timer(AddressOf keepalivehandler, state, CLIENTKEEPALIVE, CLIENTKEEPALIVE)

        stateclients(context) = state

        connectionhandle.Set()


        ' Receiving starts after the lock is released. If BeginReceive throws, the slot is closed;
        ' the caller still gets 0, and Status2 fires because candisconnectflag is already True.
        Try
            stateclients(context).commandsocket.BeginReceive(stateclients(context).commanddata, 0, cCommState.BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, stateclients(context))
        Catch ex As Exception
            destroystate(stateclients(context))
        End Try

        Return 0
    End Function


    ''' <summary>
    ''' Stores the target for connectcore, which may finish asynchronously; the result arrives later
    ''' through Status1. An empty forceinterface means no local bind.
    ''' </summary>
    Public Sub Connect(ByVal servername As String, ByVal serverport As Integer, ByVal forceinterface As String)
        connectionservername = servername
        connectionport = serverport
        connectioninterface = forceinterface

        connectcore()
    End Sub

    ''' <summary>
    ''' With role 0, every slot up to maxcontext is closed and Status2 fires for each slot whose
    ''' candisconnectflag is set. Otherwise only the outbound connection is closed.
    ''' </summary>
    Public Sub Close()
        Dim client As Integer

        If (protocolrole = 0) Then
            For client = 0 To maxcontext
                If (stateclients(client) IsNot Nothing) Then destroystate(stateclients(client))
            Next
        Else
            destroystate(stateserver)
        End If
    End Sub

    Public Sub Close(ByVal context As Short)
        If (protocolrole = 0) Then
            If (stateclients(context) IsNot Nothing) Then
                ' Clearing the flag first suppresses Status2 for a close the owner asked for.
                stateclients(context).candisconnectflag = False
                destroystate(stateclients(context))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks a client as eligible for SendCommandToAll and for SendCommand with requiredata;
    ''' destroystate clears the mark again.
    ''' </summary>
    Public Sub SetDataStatus(ByVal clientcontext As Short)
        stateclients(clientcontext).datastatus = True
    End Sub

    Public Sub ValidateConnection(ByVal clientcontext As Short, ByVal valid As Boolean)
        If stateclients(clientcontext) Is Nothing Then Return

        stateclients(clientcontext).connectionvalidated = valid
    End Sub

    Public Function IsConnectionValidated(ByVal clientcontext As Short) As Boolean
        If stateclients(clientcontext) Is Nothing Then Return False

        Return stateclients(clientcontext).connectionvalidated
    End Function

    ''' <summary>
    ''' The user fields stay in the slot after a disconnect until the slot is reused. So the
    ''' FindUserData2 overloads can return a context whose ClientConnected is False.
    ''' </summary>
    Public Sub SetUserData2(ByVal clientcontext As Short, ByVal userstring As String, ByVal userid1 As Integer, ByVal userid2 As Integer)
        If stateclients(clientcontext) Is Nothing Then Return

        stateclients(clientcontext).userstring = userstring
        stateclients(clientcontext).userid1 = userid1
        stateclients(clientcontext).userid2 = userid2
    End Sub

    Public Sub GetUserData2(ByVal clientcontext As Short, ByRef userstring As String, ByRef userid1 As Integer, ByRef userid2 As Integer)
        If stateclients(clientcontext) Is Nothing Then Return

        userstring = stateclients(clientcontext).userstring
        userid1 = stateclients(clientcontext).userid1
        userid2 = stateclients(clientcontext).userid2
    End Sub

    ''' <summary>
    ''' Returns False without changing anything when the key is already present, rather than letting
    ''' Dictionary.Add throw.
    ''' </summary>
    Public Function UserDictionaryAdd2(ByVal clientcontext As Short, ByVal key As Long, ByVal value As Integer) As Boolean
        If stateclients(clientcontext) Is Nothing Then Return False

        If stateclients(clientcontext).userdictionary2.ContainsKey(key) Then Return False

        stateclients(clientcontext).userdictionary2.Add(key, value)

        Return True
    End Function

    Public Function UserDictionaryRemove2(ByVal clientcontext As Short, ByVal key As Long) As Boolean
        If stateclients(clientcontext) Is Nothing Then Return False

        UserDictionaryRemove2 = stateclients(clientcontext).userdictionary2.Remove(key)
    End Function

    ''' <summary>
    ''' Hands out the slot's own dictionary instance, so the caller's changes act on the slot
    ''' directly.
    ''' </summary>
    Public Function GetUserDictionary2(ByVal clientcontext As Short) As Dictionary(Of Long, Integer)
        If stateclients(clientcontext) Is Nothing Then Return Nothing

        Return stateclients(clientcontext).userdictionary2
    End Function

    ''' <summary>
    ''' Matches case-insensitively and returns the lowest matching context, or -1.
    ''' </summary>
    Public Function FindUserData2(ByVal userstring As String) As Short
        Dim value As Short = -1
        Dim client As Integer

        connectionhandle.WaitOne()

        For client = 0 To maxcontext
            If (stateclients(client) IsNot Nothing) AndAlso (String.Compare(stateclients(client).userstring, userstring, True) = 0) Then
                value = client
                Exit For
            End If
        Next

        connectionhandle.Set()

        Return value
    End Function

    Public Function FindUserData2(ByVal userid As Integer) As Short
        Dim value As Short = -1
        Dim client As Short

        connectionhandle.WaitOne()

        For client = 0 To maxcontext
            If (stateclients(client) IsNot Nothing) AndAlso (stateclients(client).userid1 = userid) Then
                value = client
                Exit For
            End If
        Next

        connectionhandle.Set()

        Return value
    End Function

    Public Function FindUserData2(ByVal userid1 As Integer, ByVal userid2 As Integer) As Short
        Dim value As Short = -1
        Dim client As Short

        connectionhandle.WaitOne()

        For client = 0 To maxcontext
            If (stateclients(client) IsNot Nothing) AndAlso ((stateclients(client).userid1 = userid1) And (stateclients(client).userid2 = userid2)) Then
                value = client
                Exit For
            End If
        Next

        connectionhandle.Set()

        Return value
    End Function

    ''' <summary>
    ''' Unlike the FindUserData2 overloads, this collects every matching slot in ascending order; an
    ''' empty list means no match.
    ''' </summary>
    Public Function FindUserDataMultiple(userid1 As Integer, userid2 As Integer) As List(Of Short)
        Dim value As New List(Of Short)
        Dim client As Short

        connectionhandle.WaitOne()

        For client = 0 To maxcontext
            If (stateclients(client) IsNot Nothing) AndAlso ((stateclients(client).userid1 = userid1) And (stateclients(client).userid2 = userid2)) Then
                value.Add(client)
            End If
        Next

        connectionhandle.Set()

        Return value
    End Function

    ''' <summary>
    ''' The frame is built, UTF-8 encoded and passed through FastRotateBytesLeft before it is queued
    ''' or sent. With role 0 the result is always 0; with role 1 a synchronous send returns -1 when
    ''' SendSync reports failure.
    ''' </summary>
    Public Function SendCommand(ByVal values() As String, ByVal clientcontext As Short, Optional ByVal asynchronous As Boolean = False, Optional ByVal priority As Integer = 0, Optional ByVal requiredata As Boolean = False) As Integer
        Dim buffer() As Byte
        Dim text As String
        Dim qresult As Integer

        text = getcontrolstringcore(values)
        buffer = System.Text.Encoding.UTF8.GetBytes(text)

        cVBPower.FastRotateBytesLeft(buffer, 0, buffer.Length)

        If (protocolrole = 0) Then
            If (stateclients(clientcontext) IsNot Nothing) Then
                ' With requiredata, a client that has not had SetDataStatus called is silently
                ' skipped.
                If requiredata AndAlso stateclients(clientcontext).datastatus = False Then Return 0

                If (stateclients(clientcontext).connected = 1) Then
                    qresult = stateclients(clientcontext).QueueCommand(buffer, priority)
                    ' A -1 from QueueCommand closes the connection.
                    If qresult = -1 Then destroystate(stateclients(clientcontext))
                End If
            End If
            Return 0
        Else
            If (asynchronous = False) Then
                ' Synchronous sends bypass the queue and the priority, and do not check connected.
                Return CInt(IIf(stateserver.commandsender.SendSync(buffer, buffer.Length) = False, -1, 0))
            Else
                If (stateserver.connected = 1) Then
                    qresult = stateserver.QueueCommand(buffer, priority)
                    If qresult = -1 Then destroystate(stateserver)
                End If
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Works only with role 0. The buffer is built once, and the same array is queued at priority 0
    ''' to every connected client whose data status is set.
    ''' </summary>
    Public Sub SendCommandToAll(ByVal values() As String)
        Dim buffer() As Byte
        Dim text As String
        Dim client As Short
        Dim qresult As Integer

        If (protocolrole = 1) Then Return

        text = getcontrolstringcore(values)
        buffer = System.Text.Encoding.UTF8.GetBytes(text)

        cVBPower.FastRotateBytesLeft(buffer, 0, buffer.Length)

        ' Holding the lock while queuing keeps slots from being allocated during the broadcast.
        connectionhandle.WaitOne()

        For client = 0 To maxcontext
            If (stateclients(client) IsNot Nothing) AndAlso ((stateclients(client).connected = 1) And (stateclients(client).datastatus)) Then
                qresult = stateclients(client).QueueCommand(buffer, 0)
                If qresult = -1 Then destroystate(stateclients(client))
            End If
        Next

        connectionhandle.Set()
    End Sub

    ''' <summary>
    ''' Extracts every complete frame from the state's accumulated text, passes each to
    ''' parsecommand, and drops text that cannot start a frame. Bytes before a start marker are
    ''' discarded.
    ''' </summary>
    Private Sub parsecommandtext(ByVal state As cCommState)
        Dim startposition As Integer
        Dim count As Integer
        Dim lookposition As Integer
        Dim endposition As Integer
        Dim text As String

        startposition = state.commandtext.IndexOf(ACPFIRSTMARKER, StringComparison.Ordinal)
        ' With no start marker, only the last 9 characters (marker length minus one) are kept, in
        ' case they begin a marker split across receives. For example, 20 characters of noise
        ' shrink to their last 9, while "ab<galv" is kept whole.
        If (startposition < 0) Then
            endposition = state.commandtext.Length
            count = Math.Min(endposition, ACPFIRSTMARKER.Length - 1)
            state.commandtext = state.commandtext.Substring(endposition - count)
            Return
        End If

        ' The end marker is searched for from the start marker onward. If it is missing, the loop
        ' ends and the partial frame stays in commandtext for the next receive.
        lookposition = state.commandtext.IndexOf(ACPLASTMARKER, startposition, StringComparison.Ordinal)
        While lookposition > -1

            ' The frame, markers included, is cut out, and the text after it becomes the new
            ' buffer before the event is raised.
            text = state.commandtext.Substring(startposition, lookposition + ACPLASTMARKER.Length - startposition)
            state.commandtext = state.commandtext.Substring(lookposition + ACPLASTMARKER.Length)

            parsecommand(state, text)

            startposition = state.commandtext.IndexOf(ACPFIRSTMARKER, StringComparison.Ordinal)
            If (startposition < 0) Then
                endposition = state.commandtext.Length
                count = Math.Min(endposition, ACPFIRSTMARKER.Length - 1)
                state.commandtext = state.commandtext.Substring(endposition - count)
                Return
            End If

            lookposition = state.commandtext.IndexOf(ACPLASTMARKER, startposition, StringComparison.Ordinal)
        End While
    End Sub

    ''' <summary>
    ''' Strips the markers and treats an empty body as a keepalive. Command is raised only for
    ''' frames whose first two fields match this instance's solution and segment.
    ''' </summary>
    Private Sub parsecommand(ByVal state As cCommState, ByVal command As String)
        Dim values() As String

        If command.StartsWith(ACPFIRSTMARKER, StringComparison.Ordinal) = False Then Return
        If command.EndsWith(ACPLASTMARKER, StringComparison.Ordinal) = False Then Return

        command = command.Substring(ACPFIRSTMARKER.Length, command.Length - ACPFIRSTMARKER.Length - ACPLASTMARKER.Length)

        If (command = String.Empty) Then
            timerhandle.WaitOne()
            If (state.keepalivetimer IsNot Nothing) Then
                ' The timer becomes one-shot at SERVERKEEPALIVE, so each keepalive pushes the
                ' deadline back.
                state.keepalivetimer.Change(SERVERKEEPALIVE, Threading.Timeout.Infinite)
            End If
            timerhandle.Set()
            Return
        End If

        ' Splitting happens before unescaping, so an escaped delimiter inside a value does not
        ' create an extra field.
        values = Split(command, ACPDELIMITER)

        Dim i As Integer

        For i = 0 To UBound(values)
            values(i) = unescapevalue(values(i))
        Next

        ' Frames with fewer than two fields, or with another solution or segment, are dropped
        ' silently.
        If (UBound(values) < 1) OrElse (values(0) <> protocolsolution) OrElse (values(1) <> protocolsegment) Then Return

        RaiseEvent Command(Me, values, state.context, protocolcontext)

    End Sub

    ''' <summary>
    ''' For solution "s", segment "g" and values {"a", Nothing}, the result is
    ''' "&lt;galvefen&gt;s&lt;|&gt;g&lt;|&gt;a&lt;|&gt;&lt;/galvefen&gt;"; a Nothing value becomes
    ''' an empty field.
    ''' </summary>
    Private Function getcontrolstringcore(ByVal values() As String) As String
        Dim text As String
        Dim item As Integer
        Dim result As String

        result = protocolsolution & ACPDELIMITER & protocolsegment

        For item = 0 To UBound(values)
            If values(item) Is Nothing Then
                text = String.Empty
            Else
                text = escapevalue(values(item))
            End If

            result = result & ACPDELIMITER & text
        Next

        result = ACPFIRSTMARKER & result & ACPLASTMARKER

        Return result
    End Function

    ''' <summary>
    ''' The escape prefix is replaced first so the escapes added by the later steps are not escaped
    ''' again. For example, "a&lt;|&gt;b" becomes "a&lt;atsesc&gt;|&gt;b".
    ''' </summary>
    Private Function escapevalue(ByVal value As String) As String
        Dim result As String

        result = AReplace(value, "<atsesc", ACPESCAPE2, False, False)
        result = AReplace(result, ACPFIRSTMARKER, ACPESCAPE & "galvefen>", False, False)
        result = AReplace(result, ACPLASTMARKER, ACPESCAPE & "/galvefen>", False, False)
        result = AReplace(result, ACPDELIMITER, ACPESCAPE & "|>", False, False)

        Return result
    End Function

    ''' <summary>
    ''' Reverses escapevalue in the opposite order: "a&lt;atsesc&gt;|&gt;b" gives back
    ''' "a&lt;|&gt;b". A literal "&lt;atsesc" sent as "&lt;atsesc2&gt;" is untouched by the first
    ''' step and restored by the second.
    ''' </summary>
    Private Function unescapevalue(ByVal svalue As String) As String
        Dim answer As String

        answer = AReplace(svalue, ACPESCAPE, "<", False, False)
        answer = AReplace(answer, ACPESCAPE2, "<atsesc", False, False)

        Return answer
    End Function

    ''' <summary>
    ''' Creates a fresh IPv4 TCP socket and sender for each attempt. A literal IP address connects
    ''' at once; a host name goes through asynchronous DNS and resolvecallback.
    ''' </summary>
    Private Sub connectcore()
        Dim address As System.Net.IPAddress = Nothing

        stateserver.commandsocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        stateserver.commandsender = New cSocketSender(stateserver.commandsocket, SocketType.Stream)

        If System.Net.IPAddress.TryParse(connectionservername, address) Then
            continueconnect(address)
        Else
            Dim failure As Boolean

            Try
                Dns.BeginGetHostEntry(connectionservername, New AsyncCallback(AddressOf resolvecallback), Nothing)
            Catch ex As Exception
                failure = True
            End Try

            If (failure) Then
                destroystate(stateserver)
                ' Only a synchronous throw from BeginGetHostEntry is reported here; resolution
                ' failures arrive in resolvecallback.
                RaiseEvent Status1(Me, -1, "", protocolcontext)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the first IPv4 address in the host entry. A lookup failure, an empty list, or a list
    ''' with only non-IPv4 addresses gives Status1 -1.
    ''' </summary>
    Private Sub resolvecallback(ByVal ar As IAsyncResult)
        Dim hentry As IPHostEntry = Nothing
        Dim address As System.Net.IPAddress = Nothing
        Dim sinternetwork As Boolean
        Dim failure As Boolean

        Try
            hentry = Dns.EndGetHostEntry(ar)
        Catch ex As Exception
            failure = True
        End Try

        If (failure = False) Then
            If (hentry.AddressList Is Nothing) OrElse (UBound(hentry.AddressList) = -1) Then
                failure = True
            End If
        End If

        If (failure) Then
            destroystate(stateserver)
            RaiseEvent Status1(Me, -1, "", protocolcontext)
        Else
            For Each address In hentry.AddressList
                If (address.AddressFamily = AddressFamily.InterNetwork) Then
                    sinternetwork = True
                    Exit For
                End If
            Next

            If (sinternetwork = False) Then
                destroystate(stateserver)
                RaiseEvent Status1(Me, -1, "", protocolcontext)
            Else
                continueconnect(address)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binds to the forced local interface, if any, with port 0 so the system picks the port, then
    ''' starts the asynchronous connect. Errors here report -2.
    ''' </summary>
    Private Sub continueconnect(ByVal address As System.Net.IPAddress)
        Dim failure As Boolean

        Try
            ' A failure to set this option is ignored and does not stop the connection.
            stateserver.commandsocket.SetSocketOption(SocketOptionLevel.Tcp, SocketOptionName.Debug, 1)
        Catch ex As Exception
        End Try

        If (connectioninterface <> String.Empty) Then
            Try
                ' An address string that does not parse also throws and lands in the failure path.
                stateserver.commandsocket.Bind(New IPEndPoint(System.Net.IPAddress.Parse(connectioninterface), 0))
            Catch ex As Exception
                failure = True
            End Try

            If (failure) Then
                destroystate(stateserver)
                RaiseEvent Status1(Me, -2, "", protocolcontext)
                Return
            End If
        End If

        Try
            stateserver.commandsocket.BeginConnect(New IPEndPoint(address, connectionport), New AsyncCallback(AddressOf connectcallback), stateserver)
        Catch ex As Exception
            failure = True
        End Try

        If (failure) Then
            destroystate(stateserver)
            RaiseEvent Status1(Me, -2, "", protocolcontext)
        End If
    End Sub

    ''' <summary>
    ''' After the connect completes, only the receive loop is started; connected stays 0 until the
    ''' challenge has been answered in receivecallback.
    ''' </summary>
    Private Sub connectcallback(ByVal ar As IAsyncResult)
        Dim state As cCommState = ar.AsyncState
        Dim failure As Boolean

        Try
            stateserver.commandsocket.EndConnect(ar)
        Catch ex As Exception
            failure = True
        End Try

        If (failure) Then
            destroystate(stateserver)
            RaiseEvent Status1(Me, -2, "", protocolcontext)
            Return
        End If

        Try
            stateserver.commandsocket.BeginReceive(stateserver.commanddata, 0, cCommState.BUFFERSIZE, SocketFlags.None, New AsyncCallback(AddressOf receivecallback), stateserver)
        Catch ex As Exception
            failure = True
        End Try

        If (failure) Then
            destroystate(stateserver)
            RaiseEvent Status1(Me, -2, "", protocolcontext)
        End If
    End Sub

    ''' <summary>
    ''' Closes a connection at most once: the first caller flips closecounter from 0 to 1, and any
    ''' later or concurrent call returns at once. It then stops and disposes the timer, closes
    ''' socket and sender, raises Status2 if allowed, and marks the slot reusable after
    ''' CONTEXTPROTECTION.
    ''' </summary>
    Private Sub destroystate(ByVal state As cCommState)
        If System.Threading.Interlocked.CompareExchange(state.closecounter, 1, 0) = 1 Then Return
        ' A state whose socket was never created still has closecounter set, so it is never closed
        ' later.
        If state.commandsocket Is Nothing Then Return

        ' The timer is disposed under timerhandle so parsecommand and the handshake do not call
        ' Change on a disposed timer.
        timerhandle.WaitOne()
        If state.keepalivetimer IsNot Nothing Then
            state.keepalivetimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
            state.keepalivetimer.Dispose()
            state.keepalivetimer = Nothing
        End If
        timerhandle.Set()

        Try
            state.commandsocket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try

        state.commandsocket.Close()
        state.commandsender.Close()

        state.connected = 0
        state.datastatus = False

        If state.candisconnectflag Then RaiseEvent Status2(Me, state.context, protocolcontext)

        ' A slot freed at time T can be reused by getstatecontext from T plus 240 seconds.
        state.reusetime = Date.UtcNow.AddSeconds(CONTEXTPROTECTION)
        state.reuseflag = True
    End Sub

    ''' <summary>
    ''' Handles one completed read. A failure or zero bytes closes the state, and on the outbound
    ''' connection the handshake consumes the first 16 bytes. The rest is decoded and parsed before
    ''' the next read is posted.
    ''' </summary>
    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim state As cCommState = ar.AsyncState
        Dim count As Integer
        Dim cpoint As Integer
        Dim failure As Boolean

        Try
            count = state.commandsocket.EndReceive(ar)
        Catch ex As Exception
            failure = True
        End Try

        If (failure) Then
            destroystate(state)
            ' With role 1, the -2 result is raised only while candisconnectflag is False, that is
            ' before the handshake finished; afterwards Status2 reports the loss.
            If (protocolrole = 1) And Not state.candisconnectflag Then
                RaiseEvent Status1(Me, -2, "", protocolcontext)
            End If
            Return
        End If

        If (count > 0) Then

            ' confirmoffset spans reads: if the first read has 10 bytes and the second 20, the
            ' first supplies 10 challenge bytes and the second 6. So cpoint becomes 6 and the
            ' remaining 14 bytes go on to the text parser.
            If (protocolrole = 1) AndAlso (confirmoffset < RANDOMSIZE) Then

                Dim remaining As Integer
                Dim copycount As Integer

                remaining = RANDOMSIZE - confirmoffset

                copycount = Math.Min(remaining, count)
                Buffer.BlockCopy(state.commanddata, 0, randomdata, confirmoffset, copycount)

                confirmoffset = confirmoffset + copycount
                cpoint = cpoint + copycount
                If confirmoffset = RANDOMSIZE Then

                    ' Both ciphers run in CBC mode without padding. The 16 bytes are two DES
                    ' blocks or one AES block, so the ciphertext exactly fills the first 16 bytes
                    ' of confirmdata.
                    Select Case connectiongroup
                        Case 1, 2, 3
                            desprovider = New DESCryptoServiceProvider
                            desprovider.Padding = PaddingMode.None
                            desprovider.BlockSize = 64
                            desprovider.Mode = CipherMode.CBC
                            itransform = desprovider.CreateEncryptor(connectiondeskey, connectiondesiv)
                        Case 12, 13
                            aesprovider = New RijndaelManaged
                            aesprovider.Padding = PaddingMode.None
                            aesprovider.BlockSize = 128
                            aesprovider.KeySize = 128
                            aesprovider.Mode = CipherMode.CBC
                            itransform = aesprovider.CreateEncryptor(connectionaeskey, connectionaesiv)
                    End Select

                    cryptostream = New System.Security.Cryptography.CryptoStream(New System.IO.MemoryStream(confirmdata), itransform, CryptoStreamMode.Write)
                    cryptostream.Write(randomdata, 0, RANDOMSIZE)
                    cryptostream.Flush()
                    cryptostream.Close()
                    If (desprovider IsNot Nothing) Then desprovider.Clear()
                    If (aesprovider IsNot Nothing) Then aesprovider.Clear()

                    ' The last byte carries the group number alongside the ciphertext.
                    confirmdata(RANDOMSIZE) = CByte(connectiongroup)

                    stateserver.commandsender.SendAsync(confirmdata, RANDOMSIZE + 1, 1, 0)

                    Dim remote As IPEndPoint = Nothing

                    failure = False
                    Try
                        remote = stateserver.commandsocket.RemoteEndPoint
                    Catch ex As Exception
                        failure = True
                    End Try

                    If (failure) Then
                        destroystate(stateserver)
                        RaiseEvent Status1(Me, -2, "", protocolcontext)
                        Return
                    End If

                    ' Status1 is raised before connected is set, so a handler that checks
                    ' ServerConnected still sees False.
                    RaiseEvent Status1(Me, 0, remote.Address.ToString, protocolcontext)


                    stateserver.connected = 1
                    stateserver.candisconnectflag = True

                    timerhandle.WaitOne()
                    If state.keepalivetimer IsNot Nothing Then
                        stateserver.keepalivetimer.Change(SERVERKEEPALIVE, Threading.Timeout.Infinite)
                    End If
                    timerhandle.Set()
                End If
            End If

            ' Only the bytes after the handshake part, from cpoint to count, are rotated and
            ' decoded.
            FastRotateBytesRight(state.commanddata, cpoint, count - cpoint)
            ' The state's decoder keeps a character split across two receives for the next one.
            Dim chars(state.commanddecoder.GetCharCount(state.commanddata, cpoint, count - cpoint)) As Char
            state.commandtext &= New String(chars, 0, state.commanddecoder.GetChars(state.commanddata, cpoint, count - cpoint, chars, 0))

            ' Parsing runs under receivehandle, so Command events from different connections are
            ' raised one at a time.
            receivehandle.WaitOne()

            parsecommandtext(state)

            receivehandle.Set()

            ' The next read is posted only after parsing, so one connection never has two reads
            ' outstanding.
            Try
                state.commandsocket.BeginReceive(state.commanddata, 0, cCommState.BUFFERSIZE, SocketFlags.None, New AsyncCallback(AddressOf receivecallback), state)
            Catch ex As Exception
                failure = True
            End Try

            If (failure) Then
                destroystate(state)
                If (protocolrole = 1) And Not state.candisconnectflag Then
                    RaiseEvent Status1(Me, -2, "", protocolcontext)
                End If
                Return
            End If
        Else
            destroystate(state)
            ' A zero-byte read means the peer closed. Role 1 reports -2 only if this happens
            ' before the 16 handshake bytes arrived.
            If (protocolrole = 1) And (confirmoffset < RANDOMSIZE) Then
                RaiseEvent Status1(Me, -2, "", protocolcontext)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the first slot that is empty or whose reuse time has passed, or -1 when there is
    ''' none. Callers must hold connectionhandle.
    ''' </summary>
    Private Function getstatecontext() As Short
        Dim result As Short = -1
        Dim entry As cCommState
        Dim nowutc As DateTime
        Dim chkcontext As Integer

        nowutc = Date.UtcNow

        For chkcontext = 0 To UBound(stateclients)
            entry = stateclients(chkcontext)

            If (entry Is Nothing) Then
                result = chkcontext

                Exit For
            Else
                If (entry.reuseflag) AndAlso (nowutc >= entry.reusetime) Then
                    result = chkcontext

                    Exit For
                End If
            End If
        Next

        Return result

    End Function

    ''' <summary>
    ''' For client slots it queues an empty keepalive frame. For the outbound state (context -1),
    ''' the timer firing means no keepalive arrived within SERVERKEEPALIVE, so it closes the
    ''' connection.
    ''' </summary>
    Private Sub keepalivehandler(state As Object)
        Dim entry As cCommState = state
        Dim text As String
        Dim buffer() As Byte

        If entry.context >= 0 Then
            text = "<galvefen></galvefen>"
            buffer = System.Text.Encoding.UTF8.GetBytes(text)

            FastRotateBytesLeft(buffer, 0, buffer.Length)
            entry.QueueCommand(buffer, 0)
        End If

        If entry.context = -1 Then destroystate(entry)
    End Sub
End Class
