' Releases replayed media samples through the RenderSample event at a pace set by a play direction
' and a speed ratio, and holds back the thread that inserts them. InsertSample queues each sample
' under the internalhandle lock and then blocks on bufferhandle. A dedicated render thread takes
' the same lock every WAITRESOLUTION interval and releases a sample once a scaled clock reaches
' its mapped time. It also sets or resets bufferhandle to free or hold the sender. SetDirection
' and SetSpeed only change shared flags under that lock, and the render thread reacts by
' resynchronising its clock. Live play (direction 0) bypasses the clock, and Close stops both the
' thread and the periodic reset timer.
Imports belnotec
Imports dalbemex
Imports System.Threading

Public Class cReplayMediaCache
    Public Event RenderSample(ByVal sample As cSample)

    Private Const WAITRESOLUTION As Integer = 4
    ''' <summary>
    ''' Four minutes in milliseconds (240,000). At each interval the timer sets resetflag, so the
    ''' render thread resynchronises its clock on the next queued sample and scaled-clock drift
    ''' stays bounded.
    ''' </summary>
    Private Const RESETINTERVAL As Integer = 4 * 60000
    ''' <summary>
    ''' Used both as the hold before a freshly synchronised sample is released and as the half-width
    ''' of the window outside which the render thread resynchronises.
    ''' </summary>
    Private mediadelay As Long
    Private holdspan As Long

    Private globaltimer As cTimer
    Private resettimer As Threading.Timer
    Private resetflag As Boolean
    ''' <summary>
    ''' 1 plays forward, -1 backward and 0 is live; playlastdirection keeps the last nonzero
    ''' direction so SetDirection can tell a reversal from a return to the same direction.
    ''' </summary>
    Private playdirection As Integer = 0
    Private playlastdirection As Integer = 0
    Private playspeednumerator As Integer = 1
    Private playspeeddenominator As Integer = 1
    ''' <summary>
    ''' playchange is set by direction or speed changes and cleared by the render thread after it
    ''' restarts the clock.
    ''' </summary>
    Private playpaused, playchange As Boolean
    Private samplequeue As New Queue(Of cSample)
    ''' <summary>
    ''' Timestamp of the most recently inserted sample: the anchor for a resync and the far end of
    ''' the span compared with holdspan.
    ''' </summary>
    Private sampletime As Long
    ''' <summary>
    ''' After a reset, InsertSample discards samples until cCommon.IsKeyFrame accepts one.
    ''' </summary>
    Private samplewaiting As Boolean
    ''' <summary>
    ''' actualtime is the scaled playback clock, starttime its origin on the global timer, and
    ''' timedifference maps sample timestamps onto that clock.
    ''' </summary>
    Private actualtime As Long
    Private starttime As Long
    Private timedifference As Long
    ''' <summary>
    ''' Created signalled and used as a lock: WaitOne enters, Set leaves, and every path that enters
    ''' must Set it exactly once.
    ''' </summary>
    Private internalhandle As New AutoResetEvent(True)
    ''' <summary>
    ''' Auto-reset, so each Set by the render thread lets one blocked InsertSample return; Reset
    ''' holds the sender.
    ''' </summary>
    Private bufferhandle As New AutoResetEvent(True)
    Private renderthread As Thread
    Private renderstop As Boolean

    Public Sub New(ByVal delay As Integer, ByVal timer As cTimer)
        ' TicksPerMillisecond is 10,000, so a delay of 200 gives 2,000,000 ticks.
        mediadelay = TimeSpan.TicksPerMillisecond * delay
        ' holdspan is only compared with the timestamp span of the queue to decide when to hold
        ' the sender. For a delay of 200 it is 3,200,000.
        holdspan = 16000L * delay
        globaltimer = timer
        ' The render thread runs from construction on, until Close.
        renderthread = New Thread(AddressOf renderthreadwork)
        renderthread.Start()
        resettimer = New Threading.Timer(AddressOf resettimercallback, Nothing, RESETINTERVAL, RESETINTERVAL)
        Return
    End Sub

    ''' <summary>
    ''' renderstop is set under the lock so neither the render loop nor later inserts go on. Joining
    ''' before the final bufferhandle.Set keeps the render thread from resetting it again, and that
    ''' Set frees a sender still blocked in InsertSample.
    ''' </summary>
    Public Sub Close()
        internalhandle.WaitOne()
        renderstop = True
        internalhandle.Set()
        renderthread.Join()
        bufferhandle.Set()
        resettimer.Change(Timeout.Infinite, Timeout.Infinite)
        resettimer.Dispose()
        Return
    End Sub

    ''' <summary>
    ''' A reversal between forward and backward, or a switch to unpaused live play, empties the
    ''' queue and makes inserts wait for a key frame; pausing keeps the queue. Example: 1 then -1
    ''' resets, while 1, then 0 paused, then 1 again does not.
    ''' </summary>
    Public Sub SetDirection(ByVal direction As Integer, ByVal pause As Boolean)
        internalhandle.WaitOne()

        If direction <> playdirection Or playpaused <> pause Then
            'hack: solves a problem if the direction changes to the other direction and to same direction again very fast
            'at this other direction -> until not both samples arrive -> stream jumps to old keyframe
            playchange = direction <> playdirection
            playdirection = direction
            playpaused = pause
            ' The first nonzero direction only initialises playlastdirection, so it is not taken
            ' as a reversal.
            If playdirection <> 0 And playlastdirection = 0 Then playlastdirection = playdirection
            If playdirection <> 0 And playdirection <> playlastdirection Or playdirection = 0 And Not pause Then resetsamples()
            If playdirection <> 0 Then playlastdirection = playdirection
        End If

        internalhandle.Set()
        Return
    End Sub

    ''' <summary>
    ''' playchange makes the render thread restart the clock from now. Otherwise the new ratio would
    ''' rescale all elapsed time: 10 s played at 1/1 would jump to 20 s at 2/1.
    ''' </summary>
    Public Sub SetSpeed(ByVal numerator As Integer, ByVal denominator As Integer)
        internalhandle.WaitOne()

        If numerator <> playspeednumerator Or denominator <> playspeeddenominator Then
            playspeednumerator = numerator
            playspeeddenominator = denominator
            playchange = True
        End If

        internalhandle.Set()
        Return
    End Sub

    ''' <summary>
    ''' Runs on the sender's thread. It returns at once when stopped or when skipping to a key
    ''' frame, and renders inline in live play with an empty queue. Otherwise it returns only when
    ''' the render thread lets bufferhandle through.
    ''' </summary>
    Public Sub InsertSample(ByVal sample As cSample)
        internalhandle.WaitOne()

        If renderstop Then
            internalhandle.Set()
            Return
        End If


        If samplewaiting Then
            If Not cCommon.IsKeyFrame(CType(sample.mediasubtype, VideoSubTypeEnum)) Then
                internalhandle.Set()
                Return
            End If

            samplewaiting = False
        End If

        If playdirection = 0 And samplequeue.Count = 0 Then
            ' The lock is released before raising the event, so a handler can call SetDirection or
            ' SetSpeed without blocking on the non-reentrant event.
            internalhandle.Set()

            RaiseEvent RenderSample(sample)
        Else
            samplequeue.Enqueue(sample)
            sampletime = sample.relativetimestamp

            'sender: allow other samples for a1 insertion: if the sample has the same time stamp
            internalhandle.Set()
            bufferhandle.WaitOne()
        End If

        Return
    End Sub

    ''' <summary>
    ''' Afterwards a sample with the given timestamp maps to actualsampletime = now ± mediadelay, so
    ''' it is released after mediadelay of clock time in either direction.
    ''' </summary>
    Private Sub resettimes(ByVal sampletime As Long)
        starttime = globaltimer.GetRelativeTimeStamp()
        actualtime = starttime
        timedifference = actualtime - sampletime

        Return
    End Sub

    ''' <summary>
    ''' Called only under the lock, from SetDirection.
    ''' </summary>
    Private Sub resetsamples()
        samplequeue.Clear()
        '######################## hack #############################
        sampletime = 0
        '######################## end hack ###########################
        samplewaiting = True

        Return
    End Sub

    Private Sub renderthreadwork()
        Dim samplenew As cSample
        Dim actualsampletime As Long
        Dim differ As Boolean

        While True
            internalhandle.WaitOne()

            If renderstop Then
                internalhandle.Set()
                Exit While
            End If

            samplenew = Nothing

            If samplequeue.Count > 0 Then
                ' After a change or a reset request the clock is anchored to the newest inserted
                ' timestamp; the checks below may then re-anchor it to the head sample.
                If playchange Or resetflag Then
                    resettimes(sampletime)
                    playchange = False
                    resetflag = False
                End If

                If Not playpaused Then
                    Select Case playdirection
                        Case 0
                            samplenew = samplequeue.Dequeue()
                        Case 1
                            ' Wall time since starttime is scaled by numerator/denominator; / is
                            ' floating division and CType rounds to a Long. At 1/2 speed,
                            ' 4,000,000 ticks of wall time advance the clock by 2,000,000.
                            actualtime = starttime + CType((globaltimer.GetRelativeTimeStamp() - starttime) * playspeednumerator / playspeeddenominator, Long)
                            actualsampletime = samplequeue.Peek.relativetimestamp + timedifference + mediadelay
                            differ = False
                            ' A head sample more than mediadelay away from the clock on either
                            ' side triggers a resync on that sample, so gaps or jumps in
                            ' timestamps neither stall nor flood output. Example: mediadelay
                            ' 2,000,000, clock 10,000,000, head mapped to 13,000,000 → resync.
                            If actualsampletime > actualtime + mediadelay Then
                                resettimes(samplequeue.Peek.relativetimestamp)
                                differ = True
                            End If
                            If actualsampletime < actualtime - mediadelay Then
                                resettimes(samplequeue.Peek.relativetimestamp)
                                differ = True
                            End If
                            If differ Then actualsampletime = samplequeue.Peek.relativetimestamp + timedifference + mediadelay

                            If actualtime >= actualsampletime Then
                                samplenew = samplequeue.Dequeue()
                            End If
                        Case -1
                            ' The backward clock runs down from starttime, and a sample is due
                            ' once the clock has fallen to its mapped time.
                            actualtime = starttime - CType((globaltimer.GetRelativeTimeStamp() - starttime) * playspeednumerator / playspeeddenominator, Long)
                            actualsampletime = samplequeue.Peek.relativetimestamp + timedifference - mediadelay
                            differ = False
                            If actualsampletime < actualtime - mediadelay Then
                                resettimes(samplequeue.Peek.relativetimestamp)
                                differ = True
                            End If
                            If actualsampletime > actualtime + mediadelay Then
                                resettimes(samplequeue.Peek.relativetimestamp)
                                differ = True
                            End If
                            If differ Then actualsampletime = samplequeue.Peek.relativetimestamp + timedifference - mediadelay

                            If actualtime <= actualsampletime Then
                                samplenew = samplequeue.Dequeue()
                            End If
                    End Select
                End If
            End If

            'Send Buffer Feedback to Sender
            If samplequeue.Count > 0 Then
                ' In live play the sender is held while more than one sample waits, so the queue
                ' drains to one.
                If playdirection = 0 Then
                    If samplequeue.Count > 1 Then 'sample waiting?
                        bufferhandle.Reset()
                    Else
                        bufferhandle.Set()
                    End If
                Else
                    ' Played back: the sender is held while the queue spans at least holdspan
                    ' of timestamps.
                    If Math.Abs(sampletime - samplequeue.Peek.relativetimestamp) >= holdspan Then '--> sample waiting
                        ' Example: delay 200 gives holdspan 3,200,000; newest 10,000,000 and head
                        ' 6,000,000 span 4,000,000, so the sender is held. Math.Abs makes this
                        ' work backward too.
                        bufferhandle.Reset()
                    Else
                        bufferhandle.Set()
                    End If
                End If
            Else
                bufferhandle.Set()
                ' An empty queue while playing back requests a resync, so the next inserted sample
                ' starts a fresh clock instead of being judged late.
                If playdirection <> 0 And Not resetflag Then resetflag = True
            End If

            internalhandle.Set()

            ' Raised outside the lock, like the inline render in InsertSample.
            If samplenew IsNot Nothing Then
                RaiseEvent RenderSample(samplenew)
            Else
                ' Nothing due: sleep one resolution step before polling again.
                globaltimer.WaitExact(WAITRESOLUTION)
            End If
        End While

        Return
    End Sub

    ''' <summary>
    ''' Runs on a timer thread and writes resetflag without the lock; the render thread clears it
    ''' under the lock.
    ''' </summary>
    Private Sub resettimercallback(state As Object)
        resetflag = True

        Return
    End Sub


End Class
