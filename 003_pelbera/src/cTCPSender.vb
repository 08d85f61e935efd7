' Server side of a TCP media link that wraps an already-connected socket. Samples are written
' through cSocketSender, either synchronously or asynchronously. Incoming bytes are read only as a
' sign of activity. Each receive pushes a one-shot keep-alive timer out; if the timer fires or the
' peer closes, closecore tears everything down and reports the disconnection through
' disconnectedinvoker. In async mode, per-type counts of queued samples, lowered by the sender's
' AsyncResult event, let video be refused before it fills the queue that audio also uses.
Option Explicit On
Option Strict On

Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

Imports solrenoron
Imports solrenor

Friend Class cTCPSender
    Inherits cMediaSender
    Private Const BUFFERSIZE As Integer = 4096
    ''' <summary>
    ''' 240000 ms is 4 minutes without any received byte before the connection is closed.
    ''' </summary>
    Private Const KEEPALIVE As Integer = 240000
    '
    Private sendsocket As Socket
    Private synchronous As Boolean
    Private samplesender As cSocketSender
    Private samplecountvideo As Integer
    Private samplecountaudio As Integer
    '
    Private receivebuffer(BUFFERSIZE - 1) As Byte
    Private keepalivetimer As Timer
    ''' <summary>
    ''' samplehandle guards the two sample counters; timerhandle guards keepalivetimer between
    ''' receivecallback and closecore. Both are created signaled and used as locks.
    ''' </summary>
    Private samplehandle As New AutoResetEvent(True)
    Private timerhandle As New AutoResetEvent(True)
    '
    Private closecounter As Integer

    Public Sub New(ByVal sendsocket As Socket, ByVal synchronous As Boolean, ByVal connectionid As Long, _
        ByVal disconnectedinvoker As DisconnectedMethodInvoker)
        MyBase.New()
        connectedproperty = 1
        Me.sendsocket = sendsocket
        Me.synchronous = synchronous
        Me.connectionid = connectionid
        Me.disconnectedinvoker = disconnectedinvoker
        samplesender = New cSocketSender(sendsocket, SocketType.Stream)
        AddHandler samplesender.AsyncResult, AddressOf samplesenderasyncresulthandler
        ' One-shot (period Infinite); only receivecallback re-arms it.
        keepalivetimer = New Timer(AddressOf keepalivecallback, Nothing, KEEPALIVE, Timeout.Infinite)
        Try
            ' If this fails, closecore runs and disconnectedinvoker fires before the constructor
            ' returns.
            sendsocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, sendsocket)
        Catch ex As Exception
            closecore()
            Return
        End Try
    End Sub
    Public Overrides Sub Close()
        closecore()
    End Sub
    Public Overrides Function SendSample(ByVal sample As cSample) As Integer
        Dim connected As Boolean

        connected = (connectedproperty = 1)
        If Not connected Then Return -1
        ' Returns 0 on success and -1 if not connected or the send failed.
        If synchronous Then Return syncsendcore(sample.samplebuffer, sample.samplebuffer.Length)
        Return asyncsendcore(sample.samplebuffer, sample.samplebuffer.Length)
    End Function

    Private Function syncsendcore(ByVal data As Byte(), ByVal datasize As Integer) As Integer
        Return CInt(IIf(samplesender.SendSync(data, datasize), 0, -1))
    End Function
    Private Function asyncsendcore(ByVal data As Byte(), ByVal datasize As Integer) As Integer
        Dim maxsamples As Integer
        Dim mediatype As MediaTypeEnum
        Dim result As Boolean

        ' maxsamples2 is the queue limit passed to SendAsync. When maxsamples1 is smaller, it caps
        ' queued video. Example: maxsamples1 = 5 and maxsamples2 = 20; with 5 videos queued,
        ' another video returns -1 while audio may still be queued.
        maxsamples = maxsamples2
        ' The media type is read from byte 3 of the sample buffer.
        mediatype = CType(data(3), MediaTypeEnum)

        ' Проверяем, чтобы видео (более приоритетный поток) не закрывал аудио.

        samplehandle.WaitOne()
        If (maxsamples1 < maxsamples2) AndAlso (mediatype = MediaTypeEnum.Video) AndAlso (samplecountvideo >= maxsamples1) Then
            samplehandle.Set()
            Return -1
        End If
        Select Case mediatype
            Case MediaTypeEnum.Video
                samplecountvideo = samplecountvideo + 1
            Case MediaTypeEnum.Audio
                samplecountaudio = samplecountaudio + 1
        End Select
        samplehandle.Set()
        ' The count is raised before sending; a rejected send lowers it again at once, and an
        ' accepted one lowers it when AsyncResult fires.
        result = samplesender.SendAsync(data, datasize, maxsamples, CType(mediatype, Integer))
        If Not result Then decrementcounter(mediatype)
        Return CInt(IIf(result, 0, -1))
    End Function
    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim bytereceived As Integer
        Dim state As Socket = CType(ar.AsyncState, Socket)

        Try
            bytereceived = state.EndReceive(ar)
        Catch ex As Exception
            closecore()
            Return
        End Try
        If bytereceived = 0 Then
            closecore()
            Return
        End If
        ' closecore may dispose the timer and set it to Nothing at the same moment; the lock and
        ' the Nothing check keep a disposed timer from being re-armed.
        timerhandle.WaitOne()
        If Not (keepalivetimer Is Nothing) Then
            keepalivetimer.Change(KEEPALIVE, Timeout.Infinite)
        End If
        timerhandle.Set()
        Try
            sendsocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, sendsocket)
        Catch ex As Exception
            closecore()
            Return
        End Try
    End Sub
    ''' <summary>
    ''' Can be reached from a receive error, keep-alive expiry, Close or the constructor; only the
    ''' first caller proceeds. The handler is removed first so no counter changes arrive during
    ''' teardown.
    ''' </summary>
    Private Sub closecore()
        If Interlocked.CompareExchange(closecounter, 1, 0) = 1 Then Return

        RemoveHandler samplesender.AsyncResult, AddressOf samplesenderasyncresulthandler
        ' Дважды закрыть сокет нельзя.
        Try
            sendsocket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try
        sendsocket.Close()
        samplesender.Close()
        connectedproperty = 0
        timerhandle.WaitOne()
        keepalivetimer.Change(Timeout.Infinite, Timeout.Infinite)
        keepalivetimer.Dispose() ' Для дальнейшей проверки
        keepalivetimer = Nothing
        timerhandle.Set()
        If Not disconnectedinvoker Is Nothing Then
            disconnectedinvoker.Invoke(Me, connectionid)
        End If
    End Sub
    Private Sub decrementcounter(ByVal mediatype As MediaTypeEnum)
        samplehandle.WaitOne()
        Select Case mediatype
            Case MediaTypeEnum.Video
                samplecountvideo = samplecountvideo - 1
            Case MediaTypeEnum.Audio
                samplecountaudio = samplecountaudio - 1
        End Select
        samplehandle.Set()
    End Sub
    Private Sub samplesenderasyncresulthandler(ByVal userdata As Integer)
        decrementcounter(CType(userdata, MediaTypeEnum))
    End Sub
    ''' <summary>
    ''' Firing means nothing was received for KEEPALIVE ms, which is treated as a disconnection.
    ''' </summary>
    Private Sub keepalivecallback(ByVal state As Object)
        closecore()
    End Sub
End Class
