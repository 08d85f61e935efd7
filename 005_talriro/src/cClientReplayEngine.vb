' Plays back recorded media on up to nine connected devices by keeping a replay clock and sending
' each position to the devices' servers as loadsample or loadsample2 commands. Callers prepare
' record limits, call Init, connect devices and seek to a position. Play then registers
' mediainvoker on the media timer, which advances the clock from a system counter scaled by speed
' and direction and pushes each position through syncmediacore. A 40 ms forms timer reports the
' clock through SyncClock, and a second timer periodically requests record statistics for every
' known server and refreshes record limits. The device list and the replay clock change only while
' replayhandle, an AutoResetEvent used as a non-reentrant lock, is held.
Imports ixleza.ats

Imports solrenoron
Imports solrenor
Imports solrenor.cConvert

Public Class cClientReplayEngine
    'MEDIATIMER
    Public Event SyncClock(ByVal replaytimestamp As Long, ByVal replaytime As Date, ByVal refreshsync As Boolean)
    ''' <summary>
    ''' Raised from syncclockcore while replayhandle is held, passing the replay timestamp field
    ''' ByRef so a handler can overwrite the current position; a handler must therefore not call any
    ''' member that waits on replayhandle.
    ''' </summary>
    Public Event NeedClock(ByRef replaytimestamp As Long)
    ''' <summary>
    ''' Play uses this media timer resolution for ServerHDD storage and MEDIATIMERESOLUTION2 for
    ''' every other storage kind.
    ''' </summary>
    Const MEDIATIMERESOLUTION1 As Integer = 10
    Const MEDIATIMERESOLUTION2 As Integer = 200
    ''' <summary>
    ''' Interval of showtimer in milliseconds, so SyncClock fires about 25 times a second once a
    ''' position is set.
    ''' </summary>
    Const CLOCKSYNCINTERVAL As Integer = 40
    '------------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'OPEN CONTEXT
    Private storageproperty As StorageEnum
    ''' <summary>
    ''' Sent as the user context field of every loadstats and loadstats2 request.
    ''' </summary>
    Private usercontext As Integer
    ''' <summary>
    ''' Sent as field 4 of loadstats requests, which are built for ServerHDD storage only.
    ''' </summary>
    Private extendedformat As Boolean
    ''' <summary>
    ''' When set, a mode 0 sync with the optimizer off always sets the reset flag (resetmarkers) to
    ''' 1.
    ''' </summary>
    Private compatibilitymode As Boolean
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'TIMER
    Private mediatimer As cMediaTimer
    Private showtimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Handle returned by RegisterMediaInvoker2 in Play and passed back to UnregisterMediaInvoker2
    ''' in Pause.
    ''' </summary>
    Private mediacontext As Integer
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'REPLAY SPEED
    Private speednumerator As Integer
    ''' <summary>
    ''' The replay speed is numerator/denominator, so 1/2 plays at half speed; mediainvoker divides
    ''' by the denominator, which therefore must not be zero.
    ''' </summary>
    Private speeddenominator As Integer
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'REPLAY DEVICE CONTEXT
    Const MAXDEVICES As Integer = 9
    ''' <summary>
    ''' Record limits keyed by server context, then device id, filled by PrepareDevice; ServerHDD
    ''' stats requests list every device found here, whether or not it is connected.
    ''' </summary>
    Private prepareddevices As New Dictionary(Of Short, Dictionary(Of Short, Integer))
    ''' <summary>
    ''' Fixed slots for connected devices. Only entries 0 to replaydeviceindex are live, with -1
    ''' meaning none, and Reset hides the old entries by moving the index back rather than clearing
    ''' them.
    ''' </summary>
    Private replaydevices(MAXDEVICES - 1) As sReplayContext
    Private replaydeviceindex As Integer = -1
    ''' <summary>
    ''' Set by syncmediacore only after a mode 1 sync on ServerHDD storage and cleared by any later
    ''' sync of another kind; while it is set, syncclockcore raises NeedClock.
    ''' </summary>
    Private istimesyncneeded As Boolean
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'REPLAY TIMES
    Const MAXDWORD As Long = 4294967295
    ''' <summary>
    ''' Span of the 32-bit system counter after scaling by 10000; mediainvoker adds it once per wrap
    ''' so that elapsed time keeps growing.
    ''' </summary>
    Const MAXDWORDSTAMP As Long = MAXDWORD * 10000
    ''' <summary>
    ''' MINDATE and MAXDATE bound every seek and every clock step; they are read as local dates and
    ''' turned into UTC file times in mintimestamp and maxtimestamp.
    ''' </summary>
    Const MINDATE As Date = #1/1/2000#
    Const MAXDATE As Date = #1/1/5000#
    ''' <summary>
    ''' Replay position at the last rebase; mediainvoker adds the scaled elapsed time to it.
    ''' </summary>
    Private replaysystemabsolutereference As Long
    ''' <summary>
    ''' Scaled counter value at the last rebase, which is the zero point for elapsed time.
    ''' </summary>
    Private replaysystemrelativereference As Long
    ''' <summary>
    ''' Current replay position as a UTC file time. Zero means no position has been set yet: Play
    ''' then does nothing, syncclockcore reports no change and GetReplayTime returns the current
    ''' local time.
    ''' </summary>
    Private replaytimestamp As Long
    ''' <summary>
    ''' Number of counter wraps seen since the last rebase; resetreferencetimes sets it back to
    ''' zero.
    ''' </summary>
    Private replaytimeoverflow As Long

    ''' <summary>
    ''' Last positive timestamp sent to the devices; a mode 0 sync to an earlier time than this sets
    ''' the reset flag.
    ''' </summary>
    Private replaylasttimestamp As Long
    Private mintimestamp As Long = MINDATE.ToUniversalTime.ToFileTimeUtc
    Private maxtimestamp As Long = MAXDATE.ToUniversalTime.ToFileTimeUtc
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'REPLAY HANDLES
    Private replayhandle As New System.Threading.AutoResetEvent(True)
    ''' <summary>
    ''' True from Init until Reset; ConnectDevice ignores devices while it is False.
    ''' </summary>
    Private replayopened As Boolean
    Private replaypaused As Boolean
    ''' <summary>
    ''' Multiplies the elapsed time in mediainvoker: 1 runs the clock forward and -1 runs it
    ''' backwards.
    ''' </summary>
    Private replaydirection As Integer
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'RECORD STATS
    Private serverdictionary As New Dictionary(Of Short, Object)
    Private recstattimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Stats intervals in milliseconds, chosen by the Storage setter: 50 s for ServerHDD storage
    ''' and 25 s for every other kind.
    ''' </summary>
    Const SERVERSTATSINTERVAL As Integer = 50000
    Const EDGESTATSINTERVAL As Integer = 25000
    '--------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------------
    'TIME SYNC
    Private audioservercontext As Short = -1
    Private audiodeviceid As Short
    ''' <summary>
    ''' When this is not -1, syncmediacore serves only this one device and edge stats requests list
    ''' only it.
    ''' </summary>
    Private detailservercontext As Short = -1
    Private detaildeviceid As Short
    '--------------------------------------------------------------------------------------------------------------------
    Public Sub New()
        '--------------------------------------------------------------------------
        'SETS THE DEFAULT PAUSED STATE OF THE REPLAY PLAYER

        replaypaused = True
        '--------------------------------------------------------------------------

        '--------------------------------------------------------------------------
        'SETS THE TIMERS
        mediatimer = New cMediaTimer
        ' Both forms timers start disabled; Init enables them and Close disposes them.
        showtimer = New System.Windows.Forms.Timer
        showtimer.Interval = CLOCKSYNCINTERVAL
        showtimer.Enabled = False
        recstattimer = New System.Windows.Forms.Timer
        recstattimer.Interval = SERVERSTATSINTERVAL
        recstattimer.Enabled = False
        '--------------------------------------------------------------------------

        '--------------------------------------------------------------------------
        'TIMER EVENTS
        AddHandler showtimer.Tick, AddressOf showtimertickhandler
        AddHandler recstattimer.Tick, AddressOf recstattimertickhandler
        '--------------------------------------------------------------------------

        '--------------------------------------------------------------------------
        'SETS THE DEFAULT REPLAY SPEED TO 1X
        ChangeSpeed(1, 1)
        '--------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' The setter stores the new kind first. If the stats timer is running, it then runs one stats
    ''' pass at once under the new kind, and it finally picks the stats interval that matches that
    ''' kind.
    ''' </summary>
    Public Property Storage() As StorageEnum
        Get
            Return storageproperty
        End Get
        Set(ByVal value As StorageEnum)
            storageproperty = value
            If recstattimer.Enabled Then
                recstattimertickhandler(recstattimer, New System.EventArgs)
            End If
            If value = StorageEnum.ServerHDD Then
                recstattimer.Interval = SERVERSTATSINTERVAL
            Else
                recstattimer.Interval = EDGESTATSINTERVAL
            End If
        End Set
    End Property
    ''' <summary>
    ''' Must run before any device is connected. It stores the request context and format flags,
    ''' starts the clock and stats timers and opens the engine so that ConnectDevice accepts
    ''' devices.
    ''' </summary>
    Public Sub Init(ByVal context As Integer, ByVal extended As Boolean, ByVal mode As Boolean)
        usercontext = context
        extendedformat = extended
        compatibilitymode = mode
        recstattimer.Enabled = True
        showtimer.Enabled = True
        replayopened = True
    End Sub
    ''' <summary>
    ''' Records a device's record limit, or overwrites it, without taking the lock. ConnectDevice
    ''' copies the limit when the device connects, so preparing must come first; a device that was
    ''' never prepared gets a limit of 0.
    ''' </summary>
    Public Sub PrepareDevice(ByVal servercontext As Short, ByVal deviceid As Short, ByVal recordlimit As Integer)
        If Not (prepareddevices.ContainsKey(servercontext)) Then
            prepareddevices.Add(servercontext, New Dictionary(Of Short, Integer))
        End If
        If Not (prepareddevices(servercontext).ContainsKey(deviceid)) Then
            prepareddevices(servercontext).Add(deviceid, recordlimit)
        Else
            prepareddevices(servercontext)(deviceid) = recordlimit
        End If
    End Sub
    ''' <summary>
    ''' Adds a device to the replay list, or only refreshes its connection id if it is already
    ''' listed, and asks its server for record stats when it is first added.
    ''' </summary>
    Public Sub ConnectDevice(ByVal servercontext As Short, ByVal deviceid As Short, ByVal connectionid As Long)
        Dim serverneedsupdate As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER

        replayhandle.WaitOne()
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: EXIT ALL ACCESSES FROM THE PLAYER AS THE PLAYER HAS BEEN CLOSED

        If Not (replayopened) Then
            replayhandle.Set()
            Exit Sub
        End If
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: UPDATE THE DEVICE ONLY IF IT EXISTS AND SETS THE SERVER CONTEXT AS NEEDING UPDATE

        For i As Integer = 0 To replaydeviceindex
            ' A device that is already listed only gets its new connection id, and no stats are
            ' requested for it.
            If replaydevices(i).servercontext = servercontext And replaydevices(i).deviceid = deviceid Then
                replaydevices(i).connectionid = connectionid
                replayhandle.Set()
                Exit Sub
            End If
        Next
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: EXIT ALL ACCESSES FROM THE PLAYER AS THE PLAYER HAS EXCEEDED THE MAXIMUM NUMBER OF DEVICES OR RECORD LIMIT

        If replaydeviceindex = MAXDEVICES - 1 Then
            ' When all nine slots are full the new device is dropped without notice.
            replayhandle.Set()
            Exit Sub
        End If
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: INCREMENTS AND SETS THE REPLAY DEVICES
        replaydeviceindex = replaydeviceindex + 1
        ' Fills the next free slot; the first device of a new server also registers that server
        ' for the periodic stats below.
        replaydevices(replaydeviceindex).servercontext = servercontext
        replaydevices(replaydeviceindex).deviceid = deviceid
        replaydevices(replaydeviceindex).connectionid = connectionid
        ' A device that was never prepared gets 0 here, because getpreparedrecordlimit returns
        ' Nothing.
        replaydevices(replaydeviceindex).recordlimit = getpreparedrecordlimit(servercontext, deviceid)
        serverneedsupdate = True
        If (serverdictionary.ContainsKey(servercontext)) Then
            serverneedsupdate = False
        Else
            serverneedsupdate = True
            serverdictionary.Add(servercontext, Nothing)
        End If
        ' ServerHDD storage sends one request per server, listing all prepared devices; other
        ' storage sends one request per new device. For example, connecting devices 4 and 6 on
        ' server 2 sends one loadstats on server storage but two loadstats2 requests on edge
        ' storage.
        If storageproperty = StorageEnum.ServerHDD Then
            If serverneedsupdate Then getrecordstatcore(servercontext, usercontext, Nothing, False)
        Else
            getrecordstatcore(servercontext, usercontext, deviceid, False)
        End If


        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Chooses the device that receives the &amp;H10000 audio flag during forward 1x playback; the
    ''' change takes effect at the next media tick.
    ''' </summary>
    Public Sub SetAudioDevice(ByVal servercontext As Short, ByVal deviceid As Short)
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------
        'SETS THE AUDIO DEVICE
        audioservercontext = servercontext
        audiodeviceid = deviceid
        '--------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Setting the server context back to -1 stops mediainvoker from flagging any device.
    ''' </summary>
    Public Sub ResetAudioDevice()
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------
        'SETS THE AUDIO DEVICE
        audioservercontext = -1
        audiodeviceid = Nothing
        '--------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' While a detail device is set, syncmediacore sends samples only to it and the other connected
    ''' devices get no updates; edge stats requests also list only this device.
    ''' </summary>
    Public Sub SetDetailDevice(ByVal servercontext As Short, ByVal deviceid As Short)
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------
        'SETS THE DETAIL DEVICE
        detailservercontext = servercontext
        detaildeviceid = deviceid
        '--------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Restores -1 so that syncmediacore serves every connected device again.
    ''' </summary>
    Public Sub ResetDetailDevice()
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------
        'RESETS THE DETAIL DEVICE
        detailservercontext = -1
        detaildeviceid = Nothing
        '--------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Pause runs before the lock is taken because it waits on replayhandle itself. After a Reset,
    ''' ConnectDevice does nothing until Init runs again. Prepared limits survive unless unprepare
    ''' is True, and the replay position is not cleared.
    ''' </summary>
    Public Sub Reset(ByVal unprepare As Boolean)
        Pause()
        recstattimer.Enabled = False
        showtimer.Enabled = False
        '--------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------------
        'RESETS THE REPLAY DEVICES AND SETS THE LAYERS
        If unprepare Then prepareddevices.Clear()
        ' Moving the index to -1 hides every device slot. replaylasttimestamp goes back to 0, so
        ' the next mode 0 sync counts as moving forward.
        replaydeviceindex = -1
        replaylasttimestamp = Nothing
        serverdictionary.Clear()
        audioservercontext = -1
        audiodeviceid = Nothing
        detailservercontext = -1
        detaildeviceid = Nothing
        istimesyncneeded = False
        replayopened = False
        '--------------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCCESS TO THE RELAY IS RELEASED AS THE REPLAYENGINE CANNOT BE USED ANYMORE
        replayhandle.Set()
        '--------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Stops playback, detaches and disposes both forms timers and closes the media timer; device
    ''' state is left as it is.
    ''' </summary>
    Public Sub Close()
        Pause()
        RemoveHandler showtimer.Tick, AddressOf showtimertickhandler
        RemoveHandler recstattimer.Tick, AddressOf recstattimertickhandler
        recstattimer.Enabled = False
        recstattimer.Dispose()
        showtimer.Enabled = False
        showtimer.Dispose()
        mediatimer.Close()
    End Sub
    ''' <summary>
    ''' Does nothing until a seek has set a non-zero position. Otherwise it stores the direction and
    ''' rebases the clock at the current position. Only when paused does it register mediainvoker,
    ''' with resolution 10 for ServerHDD and 200 otherwise, and enable showtimer. Calling Play while
    ''' already playing changes direction without a jump.
    ''' </summary>
    Public Sub Play(ByVal direction As Integer)
        replayhandle.WaitOne()
        If replaytimestamp = Nothing Then
            replayhandle.Set()
            Exit Sub
        End If
        replaydirection = direction
        resetreferencetimes()
        ' The lock is released before mediainvoker is registered, because mediainvoker waits on
        ' replayhandle as well.
        replayhandle.Set()
        If replaypaused Then
            replaypaused = False
            mediatimer.SetMediaResolution(IIf(storageproperty = StorageEnum.ServerHDD, MEDIATIMERESOLUTION1, MEDIATIMERESOLUTION2))
            mediacontext = mediatimer.RegisterMediaInvoker2(Nothing, AddressOf mediainvoker, Nothing, True)
            showtimer.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebasing keeps the clock continuous. For example, after 10 s at 2x from position P the clock
    ''' reads P+20 s; without the rebase, switching to 1x would recompute the position as P+10 s and
    ''' jump back.
    ''' </summary>
    Public Sub ChangeSpeed(ByVal numerator As Integer, ByVal denominator As Integer)
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'SETS THE REPLAY SPEED
        speednumerator = numerator
        speeddenominator = denominator
        resetreferencetimes()
        '------------------------------------------------------------------------------------------------------------------------

        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: ACCESS TO THE REPLAY DEVICES IS FINISHED
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Returns True only when playback was running, so a seek can tell its caller whether it
    ''' stopped playback. replaypaused is set before the invoker is unregistered, so a mediainvoker
    ''' call already waiting on the lock returns without moving the clock.
    ''' </summary>
    Public Function Pause() As Boolean
        If replaypaused Then Return False
        replaypaused = True
        mediatimer.UnregisterMediaInvoker2(mediacontext)
        ' Edge storage gets an explicit loadsample2 with timestamp 0 and the paused flag set;
        ' ServerHDD storage gets no command.
        If Storage = StorageEnum.EdgeStorageEnabledDevice Then
            replayhandle.WaitOne()
            syncmediacore(Nothing, Nothing, Nothing, True, -1, Nothing, True)
            replayhandle.Set()
        End If
        Return True
    End Function
    ''' <summary>
    ''' Pauses, converts the local date to a UTC file time and, if it lies within the MINDATE to
    ''' MAXDATE range, moves the clock there; a date outside that range leaves the position as it
    ''' was. The return value only says whether playback was stopped, not whether the seek happened.
    ''' </summary>
    Public Function AbsoluteSeek(ByVal datetime As Date, ByVal synchronize As Boolean) As Boolean
        Dim replaypausedchanged As Boolean
        Dim replaytime As Date
        Dim replaytimestampchanged As Boolean
        Dim replayabstimestamp As Long
        replaypausedchanged = Pause()
        replayabstimestamp = datetime.ToUniversalTime.ToFileTimeUtc
        If replayabstimestamp < mintimestamp Or replayabstimestamp > maxtimestamp Then Return replaypausedchanged
        replayhandle.WaitOne()
        replaytimestamp = replayabstimestamp
        If synchronize Then
            ' Mode 0 sync with the optimizer off; passing Nothing makes the direction sent to
            ' ServerHDD devices 0.
            syncmediacore(replaytimestamp, Nothing, Nothing, True, -1, Nothing, True)
        End If
        replaytimestampchanged = syncclockcore(replayabstimestamp, replaytime)
        replayhandle.Set()
        ' SyncClock is raised after the lock is released, so its handlers can call back into the
        ' engine without blocking on replayhandle.
        If replaytimestampchanged Then RaiseEvent SyncClock(replayabstimestamp, replaytime, False)
        Return replaypausedchanged
    End Function
    ''' <summary>
    ''' Works like the date overload but takes a file time directly and syncs in mode 1. The reset
    ''' flag therefore follows the direction (0 only for 1) and engine option &amp;H2 is set; on
    ''' ServerHDD storage this also makes the next clock read raise NeedClock.
    ''' </summary>
    Public Function AbsoluteSeek(ByVal timestamp As Long, ByVal synchronize As Boolean, ByVal direction As Integer) As Boolean
        Dim replaypausedchanged As Boolean
        Dim replaytime As Date
        Dim replaytimestampchanged As Boolean
        replaypausedchanged = Pause()
        If timestamp < mintimestamp Or timestamp > maxtimestamp Then Return replaypausedchanged
        replayhandle.WaitOne()
        replaytimestamp = timestamp
        If synchronize Then
            syncmediacore(replaytimestamp, direction, 1, True, -1, Nothing, True)
        End If
        replaytimestampchanged = syncclockcore(timestamp, replaytime)
        replayhandle.Set()
        If replaytimestampchanged Then RaiseEvent SyncClock(timestamp, replaytime, False)
        Return replaypausedchanged
    End Function
    ''' <summary>
    ''' Moves the position by direction times the span. For example, from position T with a 30 s
    ''' span and direction -1 the new stamp is T - 300,000,000 ticks. A result outside the date
    ''' range leaves the position unchanged; a valid result is always pushed to the devices.
    ''' </summary>
    Public Function RelativeSeek(ByVal timespan As TimeSpan, ByVal direction As Integer) As Boolean
        Dim replaypausedchanged As Boolean
        Dim replaytime As Date
        Dim replaytimestampchanged As Boolean
        Dim newreplaywallclocktimestamp As Long
        replaypausedchanged = Pause()
        replayhandle.WaitOne()
        newreplaywallclocktimestamp = replaytimestamp + direction * timespan.Ticks
        If newreplaywallclocktimestamp < mintimestamp Or newreplaywallclocktimestamp > maxtimestamp Then
            replayhandle.Set()
            Return replaypausedchanged
        End If
        replaytimestamp = newreplaywallclocktimestamp
        syncmediacore(replaytimestamp, Nothing, Nothing, True, -1, Nothing, True)
        replaytimestampchanged = syncclockcore(newreplaywallclocktimestamp, replaytime)
        replayhandle.Set()
        If replaytimestampchanged Then RaiseEvent SyncClock(newreplaywallclocktimestamp, replaytime, False)
        Return replaypausedchanged
    End Function
    ''' <summary>
    ''' True only when the server has a connected device and the given storage kind matches the
    ''' current one.
    ''' </summary>
    Public Function IsContextValid(ByVal servercontext As Short, ByVal storage As StorageEnum) As Boolean
        Dim returnvalue As Boolean
        replayhandle.WaitOne()
        returnvalue = serverdictionary.ContainsKey(servercontext) And Me.storageproperty = storage
        replayhandle.Set()
        Return returnvalue
    End Function
    ''' <summary>
    ''' Converts the UTC file-time position to local time; before any position is set it returns the
    ''' current local time.
    ''' </summary>
    Public Function GetReplayTime() As Date
        Dim nowtime As Date
        '------------------------------------------------------------------------------------------------------------------------------------------------
        'USES A LOCK TO AVOID REENTRANCY WHEN OPERATING WITH REPLAY DEVICES
        replayhandle.WaitOne()
        If replaytimestamp = Nothing Then
            nowtime = Now
        Else
            nowtime = Date.FromFileTimeUtc(replaytimestamp).ToLocalTime
        End If
        replayhandle.Set()
        '------------------------------------------------------------------------------------------------------------------------------------------------
        'RETURNS THE NOW TIME OF THE MEDIA TIMER
        Return nowtime
    End Function
    ''' <summary>
    ''' Must be called with replayhandle held. It pins the current position and counter value as the
    ''' new zero point and clears the wrap count, so the speed and direction apply only from this
    ''' moment.
    ''' </summary>
    Private Sub resetreferencetimes()

        replaysystemabsolutereference = replaytimestamp
        '---------------------------------------------------------------------------
        'EVALUATES THE REFERENCE VALUE OF THE SNAPSHOT OF THE SYSTEM TIME AND SETS IT

        replaysystemrelativereference = ixleza.ats.timer.GetTimeGetTime * 10000
        replaytimeoverflow = 0
        '--------------------------------------------------------------------------------------------------------------------------
    End Sub
    ''' <summary>
    ''' Runs on each media-timer tick while playback is running. It derives the position from
    ''' counter time elapsed since the last rebase, clamps it to the date range and pushes it to
    ''' every eligible device in mode 0.
    ''' </summary>
    Private Sub mediainvoker()
        Dim audiomarkerserver As Short = -1
        Dim audiomarkerdevice As Short
        Dim replaysystemrelativecurrent As Long
        '----------------------------------------------------
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        '--------------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: WHEN REPLAY OPERATIONS ARE PAUSED EXITS THE SUBROUTINE UNCONDITIONALY WITHOUT UPDATING ANYTHING

        If replaypaused Then
            replayhandle.Set()
            Exit Sub
        End If
        '--------------------------------------------------------------------------------------------------------------------------

        '--------------------------------------------------------------------------------------------------------------------------
        'CLOCK RESET: IF THE TIMER OVERFLOWS ADDS THE OVERFLOW COUNTER, CALCULATES THE CURRENT TIMESTAMP AND CLAMPS

        replaysystemrelativecurrent = replaytimeoverflow * MAXDWORDSTAMP + ixleza.ats.timer.GetTimeGetTime() * 10000
        ' A value below the reference means the 32-bit counter wrapped, so one more span is added
        ' and counted. For example, a reference taken at counter 4,294,960,000 with the counter
        ' now at 1,000 gives an elapsed 1,000 + 4,294,967,295 - 4,294,960,000 = 8,295 counter
        ' units.
        If replaysystemrelativecurrent < replaysystemrelativereference Then
            replaytimeoverflow = replaytimeoverflow + 1
            replaysystemrelativecurrent = replaysystemrelativecurrent + MAXDWORDSTAMP
        End If
        ' The position is the reference plus direction times elapsed times numerator over
        ' denominator; / gives a Double, which CLng rounds. For example, 10,000,000 units elapsed
        ' at 3/2 forward adds 15,000,000 to the reference, and at direction -1 it subtracts the
        ' same amount.
        replaytimestamp = CLng(replaysystemabsolutereference + replaydirection * ((replaysystemrelativecurrent - replaysystemrelativereference) * speednumerator) / (speeddenominator))
        ' Clamping holds the clock at the date limits; playback keeps running.
        If replaytimestamp < mintimestamp Then replaytimestamp = mintimestamp
        If replaytimestamp > maxtimestamp Then replaytimestamp = maxtimestamp

        '--------------------------------------------------------------------------------------------------------------------------
        'CLOCK SYNC: ASSIGNS THE TIMEMARKER OF THE ADVACED DEVICE

        If audioservercontext > -1 AndAlso replaydirection = 1 AndAlso speednumerator = 1 AndAlso speeddenominator = 1 Then
            audiomarkerserver = audioservercontext
            audiomarkerdevice = audiodeviceid
            'VOLUMECONTROL
        End If
        ' Clock steps sync with the optimizer on and with the paused field of edge commands set to
        ' False.
        syncmediacore(replaytimestamp, Nothing, Nothing, False, audiomarkerserver, audiomarkerdevice, False)
        replayhandle.Set()
    End Sub
    ''' <summary>
    ''' Must be called with replayhandle held. It builds one command per eligible device and sends
    ''' it to that device's server: loadsample with the direction argument for ServerHDD, or
    ''' loadsample2 with the engine's own direction, speed and paused flag otherwise. Clock steps
    ''' and plain seeks use mode 0; direction-aware seeks use mode 1.
    ''' </summary>
    Private Sub syncmediacore(ByVal timestamp As Long, ByVal direction As Integer, ByVal mode As Integer, ByVal optionoptimizeroff As Boolean, ByVal audioservercontext As Short, ByVal audiodeviceid As Short, ByVal paused As Boolean)
        '---------------------------
        'PROTOCOL COMMAND VARIABLES

        Dim servercommand(8) As String
        ' Ten slots, indices 0 to 9, are filled below.
        Dim edgecommand(9) As String
        ' Points at one of the two arrays, which are reused and overwritten for each device.
        Dim commandpacket() As String

        '----------------------
        'COMMAND CONSTRUCTION
        Dim resetmarkers As Integer
        Dim directionoption As Boolean
        ' In mode 0 the reset flag is 0 while time moves forward from the last sent stamp and 1 on
        ' a jump back (last stamp 500, now 400 gives 1); compatibility mode with the optimizer off
        ' forces 1. In mode 1 the flag follows the requested direction and the direction option is
        ' set. Any other mode leaves both at 0 and False.
        Select Case mode
            Case Is = 0
                resetmarkers = mIfI(timestamp >= replaylasttimestamp, 0, 1)
                directionoption = False
                If compatibilitymode Then
                    If optionoptimizeroff Then
                        resetmarkers = 1
                    End If
                End If
            Case Is = 1
                resetmarkers = mIfI(direction = 1, 0, 1)
                directionoption = True
        End Select

        'DEVICEOPTIONS
        Dim deviceoptions As Integer

        'ENGINEOPTIONS
        Dim engineoptions As Integer

        For i As Integer = 0 To replaydeviceindex
            ' Devices whose connection id is 0 are skipped, and while a detail device is set only
            ' that device is served.
            If replaydevices(i).connectionid <> Nothing Then
                If (detailservercontext <= -1) OrElse (replaydevices(i).servercontext = detailservercontext AndAlso replaydevices(i).deviceid = detaildeviceid) Then
                    'SETS THE DEVICEOPTIONS
                    deviceoptions = resetmarkers
                    ' The audio device gets bit &H10000 added, but only when no reset is
                    ' requested.
                    If replaydevices(i).servercontext = audioservercontext AndAlso replaydevices(i).deviceid = audiodeviceid AndAlso resetmarkers = 0 Then
                        deviceoptions = resetmarkers Or &H10000
                    End If

                    'SETS THE ENGINEOPTIONS
                    If optionoptimizeroff Then engineoptions = &H1
                    If directionoption Then engineoptions = engineoptions Or &H2

                    'SENDS LOADSAMPLE
                    If storageproperty = StorageEnum.ServerHDD Then
                        servercommand(0) = "media"
                        servercommand(1) = "loadsample"
                        servercommand(2) = cConvert.ToString(replaydevices(i).deviceid)
                        servercommand(3) = cConvert.ToString(timestamp)
                        servercommand(4) = cConvert.ToString(replaydevices(i).connectionid)

                        servercommand(5) = cConvert.ToString(deviceoptions)
                        servercommand(6) = cConvert.ToString(direction)
                        servercommand(7) = cConvert.ToString(replaydevices(i).recordlimit)
                        servercommand(8) = cConvert.ToString(engineoptions)

                        commandpacket = servercommand
                    Else
                        edgecommand(0) = "media"
                        edgecommand(1) = "loadsample2"
                        edgecommand(2) = cConvert.ToString(replaydevices(i).deviceid)
                        edgecommand(3) = cConvert.ToString(timestamp) 'EDGE DOES NOT USES DATETIME
                        edgecommand(4) = cConvert.ToString(replaydevices(i).connectionid)
                        ' Edge commands carry replaydirection and the speed fraction rather than
                        ' the direction argument, and they carry neither the device options nor
                        ' the engine options.
                        edgecommand(5) = cConvert.ToString(replaydirection)
                        edgecommand(6) = cConvert.ToString(speednumerator)
                        edgecommand(7) = cConvert.ToString(speeddenominator)
                        edgecommand(8) = cConvert.ToString(paused)
                        edgecommand(9) = cConvert.ToString(replaydevices(i).recordlimit)
                        commandpacket = edgecommand
                    End If
                    commanders(replaydevices(i).servercontext).SendCommand(commandpacket, 0, True, -1, False)
                End If
            End If
        Next
        ' Only a positive timestamp updates the last sent stamp, so the 0 that Pause sends on edge
        ' storage does not upset the forward check.
        If timestamp > Nothing Then replaylasttimestamp = timestamp
        ' Every sync recomputes this flag, so the next mode 0 sync clears it.
        Me.istimesyncneeded = (mode = 1 AndAlso storageproperty = StorageEnum.ServerHDD)
    End Sub
    ''' <summary>
    ''' Runs every 40 ms. The local replaytimestamp receives the field's value through
    ''' syncclockcore's ByRef parameter, and SyncClock is raised outside the lock with refreshsync
    ''' True.
    ''' </summary>
    Private Sub showtimertickhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim replaytime As Date
        Dim replaytimestampchanged As Boolean
        Dim replaytimestamp As Long
        '------------------------------------------------------------------------------------------------------------------------
        'CRITICAL: PROTECT THE UPDATE OF THE REPLAY DEVICES FROM ACCESS WHILE THE REPLAY UPDATE IS PERFORMED FROM THE PLAYER
        replayhandle.WaitOne()
        replaytimestampchanged = syncclockcore(replaytimestamp, replaytime)
        replayhandle.Set()
        If replaytimestampchanged Then RaiseEvent SyncClock(replaytimestamp, replaytime, True)
    End Sub
    ''' <summary>
    ''' Must be called with replayhandle held. While no position is set it returns False and leaves
    ''' its arguments untouched; otherwise it copies the position out both as a stamp and as local
    ''' time. When a mode 1 server sync is pending, NeedClock is raised first so a handler can
    ''' replace the position before it is copied.
    ''' </summary>
    Private Function syncclockcore(ByRef timestamp As Long, ByRef time As Date) As Boolean
        '------------------------------------------------------------------------------------------------------------------------
        'VERIFIES THAT THE FIRST SAMPLE HAS BEEN SENT TO THE DEVICES
        If replaytimestamp = Nothing Then
            Return False
        End If

        '------------------------------------------------------------------------------------------------------------------------
        'VERIFIES THAT THE CLOCK HAS TO BE SYNCHRONIZED

        If istimesyncneeded Then
            RaiseEvent NeedClock(replaytimestamp)
        End If

        '---------------------------
        'GETS THE TIMESTAMP VALUE AND CONVERTS IT LOCALTIME
        timestamp = replaytimestamp
        time = Date.FromFileTimeUtc(replaytimestamp).ToLocalTime
        Return True
    End Function
    ''' <summary>
    ''' Must be called with replayhandle held. It sends one stats request for a server: loadstats
    ''' listing every prepared device for ServerHDD storage, or loadstats2 listing the chosen
    ''' devices otherwise. Both add id:limit pairs for prepared devices whose limit is above -1, and
    ''' with refreshlimits the limits are re-read first.
    ''' </summary>
    Private Sub getrecordstatcore(ByVal servercontext As Short, ByVal usercontext As Integer, ByVal forcedeviceid As Short, ByVal refreshlimits As Boolean)

        '------------------------------------------------------------------------------------------------------------------------
        'GETS THE ALL DEVICES FROM THE REPLAY DEVICES ARRAY

        'PROTOCOL VARIABLES
        Dim recdevices As String = ""
        Dim recordlimits As Dictionary(Of Short, Integer)
        Dim recordlimit As Integer
        Dim detailrecordlimits As String = ""
        Dim recordstats() As String

        'GETS THE CURRENT TIMEZONE
        Dim timezonename As String = TimeZone.CurrentTimeZone.StandardName
        If timezonename = Nothing Then timezonename = ""
        If storageproperty = StorageEnum.ServerHDD Then
            'IF THE SERVER IS NOT ALREADY CONTAINED IN THE SERVER DICTIONARY
            'ADDS THE COMMUNICATION NAME AND THE COMMUNICATION DEFINITION AND CREATES A NEW CHOSEN DEVICES COLLECTION
            If Not prepareddevices.ContainsKey(servercontext) Then Exit Sub
            recordlimits = prepareddevices(servercontext)

            Dim updaterecordlimits As Dictionary(Of Short, Integer)
            If refreshlimits Then
                updaterecordlimits = New Dictionary(Of Short, Integer)
            Else
                updaterecordlimits = Nothing
            End If
            ' For example, prepared limits {3: -1, 5: 30} give the device list 3,5 and the limit
            ' list 5:30.
            For Each recordlimitentry In recordlimits
                recdevices = recdevices & cConvert.ToString(recordlimitentry.Key) & ","
                If Not refreshlimits Then
                    recordlimit = recordlimitentry.Value
                Else
                    ' On a refresh the limit comes from GetCameraRecordLimit. Changed values are
                    ' collected and written back after the loop, so the dictionary is not modified
                    ' while it is being enumerated.
                    recordlimit = GetCameraRecordLimit(servercontext, recordlimitentry.Key, False)
                    If recordlimit <> recordlimitentry.Value Then updaterecordlimits.Add(recordlimitentry.Key, recordlimit)
                End If
                If recordlimit > -1 Then detailrecordlimits += cConvert.ToString(recordlimitentry.Key) & ":" & cConvert.ToString(recordlimit) & ","
            Next
            If refreshlimits Then
                For Each updaterecordlimit In updaterecordlimits
                    prepareddevices(servercontext)(updaterecordlimit.Key) = updaterecordlimit.Value
                    ' The new limit is also copied into the connected device's slot, so later
                    ' loadsample commands carry it.
                    updatereplayrecordlimit(servercontext, updaterecordlimit.Key, updaterecordlimit.Value)
                Next
            End If


            '------------------------------------------------------------------------------------------------------------------------
            'CREATES THE LOADSTATS COMMAND FOR EACH SERVER QUERY ACCORDING TO THE PROTOCOL
            recdevices = recdevices.TrimEnd(",")
            detailrecordlimits = detailrecordlimits.TrimEnd(",")
            If recdevices = "" Then Exit Sub
            ReDim recordstats(7)
            recordstats(0) = "media"
            recordstats(1) = "loadstats"
            recordstats(2) = cConvert.ToString(usercontext)
            recordstats(3) = "0"
            recordstats(4) = cConvert.ToString(extendedformat)
            recordstats(5) = recdevices
            recordstats(6) = detailrecordlimits
            recordstats(7) = timezonename
            '------------------------------------------------------------------------------------------------------------------------
        Else
            'IF THE SERVER IS NOT ALREADY CONTAINED IN THE SERVER DICTIONARY
            'ADDS THE COMMUNICATION NAME AND THE COMMUNICATION DEFINITION AND CREATES A NEW CHOSEN DEVICES COLLECTION
            'VERIFIES IF THE DEVICE LIST IS GENERATED BY USER OR DETAIL CONTEXT
            If forcedeviceid = Nothing Then
                ' With no forced device (0 counts as none, since it equals Nothing for Short), the
                ' list is the detail device if one is set, and nothing is sent when that device is
                ' on another server. Otherwise it is every connected device of this server,
                ' separated by spaces, such as 2 7.
                If detailservercontext > -1 Then
                    If detailservercontext <> servercontext Then Exit Sub
                    recdevices = cConvert.ToString(detaildeviceid)
                Else
                    For i As Integer = 0 To replaydeviceindex
                        If replaydevices(i).servercontext = servercontext Then
                            recdevices = recdevices & cConvert.ToString(replaydevices(i).deviceid) & " "
                        End If
                    Next
                End If
                recdevices = recdevices.TrimEnd
                If recdevices = "" Then Exit Sub
            Else
                ' ConnectDevice forces the newly connected device, so only that device is
                ' requested.
                recdevices = cConvert.ToString(forcedeviceid)
            End If

            ' Unlike the ServerHDD branch, a server with no prepared entry still gets the request,
            ' with an empty limits field.
            If prepareddevices.ContainsKey(servercontext) Then
                recordlimits = prepareddevices(servercontext)
                Dim updaterecordlimits As Dictionary(Of Short, Integer)
                If refreshlimits Then
                    updaterecordlimits = New Dictionary(Of Short, Integer)
                Else
                    updaterecordlimits = Nothing
                End If
                ' Limits are sent for every prepared device of the server, not only for the
                ' devices in the list.
                For Each recordlimitentry In recordlimits
                    If Not refreshlimits Then
                        recordlimit = recordlimitentry.Value
                    Else
                        recordlimit = GetCameraRecordLimit(servercontext, recordlimitentry.Key, False)
                        If recordlimit <> recordlimitentry.Value Then updaterecordlimits.Add(recordlimitentry.Key, recordlimit)
                    End If
                    If recordlimit > -1 Then detailrecordlimits += cConvert.ToString(recordlimitentry.Key) & ":" & cConvert.ToString(recordlimit) & ","
                Next
                If refreshlimits Then
                    For Each updaterecordlimit In updaterecordlimits
                        prepareddevices(servercontext)(updaterecordlimit.Key) = updaterecordlimit.Value
                        updatereplayrecordlimit(servercontext, updaterecordlimit.Key, updaterecordlimit.Value)
                    Next
                End If

            End If

            detailrecordlimits = detailrecordlimits.TrimEnd(",")

            'CREATES THE LOADSTATS COMMAND FOR EACH SERVER QUERY ACCORDING TO THE PROTOCOL

            ReDim recordstats(5)
            recordstats(0) = "media"
            recordstats(1) = "loadstats2"
            recordstats(2) = recdevices
            recordstats(3) = cConvert.ToString(usercontext)
            recordstats(4) = "0"
            recordstats(5) = detailrecordlimits
            '------------------------------------------------------------------------------------------------------------------------
        End If
        '------------------------------------------------------------------------------------------------------------------------
        'EXECUTES THE COMMAND
        commanders(servercontext).SendCommand(recordstats, 0, False, 0, False)
    End Sub
    ''' <summary>
    ''' Runs every stats interval, and also when Storage changes while the timer is running. Under
    ''' the lock it requests stats for each known server with refreshlimits True, so record limits
    ''' are re-read from GetCameraRecordLimit.
    ''' </summary>
    Private Sub recstattimertickhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        replayhandle.WaitOne()
        For Each servercontext In serverdictionary
            getrecordstatcore(servercontext.Key, usercontext, Nothing, True)
        Next
        replayhandle.Set()
    End Sub
    ''' <summary>
    ''' Returns Nothing, that is 0, when the server or the device was never prepared.
    ''' </summary>
    Private Function getpreparedrecordlimit(ByVal servercontext As Short, ByVal deviceid As Short) As Integer
        If Not prepareddevices.ContainsKey(servercontext) Then Return Nothing
        If Not prepareddevices(servercontext).ContainsKey(deviceid) Then Return Nothing
        Return prepareddevices(servercontext)(deviceid)
    End Function
    ''' <summary>
    ''' Updates the first connected slot that matches both server and device; a device that is only
    ''' prepared and not connected is left unchanged.
    ''' </summary>
    Private Sub updatereplayrecordlimit(ByVal servercontext As Short, ByVal deviceid As Short, ByVal recordlimit As Integer)
        For i As Integer = 0 To replaydeviceindex
            If replaydevices(i).servercontext = servercontext And replaydevices(i).deviceid = deviceid Then
                replaydevices(i).recordlimit = recordlimit
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' One connected device: its server context and id, the connection id sent with its samples (0
    ''' means it is skipped), and the record limit sent with its samples.
    ''' </summary>
    Private Structure sReplayContext
        Dim servercontext As Short
        Dim deviceid As Short
        Dim connectionid As Long
        Dim recordlimit As Integer
    End Structure
End Class
