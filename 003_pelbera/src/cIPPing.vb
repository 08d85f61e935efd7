' Checks whether a host is reachable by opening a TCP connection to its port and reports up or
' down through a metadata callback. Start runs one probe at once. Each probe resolves the host
' with DNS when it is not a literal IP address, begins an asynchronous connect guarded by a 10
' second timeout, and sends every outcome into pingstatus. pingstatus reports the result and
' re-arms a one-shot timer for the next probe unless Stop was called. ProvideMetaData must come
' before Start, because pingstatus invokes the stored callback.
Imports solrenoron.cCommon
Imports solrenoron.DeviceClassID
Imports solrenor.mStrings
Imports solrenor.uConstants
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class cIPPing
    Private Const PINGTIMEOUT As Integer = 10000
    Private Const PINGTIMING As Integer = 6000
    ''' <summary>
    ''' This many consecutive failed probes are needed before a down status is sent, so a single
    ''' failure reports nothing.
    ''' </summary>
    Private Const PINGTHRESHOLD As Long = 2

    ''' <summary>
    ''' Passed as the first argument of every metadata callback raised by this class.
    ''' </summary>
    Private Const CONTEXT As Short = -2

    Private pingaddress As String
    Private pingusessl As Integer
    Private pingdeviceid As Short
    Private pinghost As String
    Private pingport As Integer

    Private metadatacode As String
    Private metadatacallback As solrenoron.MetaDataCallback

    Private pingurl As String
    Private pingsfailed As Long

    Private pingstopflag As Boolean
    Private pingtimer As Threading.Timer
    ''' <summary>
    ''' Starts signaled so the first WaitOne passes; it keeps pingstatus from re-arming the timer
    ''' while Close is disposing it.
    ''' </summary>
    Private timerhandle As New AutoResetEvent(True)

    Public Sub New(ByVal address As String, ByVal usessl As Integer, ByVal deviceid As Short)
        pingaddress = address
        pingusessl = usessl
        pingdeviceid = deviceid
        pinghost = ""
        ' pinghost is passed to GetNetworkPort to receive the host part. A zero port falls back to
        ' 80, and a positive usessl value replaces the port, so usessl 443 probes port 443.
        pingport = GetNetworkPort(address, pinghost)
        If pingport = 0 Then pingport = 80
        If usessl > 0 Then pingport = usessl

        ' Infinite due time and period mean the timer never fires until pingstatus calls Change,
        ' and each Change schedules exactly one run.
        pingtimer = New Threading.Timer(AddressOf ipping, Nothing, Threading.Timeout.Infinite, Threading.Timeout.Infinite)
    End Sub

    Public Sub ProvideMetaData(ByVal datacode As String, ByVal datacallback As solrenoron.MetaDataCallback)
        metadatacode = datacode
        metadatacallback = datacallback
    End Sub

    Public Sub Start()
        pingstopflag = False
        ' The first probe starts on the caller's thread; DNS and connect then continue
        ' asynchronously.
        ipping(Nothing)
    End Sub

    Public Sub [Stop]()
        ' Stop only prevents re-arming, so a probe already in flight still completes and reports
        ' its result.
        pingstopflag = True
    End Sub

    Public Sub Close()
        [Stop]()
        ' Waiting here keeps the timer from being disposed in the middle of a Change call; once
        ' pingtimer is Nothing, later pingstatus calls skip re-arming.
        timerhandle.WaitOne()
        pingtimer.Dispose()
        pingtimer = Nothing
        timerhandle.Set()
    End Sub



    Private Sub ipping(ByVal state As Object)
        'async version from thread pool
        Dim address As IPAddress = Nothing
        ' A literal IP address skips DNS entirely.
        If Not IPAddress.TryParse(pinghost, address) Then
            'issue the dns request
            Try
                ' If the lookup cannot even start, that counts as a failed probe; otherwise
                ' requestcallback continues the probe.
                Dns.BeginGetHostEntry(pinghost, AddressOf requestcallback, Nothing)
            Catch ex As Exception
                pingstatus(0)
            End Try
            Exit Sub
        Else
            'valid ip address
            'start connecting
            continuewithaddress(address)
        End If
    End Sub

    Private Sub requestcallback(ByVal ar As IAsyncResult)
        Dim success As Boolean

        Dim hostentry As IPHostEntry
        Try
            hostentry = Dns.EndGetHostEntry(ar)
        Catch ex As Exception
            pingstatus(0)
            Exit Sub
        End Try
        'be sure we got a response
        If hostentry.AddressList Is Nothing OrElse UBound(hostentry.AddressList) = -1 Then
            'no reply, so abort
            pingstatus(0)
            Exit Sub
        End If
        'be sure to use ipv4
        Dim address As IPAddress = Nothing
        ' If no entry is IPv4, the loop variable keeps the last entry, so the success flag decides
        ' instead of the variable.
        For Each address In hostentry.AddressList
            If address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                success = True
                Exit For
            End If
        Next
        If Not success Then
            pingstatus(0)
            Exit Sub
        End If
        continuewithaddress(address)
    End Sub

    Private Sub continuewithaddress(ByVal ip As IPAddress)
        Dim serverendpoint As New IPEndPoint(ip, pingport)
        ' The socket is always IPv4, which is why requestcallback keeps only InterNetwork
        ' addresses.
        Dim socketclient As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        'connect async
        Dim connectresult As IAsyncResult
        Try
            connectresult = socketclient.BeginConnect(serverendpoint, AddressOf connectcallback, socketclient)
        Catch ex As Exception
            socketclient.Close()
            pingstatus(0)
            Exit Sub
        End Try
        ' One-shot wait on the connect: if it has not finished within PINGTIMEOUT ms the socket is
        ' closed, EndConnect in connectcallback then fails, and the failure is reported there.
        ThreadPool.RegisterWaitForSingleObject(connectresult.AsyncWaitHandle, AddressOf connecttimeoutcallback, socketclient, PINGTIMEOUT, True)
    End Sub

    Private Sub connecttimeoutcallback(ByVal state As Object, ByVal timedout As Boolean)
        Dim socket As Socket = DirectCast(state, Socket)
        ' When signaled in time, connectcallback has already handled the result, so nothing more
        ' is needed.
        If timedout Then
            socket.Close()
        End If
    End Sub

    Private Sub connectcallback(ByVal ar As IAsyncResult)
        Dim socket As Socket = DirectCast(ar.AsyncState, Socket)
        'finalize connection
        Try
            socket.EndConnect(ar)
        Catch ex As Exception
            socket.Close()
            pingstatus(0)
            Exit Sub
        End Try
        Try
            ' A completed connect already proves reachability, so shutdown errors are ignored.
            socket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try
        socket.Close()
        pingstatus(1)
    End Sub

    ''' <summary>
    ''' status 0 is a failure and anything else a success. Example: the first failure sets
    ''' pingsfailed to 1 and sends nothing, the second makes it 2 and sends down, and every later
    ''' failure sends down again. A success resets the count and sends up every time.
    ''' </summary>
    Private Sub pingstatus(ByVal status As Integer)
        Dim ajmessage As String

        Dim mlist As New List(Of String)

        If status = 0 Then
            'failure
            pingsfailed += 1
            If pingsfailed >= PINGTHRESHOLD Then
                mlist.Add(AJoin(0, metadatacode, "1", "0"))
            End If
        Else
            'success
            pingsfailed = 0
            mlist.Add(AJoin(0, metadatacode, "1", "1"))
        End If

        'send ajoin
        If mlist.Count > 0 Then
            ajmessage = AJoin(1, mlist.ToArray)
            metadatacallback.Invoke(CONTEXT, pingdeviceid, ajmessage)
        End If

        'manage next set of pings
        If Not pingstopflag Then
            ' The next probe starts PINGTIMING ms after this result, so the probe interval is 6 s
            ' plus resolve and connect time.
            timerhandle.WaitOne()
            If pingtimer IsNot Nothing Then pingtimer.Change(PINGTIMING, Threading.Timeout.Infinite)
            timerhandle.Set()
        End If
    End Sub
End Class
