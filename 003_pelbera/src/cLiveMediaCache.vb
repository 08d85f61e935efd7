' Holds incoming live samples and releases them through RenderSample on a dedicated thread once
' each one's timestamp plus a fixed delay is reached on the shared timer. InsertSample queues
' samples under internalhandle. It drops samples until a keyframe arrives and returns to waiting
' for a keyframe when the queue is full. The render thread maps sample timestamps onto the timer
' clock with an offset taken from the newest inserted sample. That offset is recomputed whenever
' resetflag is set: at start and every two minutes by resettimer.
Imports System.Threading
Imports solrenoron.cCommon

Public Class cLiveMediaCache

    Private Const WAITRESOLUTION As Integer = 4
    Private Const RESETINTERVAL As Integer = 120000
    Private Const MAXSAMPLES As Integer = 60
    Private mediadelay As Long
    Private globaltimer As dalbemex.cTimer
    Private resettimer As Timer
    Private resetflag As Boolean

    Private samplequeue As New Queue(Of solrenoron.cSample)
    Private sampletime As Long
    Private samplempegstatus As Integer
    Private actualtime As Long
    Private starttime As Long
    Private timedifference As Long

    Private internalhandle As New AutoResetEvent(True)

    Private renderthread As Thread
    Private renderstop As Boolean

    Public Event RenderSample(ByVal sample As solrenoron.cSample)

    Public Sub New(ByVal delay As Integer, ByVal timer As dalbemex.cTimer)
        ' delay plus 40, scaled by 10000 into the units of rendertime; for example, delay 60 gives
        ' 1,000,000.
        mediadelay = (10000 * (delay + 40))
        globaltimer = timer
        renderthread = New Thread(AddressOf renderthreadwork)
        renderthread.Start()
        ' First resync after 120000 ms, then again every 120000 ms.
        resettimer = New Timer(AddressOf resettimercallback, Nothing, RESETINTERVAL, RESETINTERVAL)

    End Sub

    Public Sub Close()
        internalhandle.WaitOne()
        renderstop = True
        internalhandle.Set()
        renderthread.Join()
        resettimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        resettimer.Dispose()
    End Sub

    Public Sub InsertSample(ByVal sample As solrenoron.cSample)
        ' Evaluated before taking the lock to keep the locked section short.
        Dim keyframe As Boolean = IsKeyFrame(sample.mediasubtype)

        internalhandle.WaitOne()
        If renderstop Then
            internalhandle.Set()
            Exit Sub
        End If
        'check for mpegstatus
        If samplempegstatus = 0 And keyframe = False Then
            internalhandle.Set()
            Exit Sub
        End If
        'we dont want a queue with a lot of samples
        If samplequeue.Count >= MAXSAMPLES Then
            samplempegstatus = 0
            internalhandle.Set()
            Exit Sub
        End If

        samplempegstatus = 1
        samplequeue.Enqueue(sample)
        ' Newest inserted timestamp, used as the anchor at the next resync.
        sampletime = sample.relativetimestamp
        internalhandle.Set()
    End Sub

    Private Sub resettimes(ByVal sampletime As Long)
        starttime = globaltimer.GetRelativeTimeStamp
        actualtime = starttime
        ' The newest sample's timestamp is aligned with now. Example: now 5,000,000 and sampletime
        ' 2,000,000 give 3,000,000. A queued sample at 1,900,000 is then due at 4,900,000 plus
        ' mediadelay, earlier than the newest one.
        timedifference = actualtime - sampletime
    End Sub

    Private Sub renderthreadwork()
        Dim elapsedtime As Long
        Dim rendertime As Long
        Dim sample As solrenoron.cSample

        resetflag = True

        While 1
            internalhandle.WaitOne()
            If renderstop Then
                internalhandle.Set()
                Exit While
            End If
            sample = Nothing
            If samplequeue.Count > 0 Then
                'reset the times if necessary
                If resetflag Then
                    resettimes(sampletime)
                    resetflag = False
                End If

                elapsedtime = globaltimer.GetRelativeTimeStamp - starttime
                actualtime = starttime + elapsedtime
                ' Only the head is checked, so samples render strictly in queue order, one per
                ' loop pass.
                rendertime = samplequeue.Peek.relativetimestamp + timedifference + mediadelay

                'check if its time to render
                If actualtime >= rendertime Then
                    sample = samplequeue.Dequeue
                End If
            End If
            ' The lock is released before the event is raised, so InsertSample can continue while
            ' a handler runs.
            internalhandle.Set()

            If Not sample Is Nothing Then
                RaiseEvent RenderSample(sample)
            Else
                ' The thread sleeps only when nothing was rendered, so a backlog of due samples
                ' drains without pauses.
                globaltimer.WaitExact(WAITRESOLUTION)
            End If
        End While
    End Sub

    Private Sub resettimercallback(ByVal state As Object)
        resetflag = True
    End Sub


End Class
