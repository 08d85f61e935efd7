Imports System.Collections.Concurrent
Imports System.Threading
Imports dalbemex
Imports pelbera
Imports solrenoron
Imports Xunit

Public Class CacheTests

    Private Const KEY As Integer = VideoSubTypeEnum.INTRAFRAMERAW
    ' An MPEG-4 frame that is no key frame.
    Private Const DELTA As Integer = VideoSubTypeEnum.MPEG4INTRAFRAME + 1

    ''' <summary>
    ''' What a cache rendered: the sample's relative time (ms) and when it came, in ms from start.
    ''' </summary>
    Private Class Rendered
        Public ReadOnly items As New BlockingCollection(Of Tuple(Of Long, Long))
        Public ReadOnly clock As Stopwatch = Stopwatch.StartNew()
        Public Sub Add(sample As cSample)
            items.Add(Tuple.Create(sample.relativetimestamp \ 10000, clock.ElapsedMilliseconds))
        End Sub
        Public Function Take(count As Integer) As List(Of Tuple(Of Long, Long))
            Dim result As New List(Of Tuple(Of Long, Long))
            Dim item As Tuple(Of Long, Long) = Nothing
            While result.Count < count AndAlso items.TryTake(item, 5000)
                result.Add(item)
            End While
            Return result
        End Function
    End Class

    <Fact>
    Public Sub LiveCacheRendersInOrderAfterTheDelayFromTheFirstKeyFrame()
        Dim timer As New cTimer(0)
        Dim cache As New cLiveMediaCache(160, timer)
        Dim rendered As New Rendered
        AddHandler cache.RenderSample, AddressOf rendered.Add
        Try
            ' Frames before the first key frame are dropped.
            cache.InsertSample(MakeSample(0, DELTA, 0, 10))
            cache.InsertSample(MakeSample(0, KEY, 10, 10))
            cache.InsertSample(MakeSample(0, DELTA, 20, 10))
            cache.InsertSample(MakeSample(0, DELTA, 30, 10))
            Dim got = rendered.Take(3)
            Assert.Equal({10L, 20L, 30L}, got.Select(Function(r) r.Item1).ToArray())
            ' The newest sample falls due (160 + 40) ms after the time base is taken.
            Assert.InRange(got(2).Item2, 150L, 2000L)
            Assert.False(rendered.items.TryTake(Nothing, 200))
        Finally
            cache.Close()
            timer.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Plays samples 50 ms apart through a replay cache (delay 200 ms) in the given direction at
    ''' the given speed and returns what was rendered.
    ''' </summary>
    Private Shared Function Replay(direction As Integer, numerator As Integer, times() As Long) As List(Of Tuple(Of Long, Long))
        Dim timer As New cTimer(0)
        Dim cache As New cReplayMediaCache(200, timer)
        Dim rendered As New Rendered
        AddHandler cache.RenderSample, AddressOf rendered.Add
        Try
            cache.SetSpeed(numerator, 1)
            cache.SetDirection(direction, False)
            ' InsertSample blocks while the cache is full, so a producer thread feeds it.
            Dim producer As New Thread(Sub()
                                           For Each t In times
                                               cache.InsertSample(MakeSample(0, KEY, t, 10))
                                           Next
                                       End Sub)
            producer.Start()
            Dim got = rendered.Take(times.Length)
            producer.Join(5000)
            Return got
        Finally
            cache.Close()
            timer.Close()
        End Try
    End Function

    ''' <summary>
    ''' Each sample comes when its time falls due after the first one's (never early, and late by
    ''' no more than a loaded machine may make it), at the given speed.
    ''' </summary>
    Private Shared Sub AssertPaced(got As List(Of Tuple(Of Long, Long)), speed As Integer)
        For i = 1 To got.Count - 1
            Dim due = Math.Abs(got(i).Item1 - got(0).Item1) \ speed
            Assert.InRange(got(i).Item2 - got(0).Item2, due - 40, due + 400)
        Next
    End Sub

    <Fact>
    Public Sub ReplayCachePlaysForwardAtTheSamplesPace()
        Dim got = Replay(1, 1, {1000, 1050, 1100, 1150, 1200})
        Assert.Equal({1000L, 1050L, 1100L, 1150L, 1200L}, got.Select(Function(r) r.Item1).ToArray())
        AssertPaced(got, 1)
    End Sub

    <Fact>
    Public Sub ReplayCachePlaysBackwardAtTheSamplesPace()
        ' Backward, the time stamps fall; played as forward they would all be due at once.
        Dim got = Replay(-1, 1, {1200, 1150, 1100, 1050, 1000})
        Assert.Equal({1200L, 1150L, 1100L, 1050L, 1000L}, got.Select(Function(r) r.Item1).ToArray())
        AssertPaced(got, 1)
    End Sub

    <Fact>
    Public Sub ReplayCacheSpeedScalesThePace()
        Dim times() As Long = {1000, 1100, 1200, 1300, 1400}
        Dim got = Replay(1, 4, times)
        Assert.Equal(times, got.Select(Function(r) r.Item1).ToArray())
        ' Samples 100 ms apart, at four times the speed.
        AssertPaced(got, 4)
    End Sub

    <Fact>
    Public Sub ReplayCacheHoldsSamplesWhilePaused()
        Dim timer As New cTimer(0)
        Dim cache As New cReplayMediaCache(100, timer)
        Dim rendered As New Rendered
        AddHandler cache.RenderSample, AddressOf rendered.Add
        Try
            cache.SetDirection(1, True)
            cache.InsertSample(MakeSample(0, KEY, 500, 10))
            Assert.False(rendered.items.TryTake(Nothing, 500))
            cache.SetDirection(1, False)
            Assert.Equal(1, rendered.Take(1).Count)
        Finally
            cache.Close()
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReplayCacheWaitsForAKeyFrameAfterAReversal()
        Dim timer As New cTimer(0)
        Dim cache As New cReplayMediaCache(100, timer)
        Dim rendered As New Rendered
        AddHandler cache.RenderSample, AddressOf rendered.Add
        Try
            cache.SetDirection(1, False)
            cache.SetDirection(-1, False)
            cache.InsertSample(MakeSample(0, DELTA, 700, 10))
            cache.InsertSample(MakeSample(0, KEY, 600, 10))
            Dim got = rendered.Take(1)
            Assert.Equal(600L, got.Single().Item1)
            Assert.False(rendered.items.TryTake(Nothing, 300))
        Finally
            cache.Close()
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub ReplayCacheRendersLiveSamplesAtOnce()
        Dim timer As New cTimer(0)
        Dim cache As New cReplayMediaCache(100, timer)
        Dim renderthread As Integer
        AddHandler cache.RenderSample, Sub(sample) renderthread = Thread.CurrentThread.ManagedThreadId
        Try
            cache.InsertSample(MakeSample(0, KEY, 100, 10))
            ' Live with nothing queued, the caller's thread renders.
            Assert.Equal(Thread.CurrentThread.ManagedThreadId, renderthread)
        Finally
            cache.Close()
            timer.Close()
        End Try
    End Sub

End Class
