Imports System.Net.Sockets
Imports System.Threading
Imports solrenoron
Imports solrenoron.cCommon


''' <summary>
''' Splits each sample into packets laid end to end at 8192-byte strides in one array, and queues
''' it. A media timer callback then drains the queue over the socket, one packet per BeginSend.
''' </summary>
Friend Class cUDPSender
    Inherits cMediaSender

    Private sendsocket As Socket

    Private Const PACKETMARKER As Byte = 204
    Private Const PACKETSIZE = 8192
    Private Const HEADERSIZE = 16
    Private Const DATACHUNK = 8176
    ''' <summary>
    ''' 32767 full chunks, so the packet count fits the Int16 header fields.
    ''' </summary>
    Private Const MAXSAMPLESIZE = 267902992 '8176 * 32767

    Private sampleid As Int64
    Private samplequeue As New Queue(Of Byte())
    Private queuehandle As New AutoResetEvent(True)
    Private shutdowninprogress As Boolean

    ''' <summary>
    ''' 1 while a send chain started by mediainvoker is in flight, and every chain ends with
    ''' Interlocked.Decrement. Timer ticks that overlap a chain do nothing.
    ''' </summary>
    Private medialock As Integer

    ''' <summary>
    ''' sendbuffersize is 0 when no sample is in progress; otherwise sendbufferoffset marks the next
    ''' packet to send.
    ''' </summary>
    Private sendbuffer() As Byte
    Private sendbuffersize, sendbufferoffset, senddatasize, sendtotalsize As Integer

    Private mediatimer As cMediaTimer
    Private mediacontext As Int16

    Public Sub New(ByVal socket As Socket, ByVal timer As cMediaTimer)
        MyBase.New()
        connectedproperty = 1

        Try
            socket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.SendBuffer, 256000)
            socket.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.MulticastTimeToLive, 16)
        Catch ex As Exception
        End Try

        Dim now As DateTime = DateTime.UtcNow
        Dim yearstart As New DateTime(now.Year, 1, 1, 0, 0, 0, 0)
        ' Ids start at milliseconds since the start of the current UTC year (2 days in gives
        ' 172,800,000) and rise by one per sample.
        sampleid = CLng((now - yearstart).TotalMilliseconds)

        sendsocket = socket


        mediatimer = timer
        mediacontext = mediatimer.RegisterMediaInvoker2(Nothing, AddressOf mediainvoker, Nothing, True)
        shutdowninprogress = False
    End Sub

    Public Overrides Sub Close()
        connectedproperty = 0
        shutdowninprogress = True
        mediatimer.UnregisterMediaInvoker2(mediacontext)
        sendsocket.Close()
    End Sub

    Public Overrides Function SendSample(ByVal sample As solrenoron.cSample) As Integer
        ' Returns -1 without queueing when the sample is oversized or the queue is full. A return
        ' of 0 means queued, not yet sent.
        If sample.specialdatasize > MAXSAMPLESIZE Then
            Return -1
        End If

        queuehandle.WaitOne()
        If samplequeue.Count = maxsamples1 Then
            queuehandle.Set()
            Return -1
        End If

        samplequeue.Enqueue(preparedata(sample))

        queuehandle.Set()

        Return 0
    End Function

    Private Function preparedata(ByVal sample As solrenoron.cSample) As Byte()
        Dim totalsize = sample.samplebuffer.Length

        ' Example: a 20000-byte buffer gives 2 full packets and a 3648-byte last chunk, so 3
        ' packets. The array is 20048 bytes with packets at 0, 8192 and 16384, and the last header
        ' records 3664.
        Dim fullpackets As Int16 = Int(totalsize / DATACHUNK)
        Dim packetid As Int16
        Dim lastpacketsize As Int16 = totalsize - fullpackets * DATACHUNK
        Dim totalpackets As Int16 = fullpackets
        If lastpacketsize > 0 Then totalpackets += 1

        totalsize += totalpackets * HEADERSIZE
        Dim packets(totalsize - 1) As Byte

        Dim offset As Int32
        For i As Int32 = 0 To fullpackets - 1
            packetid = i
            offset = packetid * PACKETSIZE

            packets(offset) = PACKETMARKER

            Buffer.BlockCopy(BitConverter.GetBytes(sampleid), 0, packets, offset + 1, 6)
            ' Full packets record PACKETSIZE as their size, header included.
            Buffer.BlockCopy(BitConverter.GetBytes(PACKETSIZE), 0, packets, offset + 7, 2)
            Buffer.BlockCopy(BitConverter.GetBytes(packetid), 0, packets, offset + 9, 2)
            Buffer.BlockCopy(BitConverter.GetBytes(totalpackets), 0, packets, offset + 11, 2)

            packets(offset + 13) = 204
            packets(offset + 14) = 205
            packets(offset + 15) = 206

            Buffer.BlockCopy(sample.samplebuffer, i * DATACHUNK, packets, offset + HEADERSIZE, DATACHUNK)
        Next

        If lastpacketsize > 0 Then
            ' After the loop packetid is fullpackets - 1, so it is advanced; with no full packets
            ' it stays 0.
            If fullpackets > 0 Then packetid += 1
            offset = packetid * PACKETSIZE

            packets(offset) = PACKETMARKER

            Buffer.BlockCopy(BitConverter.GetBytes(sampleid), 0, packets, offset + 1, 6)
            Buffer.BlockCopy(BitConverter.GetBytes(lastpacketsize + HEADERSIZE), 0, packets, offset + 7, 2)
            Buffer.BlockCopy(BitConverter.GetBytes(packetid), 0, packets, offset + 9, 2)
            Buffer.BlockCopy(BitConverter.GetBytes(totalpackets), 0, packets, offset + 11, 2)

            packets(offset + 13) = 204
            packets(offset + 14) = 205
            packets(offset + 15) = 206

            Buffer.BlockCopy(sample.samplebuffer, fullpackets * DATACHUNK, packets, offset + HEADERSIZE, lastpacketsize)
        End If

        sampleid += 1

        Return packets
    End Function

    Private Sub mediainvoker()
        If Interlocked.CompareExchange(medialock, 1, 0) = 1 Then Exit Sub

        If shutdowninprogress Then
            Interlocked.Decrement(medialock)
            Exit Sub
        End If

        ' sendtotalsize counts only the bytes sent during this tick.
        sendtotalsize = 0
  
        queuehandle.WaitOne()
        Dim qcount = samplequeue.Count
        queuehandle.Set()

        ' Releases the lock when there is nothing to send; otherwise it stays held until
        ' sendcallback ends the chain.
        If qcount <= 0 AndAlso sendbuffersize = 0 Then
            Interlocked.Decrement(medialock)
            Exit Sub
        End If

        beginsendsample()
    End Sub

    Private Sub beginsendsample()
        If sendbuffersize = 0 Then
            queuehandle.WaitOne()
            sendbuffer = samplequeue.Dequeue()
            sendbuffersize = sendbuffer.Length
            sendbufferoffset = 0
            queuehandle.Set()
        End If

        senddatasize = sendbuffersize - sendbufferoffset
        ' Because of the 8192-byte strides, capping at PACKETSIZE sends exactly one packet, or the
        ' shorter last one.
        If senddatasize > PACKETSIZE Then senddatasize = PACKETSIZE

        Try
            sendsocket.BeginSend(sendbuffer, sendbufferoffset, senddatasize, SocketFlags.None, AddressOf sendcallback, sendsocket)
        Catch ex As Exception
            Interlocked.Decrement(medialock)
            Exit Sub
        End Try
    End Sub

    Private Sub sendcallback(ByVal ar As IAsyncResult)
        Dim s As Socket = ar.AsyncState
        Dim bytestotal As Integer
        Try
            bytestotal = s.EndSend(ar)
        Catch ex As Exception
            Interlocked.Decrement(medialock)
            Exit Sub
        End Try

        ' On a short send the offset is not advanced, so the next tick resends from the same
        ' packet.
        If bytestotal <> senddatasize Then
            Interlocked.Decrement(medialock)
            Exit Sub
        End If

        sendbufferoffset += bytestotal
        sendtotalsize += bytestotal

        ' An unfinished sample continues with one packet per tick.
        If sendbufferoffset = sendbuffersize Then 'packet is completed
            sendbuffersize = 0

            queuehandle.WaitOne()
            Dim qcount = samplequeue.Count

            Dim nextsamplesize As Int32
            If qcount > 0 Then
                nextsamplesize = samplequeue.Peek.Length  'get size of the next item, maybe we are able to concatenate with more data
            End If
            queuehandle.Set()

            ' Once a sample finishes, the next queued one starts at once while this tick's bytes
            ' plus its first packet stay under 8192. Example: 1016 + 2016 qualifies.
            If sendtotalsize < PACKETSIZE AndAlso qcount > 0 AndAlso sendtotalsize + Math.Min(nextsamplesize, PACKETSIZE) < PACKETSIZE Then
                beginsendsample()
                Exit Sub
            End If
        End If

        Interlocked.Decrement(medialock)
    End Sub
End Class
