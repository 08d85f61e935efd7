Public Class cSocketSender

    'Vars
    Private coresocket As Net.Sockets.Socket
    Private coretype As Net.Sockets.SocketType

    Private bufferqueue As New Queue(Of Byte())
    Private countqueue As New Queue(Of Integer)
    Private offsetqueue As New Queue(Of Integer)
    Private userqueue As New Queue(Of Integer)

    Private syncasynchandle As New Threading.AutoResetEvent(True)
    Private queuehandle As New Threading.AutoResetEvent(True)
    Private specialhandle As New Threading.AutoResetEvent(True)
    Private coresocketargs As Net.Sockets.SocketAsyncEventArgs

    Private sendflag As Boolean
    Private disposedflag As Boolean

    Private asyncdata() As Byte
    Private asyncoffset As Integer
    Private asynccount As Integer
    Private asyncuserdata As Integer
    Private asynctotal As Integer
    Private asyncrunning As Boolean

    'Async Event Callback
    Public Delegate Sub AsyncResultEventHandler(ByVal userdata As Integer)
    Public Event AsyncResult As AsyncResultEventHandler

    Public Sub New(ByVal socket As Net.Sockets.Socket, ByVal type As Net.Sockets.SocketType)

        'Save Variables
        Me.coresocket = socket
        Me.coretype = type

        'Set Timeout
        Try
            coresocket.SendTimeout = 60000
        Catch ex As Exception

        End Try

        'Create Async Arguments
        Me.coresocketargs = New Net.Sockets.SocketAsyncEventArgs
        coresocketargs.SocketFlags = Net.Sockets.SocketFlags.None
        AddHandler coresocketargs.Completed, AddressOf completedhandler

        'Permit Sending
        Me.sendflag = True

    End Sub

    Public Sub Close()

        syncasynchandle.WaitOne()

        RemoveHandler coresocketargs.Completed, AddressOf completedhandler
        coresocketargs.Dispose()
        Me.disposedflag = True

        syncasynchandle.Set()

    End Sub

    Public Function SendSync(ByVal data() As Byte, ByVal size As Integer) As Boolean

        'Check If Sender Closed
        If Not sendflag Then
            Return False
        End If

        'First Wait For Any Sync Allowance
        syncasynchandle.WaitOne()

        'Check If Disposed
        If disposedflag Then
            syncasynchandle.Set()
            Return False
        End If

        'Send SYNC
        Dim result As Boolean
        Try

            'Try To Enqueue
            coresocket.Send(data, size, Net.Sockets.SocketFlags.None)
            result = True

        Catch ex As Exception

            'We Failed To Enqueue
            result = False

        End Try

        'Allow For Next Sync Send
        syncasynchandle.Set()

        'Return
        Return result

    End Function

    Public Function SendAsync(ByVal data() As Byte, ByVal size As Integer, ByVal limit As Integer, Optional ByVal userdata As Integer = 0) As Boolean

        'Check If Sender Closed
        If Not sendflag Then
            Return False
        End If

        'Wait For Queue Access
        queuehandle.WaitOne()

        'Check Space in Queue
        If (limit > 0) AndAlso (bufferqueue.Count >= limit) Then
            queuehandle.Set()
            Return False
        End If

        'Enqueue Buffer
        bufferqueue.Enqueue(data)
        offsetqueue.Enqueue(0)
        countqueue.Enqueue(size)
        userqueue.Enqueue(userdata)

        'Release Queue Access. Do not release the sender lock, (if appropriate,)
        'it will be released after the last command posts.
        queuehandle.Set()

        'Send the Next Buffer if Available and if Possible
        sendnextbuffer()

        'Return
        Return True

    End Function

    Private Sub sendnextbuffer()

        'Wait for access to the queue.
        queuehandle.WaitOne()

        'Check if Async Running
        If asyncrunning Or bufferqueue.Count = 0 Then
            queuehandle.Set()
            Return
        End If

        'Get Data To Send
        asyncdata = bufferqueue.Dequeue()
        asyncoffset = offsetqueue.Dequeue()
        asynccount = countqueue.Dequeue()
        asyncuserdata = userqueue.Dequeue()
        asynctotal = 0

        'Update State
        asyncrunning = True

        'Release Queue, Obtain Sender Lock
        queuehandle.Set()
        syncasynchandle.WaitOne()

        'Check If Disposed
        If disposedflag Then
            syncasynchandle.Set()
            Return
        End If

        'Assign Token
        coresocketargs.UserToken = asyncuserdata

        'Start Sending
        startsending(coresocketargs)

    End Sub

    Private Sub startsending(ByVal e As Net.Sockets.SocketAsyncEventArgs)

        'Send Async Call
        specialhandle.WaitOne()
        e.SetBuffer(asyncdata, asyncoffset, asynccount)
        Dim pending As Boolean
        Try
            pending = coresocket.SendAsync(e)
        Catch ex As Exception
            'we are done sending here so release lock
            specialhandle.Set()
            syncasynchandle.Set()
            asyncrunning = False
            sendflag = False
            Return
        End Try
        specialhandle.Set()

        'Check if we are done
        If pending = False Then
            socketasynccallback(e)
        End If

    End Sub

    Private Sub completedhandler(ByVal sender As Object, ByVal e As System.Net.Sockets.SocketAsyncEventArgs)
        socketasynccallback(e)
    End Sub

    Private Sub socketasynccallback(ByVal e As Net.Sockets.SocketAsyncEventArgs)

        'Check If Socket Framework Error
        If (e.SocketError <> Net.Sockets.SocketError.Success) Or (e.BytesTransferred = 0) Then
            'we are done sending here so release lock
            syncasynchandle.Set()
            asyncrunning = False
            sendflag = False
            Return
        End If

        'Update Total Bytes
        asynctotal += e.BytesTransferred

        'First Deal With Byte Count Being Sent
        If e.BytesTransferred < asynccount Then

            'WE HAVE NOT SENT EVERYTHING

            'Check if UDP and if packet partially sent
            If coretype = Net.Sockets.SocketType.Dgram Then
                syncasynchandle.Set()
                asyncrunning = False
                sendflag = False
                Return
            End If

            'Update Parameters
            asyncoffset += e.BytesTransferred
            asynccount -= e.BytesTransferred

            'Continue Sending This Buffer
            startsending(e)
            Return

        End If

        'WE HAVE SUCESSFULLY SENT
        Dim userdata As Integer = e.UserToken

        'Release Sender Lock
        syncasynchandle.Set()

        'Processed Send Event
        RaiseEvent AsyncResult(userdata)

        'Current Buffer Sent, Send Next Buffer if Available
        asyncrunning = False
        sendnextbuffer()


    End Sub

End Class
