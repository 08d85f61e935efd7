' Stand-in for a camera on a recorder server: it renders its own pictures (the device's name,
' the clock and a mark that its PTZ moves) as JPEG, hands them out as MJPEG samples with the
' 28-byte header, and keeps the samples that it records so that replay and downloads can read
' them back. Its microphone hears a beep at each full second (8 kHz mu-law); its speaker plays
' push-to-talk audio.
Imports System.Drawing.Imaging
Imports solrenoron

Public Class cCamera

    Private Const WIDTH As Integer = 320
    Private Const HEIGHT As Integer = 240
    ' How long recorded samples are kept, in minutes.
    Public Const RECORDMINUTES As Integer = 10

    Public Class cPosition
        Public x As Double = 0.5
        Public y As Double = 0.5
        Public zoom As Double = 1
    End Class

    Public ReadOnly deviceid As Short
    Public ReadOnly name As String
    Private ReadOnly framerate As Integer
    Private ReadOnly continuous As Boolean

    Private position As New cPosition
    Private panspeed, tiltspeed, zoomspeed As Double
    Private presets As New Dictionary(Of Integer, cPosition)
    Private tour As List(Of Integer())
    Private tourindex As Integer
    Private tournext As Date
    Private manualuntil As Date = Date.MinValue
    Private outputuntil As New Dictionary(Of Integer, Date)
    Private functions As New HashSet(Of Integer)
    Private lastaudio As Date = Date.MinValue

    Private ReadOnly recording As New List(Of cSample)
    Private ReadOnly subscribers As New List(Of pelbera.cMediaSender)
    Private ReadOnly listeners As New List(Of pelbera.cMediaSender)
    Private ReadOnly statehandle As New Object
    ' libgdiplus draws text through pango, which takes one thread at a time.
    Private Shared ReadOnly renderhandle As New Object
    Private ReadOnly clock As Stopwatch = Stopwatch.StartNew()
    Private lasttick As Double
    Private timer As Threading.Timer
    Private ticking As Integer
    Private wasrecording As Boolean

    ''' <summary>Raised when the camera starts or stops recording (a manual recording begins or ends).</summary>
    Public Event RecordingChanged(ByVal sender As cCamera)

    ''' <summary>continuous: the device has a recording rule, so every frame is recorded.</summary>
    Public Sub New(ByVal deviceid As Short, ByVal name As String, ByVal framerate As Integer, ByVal continuous As Boolean)
        Me.deviceid = deviceid
        Me.name = name
        Me.framerate = If(framerate > 0, framerate, 5)
        Me.continuous = continuous
    End Sub

    Public Sub Start()
        timer = New Threading.Timer(AddressOf tick, Nothing, 0, 1000 \ framerate)
    End Sub

    Public Sub [Stop]()
        If timer IsNot Nothing Then timer.Dispose()
    End Sub

    Public ReadOnly Property IsRecording As Boolean
        Get
            SyncLock statehandle
                Return continuous OrElse Date.UtcNow < manualuntil
            End SyncLock
        End Get
    End Property

    ''' <summary>The sender gets the pictures, or with sound the microphone's audio.</summary>
    Public Sub Subscribe(ByVal sender As pelbera.cMediaSender, Optional ByVal sound As Boolean = False)
        Dim receivers = If(sound, listeners, subscribers)
        SyncLock receivers
            If Not receivers.Contains(sender) Then receivers.Add(sender)
        End SyncLock
    End Sub

    Public Sub Unsubscribe(ByVal sender As pelbera.cMediaSender)
        For Each receivers In {subscribers, listeners}
            SyncLock receivers
                receivers.Remove(sender)
            End SyncLock
        Next
    End Sub

    ''' <summary>Continuous PTZ move: pan and tilt speeds (0, 0 stops).</summary>
    Public Sub Move(ByVal pan As Integer, ByVal tilt As Integer)
        SyncLock statehandle
            panspeed = pan / 1000.0
            tiltspeed = -tilt / 1000.0
            tour = Nothing
        End SyncLock
    End Sub

    Public Sub Zoom(ByVal speed As Integer)
        SyncLock statehandle
            zoomspeed = speed / 100.0
            tour = Nothing
        End SyncLock
    End Sub

    Public Sub SetPreset(ByVal presetid As Integer, ByVal remove As Boolean)
        SyncLock statehandle
            If remove Then
                presets.Remove(presetid)
            Else
                presets(presetid) = New cPosition With {.x = position.x, .y = position.y, .zoom = position.zoom}
            End If
        End SyncLock
    End Sub

    ''' <summary>Moves to a stored preset; False when the camera holds no such preset.</summary>
    Public Function GotoPreset(ByVal presetid As Integer) As Boolean
        SyncLock statehandle
            tour = Nothing
            Return gotopresetcore(presetid)
        End SyncLock
    End Function

    Private Function gotopresetcore(ByVal presetid As Integer) As Boolean
        Dim target As cPosition = Nothing
        If Not presets.TryGetValue(presetid, target) Then Return False
        position = New cPosition With {.x = target.x, .y = target.y, .zoom = target.zoom}
        panspeed = 0 : tiltspeed = 0 : zoomspeed = 0
        Return True
    End Function

    ''' <summary>Runs a tour: each step is {presetid, speed, delay in seconds}; Nothing or empty stops it.</summary>
    Public Sub RunTour(ByVal steps As List(Of Integer()))
        SyncLock statehandle
            tour = If(steps IsNot Nothing AndAlso steps.Count > 0, steps, Nothing)
            tourindex = 0
            tournext = Date.UtcNow
        End SyncLock
    End Sub

    ''' <summary>Starts a manual recording for seconds; False when one is running already.</summary>
    Public Function StartManualRecording(ByVal seconds As Integer) As Boolean
        SyncLock statehandle
            If Date.UtcNow < manualuntil Then Return False
            manualuntil = Date.UtcNow.AddSeconds(seconds)
        End SyncLock
        Return True
    End Function

    Public Function StopManualRecording() As Boolean
        SyncLock statehandle
            If Date.UtcNow >= manualuntil Then Return False
            manualuntil = Date.MinValue
        End SyncLock
        Return True
    End Function

    Public Sub PulseOutput(ByVal output As Integer, ByVal seconds As Integer)
        SyncLock statehandle
            outputuntil(output) = Date.UtcNow.AddSeconds(seconds)
        End SyncLock
    End Sub

    Public Sub SetFunction(ByVal id As Integer, ByVal state As Boolean)
        SyncLock statehandle
            If state Then functions.Add(id) Else functions.Remove(id)
        End SyncLock
    End Sub

    ''' <summary>Push-to-talk audio for the camera's speaker.</summary>
    Public Sub PlayAudio()
        SyncLock statehandle
            lastaudio = Date.UtcNow
        End SyncLock
    End Sub

    ''' <summary>When the speaker last played push-to-talk audio.</summary>
    Public ReadOnly Property AudioPlayedAt As Date
        Get
            SyncLock statehandle
                Return lastaudio
            End SyncLock
        End Get
    End Property

    ''' <summary>The recorded samples whose absolute time stamps lie in first..last, oldest first.</summary>
    Public Function GetRecording(ByVal first As Long, ByVal last As Long) As List(Of cSample)
        SyncLock recording
            Return recording.FindAll(Function(s) s.absolutetimestamp >= first AndAlso s.absolutetimestamp <= last)
        End SyncLock
    End Function

    Private Sub tick(ByVal state As Object)
        ' A tick that finds the previous one still running is skipped.
        If Threading.Interlocked.CompareExchange(ticking, 1, 0) = 1 Then Return
        Try
            Dim sample As cSample = renderframe()
            Dim recordingnow As Boolean = IsRecording
            If recordingnow <> wasrecording Then
                wasrecording = recordingnow
                RaiseEvent RecordingChanged(Me)
            End If
            If recordingnow Then
                SyncLock recording
                    recording.Add(sample)
                    Dim oldest As Long = Date.UtcNow.AddMinutes(-RECORDMINUTES).ToFileTimeUtc
                    Dim count As Integer = recording.FindIndex(Function(s) s.absolutetimestamp >= oldest)
                    If count > 0 Then recording.RemoveRange(0, count)
                End SyncLock
            End If
            For Each receivers In {subscribers, listeners}
                Dim targets() As pelbera.cMediaSender
                SyncLock receivers
                    receivers.RemoveAll(Function(s) Not s.Connected)
                    targets = receivers.ToArray
                End SyncLock
                Dim outgoing As cSample = If(receivers Is listeners AndAlso targets.Length > 0, rendersound(), sample)
                For Each receiver In targets
                    receiver.SendSample(outgoing)
                Next
            Next
        Finally
            ticking = 0
        End Try
    End Sub

    Private Function renderframe() As cSample
        Dim now As Date = Date.UtcNow
        Dim seconds As Double = clock.Elapsed.TotalSeconds
        Dim view As cPosition
        Dim labels As New List(Of String)
        Dim recordingflag As Boolean = IsRecording

        SyncLock statehandle
            Dim elapsed As Double = seconds - lasttick
            lasttick = seconds
            If tour IsNot Nothing AndAlso now >= tournext Then
                Dim tourstep() As Integer = tour(tourindex)
                gotopresetcore(tourstep(0))
                tournext = now.AddSeconds(Math.Max(1, tourstep(2)))
                tourindex = (tourindex + 1) Mod tour.Count
            End If
            position.x = Math.Min(1, Math.Max(0, position.x + panspeed * elapsed))
            position.y = Math.Min(1, Math.Max(0, position.y + tiltspeed * elapsed))
            position.zoom = Math.Min(4, Math.Max(0.5, position.zoom + zoomspeed * elapsed))
            view = New cPosition With {.x = position.x, .y = position.y, .zoom = position.zoom}
            For Each output In outputuntil
                If now < output.Value Then labels.Add("OUT " & output.Key)
            Next
            For Each id In functions
                labels.Add("F" & id)
            Next
            If (now - lastaudio).TotalSeconds < 1 Then labels.Add("AUDIO")
        End SyncLock

        Dim jpeg() As Byte
        SyncLock renderhandle
            Using picture As New Bitmap(WIDTH, HEIGHT), g As Graphics = Graphics.FromImage(picture)
                g.Clear(Color.FromArgb(24, 40, 56))
                Dim size As Single = CSng(16 * view.zoom)
                Dim markx As Single = CSng(view.x * (WIDTH - 1)), marky As Single = CSng(view.y * (HEIGHT - 1))
                g.FillEllipse(Brushes.Orange, markx - size, marky - size, 2 * size, 2 * size)
                ' A dot that circles once a second shows that the picture is live.
                Dim angle As Double = (seconds Mod 1) * 2 * Math.PI
                g.FillEllipse(Brushes.White, CSng(WIDTH - 24 + 10 * Math.Cos(angle)) - 3, CSng(HEIGHT - 24 + 10 * Math.Sin(angle)) - 3, 6, 6)
                Using font As New Font(FontFamily.GenericSansSerif, 10)
                    g.DrawString(name, font, Brushes.White, 4, 4)
                    g.DrawString(now.ToLocalTime.ToString("yyyy-MM-dd HH:mm:ss.ff"), font, Brushes.White, 4, HEIGHT - 20)
                    If recordingflag Then g.DrawString("REC", font, Brushes.Red, WIDTH - 40, 4)
                    g.DrawString(String.Join(" ", labels), font, Brushes.Yellow, 4, 22)
                End Using
                Using stream As New IO.MemoryStream
                    picture.Save(stream, ImageFormat.Jpeg)
                    jpeg = stream.ToArray
                End Using
            End Using
        End SyncLock

        Return makesample(now, VideoSubTypeEnum.MSMJPEG, MediaTypeEnum.Video, jpeg)
    End Function

    ''' <summary>The sound of one frame's time: 1 kHz in the first 100 ms of each second, else silence.</summary>
    Private Function rendersound() As cSample
        Dim first As Double = clock.Elapsed.TotalSeconds
        Dim sound(8000 \ framerate - 1) As Byte
        For i As Integer = 0 To sound.Length - 1
            Dim t As Double = first + i / 8000
            sound(i) = mulaw(If(t Mod 1 < 0.1, CInt(8000 * Math.Sin(2 * Math.PI * 1000 * t)), 0))
        Next
        Return makesample(Date.UtcNow, AudioSubTypeEnum.MULAW, MediaTypeEnum.Audio, sound)
    End Function

    ''' <summary>G.711 mu-law of a 16-bit sample.</summary>
    Private Shared Function mulaw(ByVal value As Integer) As Byte
        Dim sign As Integer = If(value < 0, &H80, 0)
        Dim magnitude As Integer = Math.Min(Math.Abs(value), 32635) + &H84
        Dim exponent As Integer = 7
        While exponent > 0 AndAlso (magnitude And (&H80 << exponent)) = 0
            exponent -= 1
        End While
        Return CByte(Not (sign Or (exponent << 4) Or ((magnitude >> (exponent + 3)) And &HF)) And &HFF)
    End Function

    ''' <summary>A sample with the 28-byte header in front of the body.</summary>
    Private Function makesample(ByVal now As Date, ByVal subtype As Integer, ByVal mediatype As MediaTypeEnum, ByVal body() As Byte) As cSample
        Dim buffer(cSample.HEADERSIZE + body.Length - 1) As Byte
        buffer(2) = CByte(subtype)
        buffer(3) = CByte(mediatype)
        BitConverter.GetBytes(now.ToFileTimeUtc).CopyTo(buffer, 6)
        BitConverter.GetBytes(buffer.Length).CopyTo(buffer, 14)
        BitConverter.GetBytes(clock.Elapsed.Ticks).CopyTo(buffer, 18)
        body.CopyTo(buffer, cSample.HEADERSIZE)
        Dim sample As cSample = cSample.FromHeader(buffer, False, 0)
        sample.samplebuffer = buffer
        Return sample
    End Function

End Class
