Imports solrenoron.cCommon
Imports System.Net.Sockets
Imports System.Threading
Imports dalbemex

''' <summary>
''' Raises SampleData from what is read on an already-connected TCP socket. Each read is either
''' passed straight through or cut into fixed-size records once Setup has been called. Until then
''' every byte read is dropped.
''' </summary>
Public Class cTCPServerReceiver
    Inherits cMediaSender

    Private Const BUFFERSIZE = 51200
    Private Const KEEPALIVE = 30000 'keepalive interval (milliseconds)

    Public Event SampleData(ByVal context As Integer, ByVal data() As Byte, ByVal datasize As Integer)

    Private maincontext As Integer

    Private sendsocket As Socket
    ''' <summary>
    ''' In passthrough mode SampleData gets this same array. The next BeginReceive is only issued
    ''' after the handler returns, so the contents hold just for the duration of the handler.
    ''' </summary>
    Private receivebuffer(BUFFERSIZE - 1) As Byte

    ''' <summary>
    ''' rawdata is rawheadersize bytes left as zeros, followed by rawdatasize payload bytes;
    ''' rawoffset counts the payload bytes filled so far.
    ''' </summary>
    Private rawdatasize, rawheadersize, rawtotalsize As Integer
    Private rawsetflag As Boolean
    Private rawdata() As Byte
    Private rawoffset As Integer
    ''' <summary>
    ''' Starts signaled; it serializes Setup against the receive callback reading the size settings.
    ''' </summary>
    Private sizehandle As New AutoResetEvent(True)

    ''' <summary>
    ''' Set once the receive loop has stopped for good or never started, so Close can wait for the
    ''' last callback.
    ''' </summary>
    Private closehandle As New ManualResetEvent(False)
    ''' <summary>
    ''' Zero until closecore first runs; CompareExchange turns it to 1 so the teardown happens once.
    ''' </summary>
    Private closecounter As Integer

    Private keepalivetimer As Timer

    Public Sub New(ByVal context As Integer, ByVal socket As Socket, ByVal id As Int64, ByVal disconnectedmethod As DisconnectedMethodInvoker)
        MyBase.New()
        connectedproperty = 1
        maincontext = context
        sendsocket = socket

        connectionid = id
        disconnectedinvoker = disconnectedmethod

        keepalivetimer = New Timer(AddressOf keepalivecallback, Nothing, KEEPALIVE, KEEPALIVE)

        Try
            sendsocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, sendsocket)
        Catch ex As Exception
            ' No callback will follow a failed BeginReceive, so closehandle is set here or Close
            ' would block forever.
            closecore()
            closehandle.Set()
        End Try
    End Sub

    ''' <summary>
    ''' Example: Setup(1000, 16) gives rawtotalsize 1016, payload copied to indexes 16 to 1015, and
    ''' SampleData reporting 1016. Setup(0, 0) selects passthrough mode.
    ''' </summary>
    Public Sub Setup(ByVal datasize As Integer, ByVal headersize As Integer)
        sizehandle.WaitOne()
        rawdatasize = datasize
        rawheadersize = headersize
        rawtotalsize = rawdatasize + rawheadersize
        rawsetflag = True

        ReDim rawdata(rawtotalsize - 1)
        sizehandle.Set()
    End Sub

    ''' <summary>
    ''' Closing the socket makes the pending EndReceive fail or return 0, and that callback sets
    ''' closehandle. Calling Close from a SampleData handler would wait forever, because closehandle
    ''' is only set after the handler returns.
    ''' </summary>
    Public Overrides Sub Close()
        closecore()
        closehandle.WaitOne()
    End Sub

    Public Overrides Function SendSample(sample As solrenoron.cSample) As Integer
        Throw New NotImplementedException
    End Function

    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim s As Socket = ar.AsyncState
        Dim bytestotal As Integer
        Try
            bytestotal = s.EndReceive(ar)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Exit Sub
        End Try

        ' EndReceive returns 0 once the peer has shut down its side.
        If bytestotal = 0 Then 'this means, the other side disconnected
            closecore()
            closehandle.Set()
            Exit Sub
        End If

        sizehandle.WaitOne()
        Dim tempsetflag = rawsetflag
        sizehandle.Set()

        If tempsetflag = True Then
            If rawtotalsize > 0 Then
                handlereceivebuffer(bytestotal)
            Else
                RaiseEvent SampleData(maincontext, receivebuffer, bytestotal)
            End If
        End If

        ' Only one receive is outstanding at a time, and it is re-armed only after the data has
        ' been handed on.
        Try
            sendsocket.BeginReceive(receivebuffer, 0, BUFFERSIZE, SocketFlags.None, AddressOf receivecallback, sendsocket)
        Catch ex As Exception
            closecore()
            closehandle.Set()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Example: rawdatasize 1000, rawoffset 900, bytestotal 300. The first pass copies 100 bytes,
    ''' completes and raises a record. The second pass copies the other 200 bytes into a new record,
    ''' leaving rawoffset at 200.
    ''' </summary>
    Private Sub handlereceivebuffer(ByVal bytestotal As Integer)
        Dim bytesleft, bytessofar As Integer

        Do
            bytesleft = rawdatasize - rawoffset

            If bytesleft > bytestotal - bytessofar Then
                bytesleft = bytestotal - bytessofar
            End If
            Buffer.BlockCopy(receivebuffer, bytessofar, rawdata, rawheadersize + rawoffset, bytesleft)
            rawoffset += bytesleft
            bytessofar += bytesleft

            If rawoffset = rawdatasize Then
                RaiseEvent SampleData(maincontext, rawdata, rawtotalsize)

                ' A fresh array is allocated rather than the old one reused, so a handler may keep
                ' the record it was given.
                ReDim rawdata(rawtotalsize - 1)
                rawoffset = 0
            End If
        Loop Until bytessofar = bytestotal
    End Sub

    Private Sub closecore()
        If Interlocked.CompareExchange(closecounter, 1, 0) = 1 Then
            Exit Sub
        End If

        keepalivetimer.Change(Timeout.Infinite, Timeout.Infinite)
        keepalivetimer.Dispose()

        Try
            ' Shutdown throws if the connection is already gone; that is ignored so the socket is
            ' still closed and the invoker still called.
            sendsocket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try
        sendsocket.Close()

        connectedproperty = 0
        If disconnectedinvoker IsNot Nothing Then
            disconnectedinvoker.Invoke(Me, connectionid)
        End If
    End Sub

    ''' <summary>
    ''' Every 30 seconds while connected, sends one zero byte to the peer. Send errors are
    ''' swallowed, and a keepalive failure never closes the connection itself.
    ''' </summary>
    Private Sub keepalivecallback(ByVal state As Object)
        Dim temppacket(0) As Byte

        If connectedproperty = 1 Then
            If sendsocket IsNot Nothing Then
                Try
                    sendsocket.BeginSend(temppacket, 0, 1, SocketFlags.None, AddressOf keepalivesendcallback, sendsocket)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub keepalivesendcallback(ByVal ar As IAsyncResult)
        Dim s As Socket = ar.AsyncState
        Dim bytestotal As Integer
        Try
            bytestotal = s.EndSend(ar)
        Catch ex As Exception
        End Try
    End Sub

End Class
