' Supplies millisecond timestamps and a once-a-second scheduler built on the Windows multimedia
' timer. The constructor raises the system timer resolution, pairs the current UTC time with a
' timeGetTime reading, and starts a work timer that raises Quarter when the 15-minute slot of the
' day changes and Alarm for each stored alarm that has come due. Timestamps are in 100-nanosecond
' units; the absolute one counts from the FILETIME epoch and is re-anchored by a resync timer or
' when timeGetTime wraps. Close undoes the resolution change and stops both timers.
Imports System.Runtime.InteropServices
Imports System.Threading


Public Class cTimer

    Public Event Quarter(day As Integer, quarter As Integer)
    Public Event Alarm(id As Integer)

    ''' <summary>
    ''' Both fields are 4-byte integers, matching the two unsigned fields of the native TIMECAPS, so
    ''' Marshal.SizeOf passes the size the call expects.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Private Structure sTimeCaps
        Public wPeriodMin As Integer
        Public wPeriodMax As Integer
    End Structure

    <DllImport("winmm.dll", EntryPoint:="timeGetDevCaps", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function timeGetDevCaps(ByRef ptc As sTimeCaps, ByVal cbtc As UInt32) As UInt32
    End Function

    <DllImport("winmm.dll", EntryPoint:="timeBeginPeriod", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function timeBeginPeriod(ByVal uPeriod As UInt32) As UInt32
    End Function

    <DllImport("winmm.dll", EntryPoint:="timeEndPeriod", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function timeEndPeriod(ByVal uPeriod As UInt32) As UInt32
    End Function

    <DllImport("winmm.dll", EntryPoint:="timeGetTime", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    <System.Security.SuppressUnmanagedCodeSecurity()> _
    Private Shared Function timeGetTime() As UInt32
    End Function

    Private Class cAlarm
        Public Sub New(id As Integer, [date] As Date, period As Integer)
            alarmid = id
            alarmdate = [date]
            alarmperiod = period
        End Sub
        Public alarmid As Integer
        Public alarmdate As Date
        Public alarmperiod As Integer
    End Class

    ''' <summary>
    ''' Largest value timeGetTime can return; GetRelativeTimeStamp uses it as the step added per
    ''' wrap.
    ''' </summary>
    Private Const MAXDWORD As Long = 4294967295L

    Private synchronizationtimer As Timer
    Private worktimer As Timer
    Private mediaresolution As Integer
    Private medialasttime As Long
    Private mediatimeoverflow As Long
    Private startdate As Date
    Private startvalue As Long
    Private starttime As Long
    Private synchronization As Integer
    ''' <summary>
    ''' These events start signaled and serve as locks, taken by WaitOne and released by Set:
    ''' timerhandle guards the sync fields and wrap counter, alarmhandle the alarms dictionary, and
    ''' workhandle keeps work ticks from overlapping.
    ''' </summary>
    Private timerhandle As New AutoResetEvent(True)
    Private alarmhandle As New AutoResetEvent(True)
    Private workhandle As New AutoResetEvent(True)
    Private quarterindex As Integer
    Private alarms As New Dictionary(Of Integer, cAlarm)

    Public Sub New(sync As Integer)
        synchronization = sync
        ' -1 matches no real slot, so the first work tick always raises Quarter.
        quarterindex = -1
        mediaresolution = 1
        Dim result As UInt32
        Dim tc As New sTimeCaps()
        result = timeGetDevCaps(tc, CUInt(Marshal.SizeOf(tc)))
        ' Resolution is at least 1 ms, or the device minimum if that is larger; Close must pass
        ' the same value to timeEndPeriod.
        If (tc.wPeriodMin > mediaresolution) Then mediaresolution = tc.wPeriodMin
        timeBeginPeriod(CType(mediaresolution, UInt32))
        synchronize()
        ' With sync of zero or less the resync timer exists but never fires, so only a wrap
        ' re-anchors the absolute time.
        If (synchronization > 0) Then
            synchronizationtimer = New Timer(AddressOf synchronizationtimerelapsed, Nothing, synchronization * 1000, synchronization * 1000)
        Else
            synchronizationtimer = New Timer(AddressOf synchronizationtimerelapsed, Nothing, Timeout.Infinite, Timeout.Infinite)
        End If
        worktimer = New Timer(AddressOf worktimerelapsed, Nothing, 1000, 1000)
    End Sub

    Public Function GetAbsoluteTimeStamp() As Long
        timerhandle.WaitOne()
        Dim time As Long
        Dim currenttime As Long = timeGetTime()
        ' A reading below the anchor means timeGetTime wrapped (about every 49.7 days), so the
        ' anchor is reset before use.
        If (currenttime < starttime) Then
            synchronize()
            currenttime = timeGetTime()
        End If
        ' startvalue is milliseconds since 1601 UTC at sync; e.g. starttime 5000 and a reading of
        ' 5250 add 250 ms, and the factor 10000 converts to 100 ns ticks.
        time = (10000L * (startvalue + currenttime - starttime))
        timerhandle.Set()
        Return time
    End Function

    Public Function GetRelativeTimeStamp() As Long
        timerhandle.WaitOne()
        Dim time As Long
        time = mediatimeoverflow * MAXDWORD + timeGetTime()
        time = time * 10000L
        ' A smaller value than last call means the counter wrapped, so the wrap count rises and
        ' one MAXDWORD, already scaled by 10000, is added at once.
        If (time < medialasttime) Then
            mediatimeoverflow += 1
            time = time + 42949672950000L
        End If
        medialasttime = time
        timerhandle.Set()
        Return time
    End Function

    Public Function GetTimeGetTime() As UInt32
        Return timeGetTime()
    End Function

    Public Function GetDayIndex() As Integer
        Dim d As DayOfWeek
        d = Now.DayOfWeek
        ' DayOfWeek counts Sunday as 0, so this gives Monday 0 through Saturday 5 and maps Sunday
        ' to 6.
        d = d - 1
        If (d = -1) Then d = 6
        Return CType(d, Integer)
    End Function

    Public Function GetQuarterIndex() As Integer
        Dim current As DateTime = Now
        Dim minuteofday As Integer = current.Hour * 60 + current.Minute
        ' E.g. 13:40 is minute 820; 820 / 15 = 54.67, truncated to slot 54 of 0..95.
        Return CInt(Int(minuteofday / 15))
    End Function

    Public Function InstallAlarm(id As Integer, alarmdate As Date, alarmperiod As Integer) As Boolean
        Dim current As Date = Now
        Dim update As Date = alarmdate
        ' A past one-shot alarm is dropped and reported as not installed; a future date is stored
        ' unchanged.
        If (alarmdate < current) Then ' date has passed
            If (alarmperiod = 0) Then ' date does not repeat
                RemoveAlarm(id)
                Return False
            End If
            ' A period of 1000 means monthly; any other period is in hours.
            If (alarmperiod = 1000) Then ' update next month
                ' Dividing days by 31 undershoots the month count, so the loop below finishes the
                ' catch-up.
                Dim months As Integer = CInt(Int(current.Subtract(alarmdate).TotalDays / 31))
                update = alarmdate.AddMonths(months)
            Else
                ' E.g. date 10:00 yesterday, period 6, now 09:00: 23 hours / 6 truncates to 3
                ' periods, so 18 hours gives 04:00 today, and the loop then reaches 10:00 today.
                Dim hours As Integer = CInt(Int(current.Subtract(alarmdate).TotalHours / alarmperiod) * alarmperiod)
                update = alarmdate.AddHours(hours)
            End If
            ' Steps until the date is strictly after now, so the alarm never fires at once on
            ' install.
            Do
                If (alarmperiod = 1000) Then ' update next month
                    update = update.AddMonths(1)
                Else
                    update = update.AddHours(alarmperiod)
                End If
            Loop Until (update > current)
        End If
        alarmhandle.WaitOne()
        ' An existing id is updated in place rather than added twice.
        If (alarms.ContainsKey(id)) Then
            alarms(id).alarmdate = update
            alarms(id).alarmperiod = alarmperiod
        Else
            alarms.Add(id, New cAlarm(id, update, alarmperiod))
        End If
        alarmhandle.Set()
        Return True
    End Function

    Public Function RemoveAlarm(id As Integer) As Boolean
        alarmhandle.WaitOne()
        If (alarms.ContainsKey(id)) Then
            alarms.Remove(id)
            alarmhandle.Set()
            Return True
        End If
        alarmhandle.Set()
        Return False
    End Function

    Public Sub RemoveAllAlarms()
        alarmhandle.WaitOne()
        alarms.Clear()
        alarmhandle.Set()
    End Sub

    Public Sub WaitExact(ms As Integer)
        Thread.Sleep(ms)
    End Sub

    Public Sub Close()
        RemoveAllAlarms()
        worktimer.Dispose()
        synchronizationtimer.Dispose()
        quarterindex = -1
        timeEndPeriod(CType(mediaresolution, UInt32))
    End Sub

    Private Sub synchronize()
        Dim synctimestamp As Date = Date.UtcNow
        Dim synctime As Long = timeGetTime()
        startdate = synctimestamp
        starttime = synctime
        ' The / yields a Double, which CType rounds to whole milliseconds.
        startvalue = CType(startdate.ToFileTimeUtc / 10000, Long)
    End Sub

    Private Sub synchronizationtimerelapsed(sender As Object)
        timerhandle.WaitOne()
        synchronize()
        timerhandle.Set()
    End Sub

    Private Sub worktimerelapsed(sender As Object)
        Dim alarmslist As List(Of Integer)
        Dim removealarms As List(Of Integer)
        ' Returns without waiting if a previous tick still runs, so slow event handlers make ticks
        ' skip rather than pile up.
        If (workhandle.WaitOne(0, False) = False) Then Return
        Dim index As Integer = GetQuarterIndex()
        If (index <> quarterindex) Then
            quarterindex = index
            RaiseEvent Quarter(GetDayIndex(), quarterindex)
        End If
        alarmhandle.WaitOne()
        alarmslist = Nothing
        removealarms = Nothing
        Dim current As Date = Now
        For Each item As KeyValuePair(Of Integer, cAlarm) In alarms
            ' A repeating alarm advances one period per firing, so one far behind fires on
            ' successive ticks until it passes now.
            If (current >= item.Value.alarmdate) Then
                If (alarmslist Is Nothing) Then alarmslist = New List(Of Integer)
                alarmslist.Add(item.Key)
                If (item.Value.alarmperiod = 0) Then ' single date
                    If (removealarms Is Nothing) Then removealarms = New List(Of Integer)
                    removealarms.Add(item.Key)
                Else
                    If (item.Value.alarmperiod = 1000) Then ' next month
                        item.Value.alarmdate = item.Value.alarmdate.AddMonths(1)
                    Else
                        item.Value.alarmdate = item.Value.alarmdate.AddHours(item.Value.alarmperiod)
                    End If
                End If
            End If
        Next
        ' One-shot alarms are removed after the enumeration because the dictionary cannot change
        ' while For Each walks it.
        If (removealarms IsNot Nothing) Then
            For i = 0 To removealarms.Count - 1
                alarms.Remove(removealarms(i))
            Next
        End If
        alarmhandle.Set()
        ' Events are raised after alarmhandle is released, so a handler can call InstallAlarm or
        ' RemoveAlarm without blocking on the lock.
        If (alarmslist IsNot Nothing) Then
            For k = 0 To alarmslist.Count - 1
                RaiseEvent Alarm(alarmslist(k))
            Next
        End If
        workhandle.Set()
    End Sub

End Class
