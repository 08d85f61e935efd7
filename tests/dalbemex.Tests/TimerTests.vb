Imports System.Threading
Imports dalbemex
Imports Xunit

Public Class TimerTests

    <Fact>
    Public Sub TimeStampsFollowTheClock()
        Dim timer As New cTimer(0)
        Try
            Dim watch = Stopwatch.StartNew()
            ' Stamps are taken on either side of a 300 ms sleep, inside the stopwatch's span.
            Dim first = timer.GetRelativeTimeStamp()
            Thread.Sleep(300)
            Dim second = timer.GetRelativeTimeStamp()
            watch.Stop()
            ' Time stamps are in 100 ns units.
            Assert.InRange((second - first) / 10000.0, watch.ElapsedMilliseconds - 20.0, watch.ElapsedMilliseconds + 20.0)
            Dim absolute = timer.GetAbsoluteTimeStamp()
            ' Absolute stamps are UTC file times and must agree with the system clock within 50
            ' ms.
            Assert.InRange((absolute - Date.UtcNow.ToFileTimeUtc()) / 10000.0, -50.0, 50.0)
        Finally
            ' Closed in Finally so the timer stops even when an assert fails.
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub InstalledAlarmFiresAtItsTimeAndRemovedOneDoesNot()
        Dim timer As New cTimer(0)
        Dim fired As New Concurrent.BlockingCollection(Of Integer)
        Dim firedat As Date
        AddHandler timer.Alarm, Sub(id)
                                    firedat = Now
                                    fired.Add(id)
                                End Sub
        Try
            ' The timer looks at its alarms once a second.
            Dim alarmdate = Now.AddMilliseconds(300)
            Assert.True(timer.InstallAlarm(1, alarmdate, 0))
            Assert.True(timer.InstallAlarm(2, alarmdate, 0))
            ' Removing an installed id returns True.
            Assert.True(timer.RemoveAlarm(2))
            Dim id As Integer
            Assert.True(fired.TryTake(id, 4000))
            Assert.Equal(1, id)
            ' Fires no earlier than its time and within 1.5 s, which covers the one-second check
            ' plus some slack.
            Assert.InRange(firedat, alarmdate, alarmdate.AddMilliseconds(1500))
            ' Waiting 1.1 s, longer than one more check, shows that the removed alarm 2 never
            ' fires.
            Assert.False(fired.TryTake(id, 1100))
        Finally
            timer.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WaitExactWaits()
        Dim timer As New cTimer(0)
        Try
            Dim watch = Stopwatch.StartNew()
            timer.WaitExact(150)
            ' The lower bound is 149 ms, allowing the stopwatch to round 150 down.
            Assert.InRange(watch.ElapsedMilliseconds, 149, 400)
        Finally
            timer.Close()
        End Try
    End Sub

End Class
