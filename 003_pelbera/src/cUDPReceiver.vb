Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports solrenoron
Imports solrenoron.cCommon
Imports dalbemex

''' <summary>
''' Joins a multicast group and reassembles samples that cUDPSender split into packets. Each
''' complete sample goes out through firesample once its sender timestamp, mapped onto receiver time
''' plus 10 ms, has passed.
''' </summary>
Friend Class cUDPReceiver
    Inherits cMediaReceiver

    ''' <summary>
    ''' Header layout: byte 0 is this marker, bytes 1-6 the sample id, 7-8 the packet size including
    ''' header, 9-10 the packet index, 11-12 the packet count, and 13-15 fixed check bytes.
    ''' DATACHUNK is PACKETSIZE minus HEADERSIZE.
    ''' </summary>
    Private Const PACKETMARKER As Byte = 204
    Private Const PACKETSIZE = 8192
    Private Const HEADERSIZE = 16
    Private Const DATACHUNK = 8176

    Private Const MAXSAMPLES = 16 'max number of samples that can be processed at once

    Private Const DELAY100NS As Int64 = 100000 '10 milliseconds in 100 nanoseconds units
    Private Const DELAYMS As Int64 = 10
    ''' <summary>
    ''' The millisecond counter read from maintimer wraps at this value; referenceoverflow counts
    ''' the wraps.
    ''' </summary>
    Private Const MAXDWORD As Int64 = &HFFFFFFFFL

    Private Const REFERENCEINTERVAL = 300000 'reference timer interval (milliseconds)

    Private receivesocket As Socket

    Private multicastopt As MulticastOption
    Private packet(PACKETSIZE - 1) As Byte

    ''' <summary>
    ''' Null slots sort before filled ones, so filled entries sit in the top samplecount slots in
    ''' ascending id order. Slot 0 is free only while the store has room.
    ''' </summary>
    Private samplestore(MAXSAMPLES - 1) As cPacketSample
    Private samplecount As Int16
    ''' <summary>
    ''' Id of the last published sample; packets of older samples are dropped.
    ''' </summary>
    Private sampleactualid As Int64

    Private maintimer As cTimer

    Private publishtimer As Timer
    Private referencetimer As Timer

    ''' <summary>
    ''' referencedifference maps sender timestamps onto receiver time, both in 100 ns units. A
    ''' referencesendertimestamp of 0 means the mapping is retaken from the next complete sample.
    ''' </summary>
    Private referencesendertimestamp, referencereceivertimestamp, referencedifference As Int64
    Private referencereceiverlasttimestamp, referenceoverflow As Int64

    ''' <summary>
    ''' Starts signaled so Close does not block when Connect never got as far as starting a receive.
    ''' </summary>
    Private closehandle As New ManualResetEvent(True)
    Private samplestorehandle As New AutoResetEvent(True)
    ''' <summary>
    ''' Guards publishtimer so no callback touches it after Close has disposed it and set it to
    ''' Nothing.
    ''' </summary>
    Private timerhandle As New AutoResetEvent(True)

    ''' <summary>
    ''' Reused search key for BinarySearch, only touched while samplestorehandle is held.
    ''' </summary>
    Private comparesample As New cPacketSample(0)
    Private expectedvideotype As VideoTypeEnum
    Private expectedsampleid As Int64

    Private tempremotepoint As EndPoint

    Public Sub New(ByVal localpoint As IPEndPoint, ByVal remotepoint As IPEndPoint, ByVal timer As cTimer)
        MyBase.New()

        localendpoint = localpoint
        remoteendpoint = remotepoint

        tempremotepoint = New IPEndPoint(IPAddress.Any, 0)

        maintimer = timer

        ' Every 5 minutes the reference mapping is dropped and retaken from the next complete
        ' sample.
        referencetimer = New Timer(AddressOf referencetimerelapsed, Nothing, REFERENCEINTERVAL, REFERENCEINTERVAL)
        ' Created disarmed; resetpublishtimer arms it as a one-shot after each packet.
        publishtimer = New Timer(AddressOf publishtimercallback, Nothing, Timeout.Infinite, Timeout.Infinite)
    End Sub

    Public Overrides Sub Connect(ByVal connectiongroup As Integer)
        connectedproperty = 1
        sampleactualid = 0

        receivesocket = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)

        Try
            receivesocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReceiveBuffer, 512000)
            ' ReuseAddress lets several receivers bind the same local port. Any failure closes the
            ' socket and returns without firing a connection.
            receivesocket.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, 1)
            receivesocket.Bind(localendpoint)

        Catch ex As Exception
            receivesocket.Close()
            Exit Sub
        End Try

        multicastopt = New MulticastOption(remoteendpoint.Address, localendpoint.Address)

        Try
            receivesocket.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.AddMembership, multicastopt)
        Catch ex As Exception
            receivesocket.Close()
            Exit Sub
        End Try

        ' Reset only once a receive is about to be issued, since from here on only the receive
        ' callback sets it again.
        closehandle.Reset()
        Try
            receivesocket.BeginReceiveFrom(packet, 0, PACKETSIZE, SocketFlags.None, tempremotepoint, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            receivesocket.Close()
            closehandle.Set()
            Exit Sub
        End Try

        fireconnection(0)
    End Sub

    Public Overrides Sub Close()
        Try
            receivesocket.SetSocketOption(SocketOptionLevel.IP, SocketOptionName.DropMembership, multicastopt)
        Catch ex As Exception
        End Try

        receivesocket.Close()
        connectedproperty = 0
        ' Closing the socket completes the pending receive with an error, and that callback sets
        ' closehandle; only then are the timers torn down.
        closehandle.WaitOne()

        referencetimer.Dispose()

        timerhandle.WaitOne()
        publishtimer.Change(Timeout.Infinite, Timeout.Infinite)
        publishtimer.Dispose()
        publishtimer = Nothing
        timerhandle.Set()
    End Sub

    Private Sub receivecallback(ByVal ar As IAsyncResult)
        Dim s As Socket = ar.AsyncState
        Dim bytestotal As Int32
        Try
            bytestotal = s.EndReceiveFrom(ar, tempremotepoint)
        Catch ex As Exception
            closehandle.Set()
            Exit Sub
        End Try

        ' Datagrams with no payload beyond the header are skipped, but the receive is still
        ' re-armed.
        If bytestotal <= HEADERSIZE Or bytestotal > PACKETSIZE Then
            Try
                receivesocket.BeginReceiveFrom(packet, 0, PACKETSIZE, SocketFlags.None, tempremotepoint, AddressOf receivecallback, receivesocket)
            Catch ex As Exception
                closehandle.Set()
            End Try
            Exit Sub
        End If

        handlepacket()
        ' Each accepted datagram restarts a 30 ms one-shot, so due samples still get published
        ' when packets stop arriving.
        resetpublishtimer()

        Try
            receivesocket.BeginReceiveFrom(packet, 0, PACKETSIZE, SocketFlags.None, tempremotepoint, AddressOf receivecallback, receivesocket)
        Catch ex As Exception
            closehandle.Set()
            Exit Sub
        End Try
    End Sub

    Private Sub handlepacket()
        Dim bytes(7) As Byte

        ' Due samples are flushed first, which also refreshes referencereceiverlasttimestamp used
        ' further down.
        publishsamples()

        If packet(0) <> PACKETMARKER Then
            Exit Sub
        End If

        If packet(13) <> 204 Then
            Exit Sub
        End If
        If packet(14) <> 205 Then
            Exit Sub
        End If
        If packet(15) <> 206 Then
            Exit Sub
        End If

        ' The 6 id bytes go into a zeroed 8-byte array, giving a 48-bit id in the byte order
        ' BitConverter used on the sending side.
        Buffer.BlockCopy(packet, 1, bytes, 0, 6)
        Dim sampleid As Int64 = BitConverter.ToInt64(bytes, 0)

        Dim datasize As Int16 = BitConverter.ToInt16(packet, 7)
        Dim packetid As Int16 = BitConverter.ToInt16(packet, 9)
        Dim totalpackets As Int16 = BitConverter.ToInt16(packet, 11)

        If datasize <= HEADERSIZE Or packetid < 0 Or totalpackets <= 0 Then
            Exit Sub
        End If
        If datasize > PACKETSIZE Then
            Exit Sub
        End If
        If sampleid < sampleactualid Then
            Exit Sub
        End If

        samplestorehandle.WaitOne()

        comparesample.id = sampleid
        Dim index As Int32 = Array.BinarySearch(samplestore, comparesample)

        ' A new id can only enter through slot 0; if that slot is taken, all 16 slots are in use
        ' and the packet is dropped. Storage is sized for whole chunks, so 3 packets reserve 24528
        ' bytes.
        If index < 0 Then
            index = 0

            If samplestore(index) IsNot Nothing Then
                samplestorehandle.Set()
                Exit Sub
            End If

            samplestore(index) = New cPacketSample(sampleid)
            samplestore(index).packetstotal = totalpackets
            ReDim samplestore(index).data(totalpackets * DATACHUNK - 1)
            ReDim samplestore(index).packetflags(totalpackets - 1)

            Array.Sort(samplestore)
            index = Array.BinarySearch(samplestore, comparesample)

            samplecount += 1
        End If

        ' Rejects indexes beyond the packet count recorded from the first packet seen for that
        ' sample.
        If packetid >= samplestore(index).packetstotal Then
            samplestorehandle.Set()
            Exit Sub
        End If

        ' packetflags keeps duplicates from being counted twice. Packet n lands at n * 8176
        ' (packet 2 at 16352), so packets may arrive in any order.
        If samplestore(index).packetflags(packetid) = 0 Then
            samplestore(index).packetsreceived += 1
            samplestore(index).datasize += (datasize - HEADERSIZE)

            Buffer.BlockCopy(packet, HEADERSIZE, samplestore(index).data, packetid * DATACHUNK, datasize - HEADERSIZE)
            samplestore(index).packetflags(packetid) = 255
        Else
            samplestorehandle.Set()
            Exit Sub
        End If

        ' With all packets in, a timestamp is read from offset 18 of the reassembled data, and the
        ' media type and video subtype from bytes 3 and 2.
        If samplestore(index).packetsreceived = samplestore(index).packetstotal Then
            samplestore(index).relativetimestamp = BitConverter.ToInt64(samplestore(index).data, 18)
            samplestore(index).mediatype = samplestore(index).data(3)
            samplestore(index).videosubtype = samplestore(index).data(2)

            ' Example: sender timestamp 5,000,000 and receiver time 90,000,000 give a difference
            ' of 85,000,000. A later sample stamped 5,200,000 then becomes due at 90,300,000, once
            ' the 100,000 delay is added.
            If referencesendertimestamp = 0 Then
                referencesendertimestamp = samplestore(index).relativetimestamp
                referencereceivertimestamp = referencereceiverlasttimestamp
                referencedifference = referencereceivertimestamp - referencesendertimestamp
            End If

            samplestore(index).publishtimestamp = samplestore(index).relativetimestamp + referencedifference + DELAY100NS
        End If

        samplestorehandle.Set()
    End Sub

    Private Sub resetpublishtimer()
        timerhandle.WaitOne()
        If publishtimer Is Nothing Then
            timerhandle.Set()
            Exit Sub
        End If

        publishtimer.Change(30L, Timeout.Infinite)
        timerhandle.Set()
    End Sub

    Private Sub publishsamples()
        samplestorehandle.WaitOne()

        Dim updated As Boolean
        Dim sample As cSample

        ' Receiver time in 100 ns units: counter milliseconds plus wraps times MAXDWORD, times
        ' 10000. If the counter wrapped since the last call, the result falls below the previous
        ' value, so one more wrap is counted and added.
        Dim receiverrealtimestamp As Int64 = referenceoverflow * MAXDWORD + Convert.ToInt64(maintimer.GetTimeGetTime)
        receiverrealtimestamp *= 10000
        If receiverrealtimestamp < referencereceiverlasttimestamp Then
            referenceoverflow += 1
            receiverrealtimestamp += MAXDWORD * 10000
        End If
        referencereceiverlasttimestamp = receiverrealtimestamp

        Dim pendingcount As Integer
        ' Walks the filled slots oldest first, skipping incomplete samples as pending. It stops at
        ' the first complete sample not yet due, so samples are published in id order.
        For i = MAXSAMPLES - samplecount To MAXSAMPLES - 1
            If samplestore(i).publishtimestamp > 0 Then
                If samplestore(i).publishtimestamp > receiverrealtimestamp Then
                    Exit For
                End If

                ' Audio is published whenever due, and a video key frame is published and sets the
                ' expected id and type. Other video frames are published only if they carry the
                ' expected id and the same type; otherwise expectedvideotype is cleared.
                If samplestore(i).mediatype = MediaTypeEnum.Audio Then
                    expectedsampleid = samplestore(i).id + 1

                    updated = True
                ElseIf samplestore(i).mediatype = MediaTypeEnum.Video Then
                    If IsKeyFrame(samplestore(i).videosubtype) Then
                        expectedsampleid = samplestore(i).id + 1
                        expectedvideotype = GetVideoType(samplestore(i).videosubtype)

                        updated = True
                    Else
                        If samplestore(i).id = expectedsampleid And GetVideoType(samplestore(i).videosubtype) = expectedvideotype Then
                            expectedsampleid = samplestore(i).id + 1

                            updated = True
                        Else
                            expectedvideotype = 0

                            updated = False
                        End If
                    End If
                Else
                    updated = False
                End If

                If updated Then
                    sampleactualid = samplestore(i).id
                    ' Fires only when the reassembled byte count equals the size in the sample's
                    ' own header, since data is padded to whole chunks.
                    sample = cSample.FromHeader(samplestore(i).data, False, 0)

                    If sample IsNot Nothing Then
                        If samplestore(i).datasize = sample.specialdatasize Then
                            sample.samplebuffer = samplestore(i).data
                            firesample(sample)
                        End If
                    End If
                End If

                ' The handled sample and every older entry below it, incomplete ones included, are
                ' discarded.
                samplestore(i) = Nothing
                samplecount -= 1
                For j = i - 1 To 0 Step -1
                    If samplestore(j) Is Nothing Then Exit For
                    samplestore(j) = Nothing
                    samplecount -= 1
                Next

                updated = True
            Else
                pendingcount += 1
            End If
        Next

        ' When all 16 slots hold incomplete samples, no new id could ever enter, so the store is
        ' emptied.
        If pendingcount = MAXSAMPLES Then
            For i = 0 To MAXSAMPLES - 1
                samplestore(i) = Nothing
            Next
            samplecount = 0
        End If

        ' Re-sorting moves the freed slots back to the front.
        If updated Then Array.Sort(samplestore)

        samplestorehandle.Set()
    End Sub

    Private Sub referencetimerelapsed(ByVal sender As Object)
        samplestorehandle.WaitOne()
        referencesendertimestamp = 0
        samplestorehandle.Set()
    End Sub

    Private Sub publishtimercallback(ByVal state As Object)
        timerhandle.WaitOne()
        If publishtimer Is Nothing Then
        Else
            publishsamples()
        End If
        timerhandle.Set()
    End Sub

    ''' <summary>
    ''' Orders by id, and Nothing compares lower, which keeps empty slots at the front after
    ''' Array.Sort.
    ''' </summary>
    Private Class cPacketSample
        Implements IComparable(Of cPacketSample)

        Public id As Int64

        Public packetstotal As Int16
        Public packetsreceived As Int16

        Public data() As Byte
        Public datasize As Int32

        Public packetflags() As Byte

        Public relativetimestamp As Int64
        Public publishtimestamp As Int64

        Public mediatype As Int32
        Public videosubtype As VideoSubTypeEnum

        Public sub New(ByVal id As Int64)
            me.id = id
        End sub


        Private Function CompareTo(ByVal other As cPacketSample) As Integer Implements IComparable(Of cPacketSample).CompareTo
            If other Is Nothing Then
                Return 1
            End If

            If id < other.id Then
                Return -1
            ElseIf id = other.id Then
                Return 0
            ElseIf id > other.id Then
                Return 1
            End If
        End Function
    End Class

End Class
