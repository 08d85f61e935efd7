' Stand-in for one recorder server (a SERVERS row): its command connections (group 3) get its
' cServerDataSet and drive its cameras (PTZ, presets, tours, outputs, manual recording); its media
' connections (groups 4 and 5 receive, 7 sends push-to-talk audio) on the same port get the
' cameras' live pictures and what they recorded.
Imports solrenor
Imports solrenor.mStrings
Imports solrenoron

Public Class cRecorder
    Inherits cServerRole

    Private Class cMediaLink
        Public sender As pelbera.cMediaSender
        ' Raised by each new replay or download request, so that the one running stops.
        Public generation As Integer
        Public cameras As New List(Of cCamera)
        ' Group 4: live pictures; group 5 replays and downloads.
        Public live As Boolean
    End Class

    Public ReadOnly serverid As Short
    Public ReadOnly name As String
    Public ReadOnly port As Integer
    Public ReadOnly dataset As cServerDataSet

    Private ReadOnly owner As cStandInServer
    Private ReadOnly netmanager As New pelbera.cNetManager
    Public ReadOnly cameras As New Dictionary(Of Short, cCamera)
    Private ReadOnly links As New Dictionary(Of Long, cMediaLink)
    Private lastconnectionid As Long
    ' PTZ locks: device -> (client context, user internal id).
    Private ReadOnly ptzlocks As New Dictionary(Of Short, Integer())
    Private ReadOnly bookmarks As New List(Of String())
    ' The plates that the LPR add-on has on its lists: plate -> list (1..4).
    Private ReadOnly plates As New Dictionary(Of String, Integer)
    Private ReadOnly datahandle As New Object

    Public Sub New(ByVal owner As cStandInServer, ByVal serverid As Short, ByVal name As String, ByVal port As Integer, ByVal dataset As cServerDataSet)
        Me.owner = owner
        Me.serverid = serverid
        Me.name = name
        Me.port = port
        Me.dataset = dataset
        For Each device As cServerDataSet.DEVICESRow In dataset.DEVICES.Rows
            Dim streams() As cServerDataSet.STREAMSRow = DirectCast(dataset.STREAMS.Select("deviceid=" & device.id), cServerDataSet.STREAMSRow())
            Dim camera As New cCamera(device.id, device.name, If(streams.Length > 0, streams(0).primaryframerate, 0), device.recordingruleid > 0)
            For Each preset As cServerDataSet.PRESETSRow In dataset.PRESETS.Select("deviceid=" & device.id)
                camera.SetPreset(preset.id, False)
            Next
            AddHandler camera.RecordingChanged, AddressOf recordingchangedhandler
            cameras.Add(device.id, camera)
        Next
    End Sub

    Public Sub Start()
        netmanager.Open(Nothing, False)
        For Each camera In cameras.Values
            camera.Start()
        Next
        listen(port)
    End Sub

    Public Sub Close()
        closelistener()
        For Each camera In cameras.Values
            camera.Stop()
        Next
        For Each link In linkarray()
            link.sender.Close()
        Next
        netmanager.Close()
    End Sub

    Private Function linkarray() As cMediaLink()
        SyncLock links
            Return links.Values.ToArray
        End SyncLock
    End Function

    Protected Overrides Sub connectionhandler(ByVal socket As Net.Sockets.Socket, ByVal group As Integer)
        Select Case group
            Case 3
                commander.AddConnectionEx(socket)
            Case 4, 5, 7
                Dim link As New cMediaLink With {.live = (group = 4)}
                Dim id As Long = Threading.Interlocked.Increment(lastconnectionid)
                SyncLock links
                    links.Add(id, link)
                End SyncLock
                If group = 7 Then
                    Dim receiver As New pelbera.cTCPServerReceiver(0, socket, id, AddressOf mediadisconnectedhandler)
                    AddHandler receiver.SampleData, Sub(context, data, size)
                                                        SyncLock links
                                                            For Each camera In link.cameras
                                                                camera.PlayAudio()
                                                            Next
                                                        End SyncLock
                                                    End Sub
                    receiver.Setup(0, 0)
                    link.sender = receiver
                Else
                    ' Live pictures go out asynchronously and are dropped when the client falls
                    ' behind; replay and downloads wait for each sample to be sent.
                    link.sender = netmanager.CreateTCPSender(socket, group = 5, id, AddressOf mediadisconnectedhandler)
                    link.sender.SetBufferLevel(25, 10)
                End If
                ' The listener has sent 16 bytes already; the connection id completes the 24-byte
                ' control block that the client reads before the samples.
                Try
                    socket.Send(BitConverter.GetBytes(id))
                Catch ex As Exception
                    link.sender.Close()
                End Try
            Case Else
                socket.Close()
        End Select
    End Sub

    Private Sub mediadisconnectedhandler(ByVal sender As pelbera.cMediaSender, ByVal connectionid As Long)
        Dim link As cMediaLink = Nothing
        SyncLock links
            If Not links.TryGetValue(connectionid, link) Then Return
            links.Remove(connectionid)
            link.generation += 1
        End SyncLock
        For Each camera In cameras.Values
            camera.Unsubscribe(sender)
        Next
    End Sub

    Private Function getlink(ByVal connectionid As Long) As cMediaLink
        Dim link As cMediaLink = Nothing
        SyncLock links
            links.TryGetValue(connectionid, link)
        End SyncLock
        Return link
    End Function

    Protected Overrides Sub disconnected(ByVal clientcontext As Short)
        ' The PTZ locks of a client that went away are freed.
        SyncLock datahandle
            For Each entry In ptzlocks.Where(Function(l) l.Value(0) = clientcontext).ToList
                ptzlocks.Remove(entry.Key)
                commander.SendCommandToAll({"ptz", "unlock", cConvert.ToString(entry.Key)})
            Next
        End SyncLock
    End Sub

    Private Sub recordingchangedhandler(ByVal camera As cCamera)
        commander.SendCommandToAll({"states", "recording", recordingstates()})
    End Sub

    Private Function recordingstates() As String
        Return String.Join(",", cameras.Values.Select(Function(c) cConvert.ToString(c.deviceid) & "," & If(c.IsRecording, "1", "0")))
    End Function

    Protected Overrides Sub dispatch(ByVal values() As String, ByVal context As Short)
        Dim camera As cCamera = Nothing

        ' Until a client has the data set, it may only ask for it.
        If values(2) <> "dataset" AndAlso Not commander.IsConnectionValidated(context) Then Return

        Select Case values(2) & " " & values(3)

            Case "dataset get"
                ' dataset get server <version> <serverid> <offline> <sessionid>
                If values(4) <> "server" Then Return
                If Not owner.Licensed OrElse cConvert.ToShort(values(6)) <> serverid OrElse cConvert.ToLong(values(8)) <> owner.SessionId Then
                    send(context, "dataset", "get", "server", "", "error")
                    Return
                End If
                commander.ValidateConnection(context, True)
                SyncLock datahandle
                    send(context, "dataset", "get", "server", dataset.GetXml(), "ok")
                    send(context, "states", "recording", recordingstates())
                    send(context, "states", "live", String.Join(",", cameras.Keys.Select(Function(d) cConvert.ToString(d) & ",0")))
                    send(context, "timezone", cConvert.ToString(CInt(TimeZoneInfo.Local.BaseUtcOffset.TotalMinutes)), daylightinfo())
                    send(context, "ptz", "lockall", If(ptzlocks.Count = 0, "EMPTY", String.Join(",", ptzlocks.Select(Function(l) cConvert.ToString(l.Key) & "," & cConvert.ToString(l.Value(1))))))
                End SyncLock
                commander.SetDataStatus(context)

            Case "media open"
                ' media open <userid> <userinternalid> <deviceid> <connectionid> <mediatype> <priority>
                Dim link As cMediaLink = getlink(cConvert.ToLong(values(7)))
                If link Is Nothing OrElse Not cameras.TryGetValue(cConvert.ToShort(values(6)), camera) Then Return
                ' Media type 2 asks for the sound of the camera's microphone; from 4 on (window + 4,
                ' window + 10) a replay viewer asks, which gets only recorded samples.
                If link.live AndAlso cConvert.ToInteger(values(8)) < 4 Then camera.Subscribe(link.sender, values(8) = "2")

            Case "media close"
                ' media close <userid> <userinternalid> <deviceid> <connectionid> <mediatype>
                Dim link As cMediaLink = getlink(cConvert.ToLong(values(7)))
                If link Is Nothing OrElse Not cameras.TryGetValue(cConvert.ToShort(values(6)), camera) Then Return
                camera.Unsubscribe(link.sender)
                Threading.Interlocked.Increment(link.generation)

            Case "media upload"
                ' media upload <deviceid> <connectionid>: push-to-talk audio for the camera's speaker
                Dim link As cMediaLink = getlink(cConvert.ToLong(values(5)))
                If link Is Nothing OrElse Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then Return
                SyncLock links
                    link.cameras.Add(camera)
                End SyncLock

            Case "media loadsample"
                ' media loadsample <deviceid> <timestamp> <connectionid> <options> <direction> <recordlimit> <engineoptions>
                replay(values(4), values(5), values(6), cConvert.ToInteger(values(8)), 1, 1, False, False, 0)

            Case "media loadsample2"
                ' media loadsample2 <deviceid> <timestamp> <connectionid> <direction> <numerator> <denominator> <paused> <recordlimit>
                replay(values(4), values(5), values(6), cConvert.ToInteger(values(7)), cConvert.ToInteger(values(8)), cConvert.ToInteger(values(9)), cConvert.ToBool(values(10)), False, 0)

            Case "media load", "media load2"
                ' media load <userid> <userinternalid> <deviceid> <firststamp> <laststamp> <connectionid> <timelapse> <recordlimit>
                replay(values(6), values(7), values(9), 1, 1, 1, False, True, cConvert.ToInteger(values(10)), cConvert.ToLong(values(8)))

            Case "media loadstats"
                ' media loadstats <usercontext> <sessionid> <extended> <devices> <recordlimits> <timezone>:
                ' answered in the plain format (two-minute masks) whatever is asked, so flagged 0
                Dim devices = values(7).Split(","c).Select(Function(d) cConvert.ToShort(d))
                send(context, "media", "loadstats", values(4), values(5), recordstats(devices), "0")

            Case "media loadstats2"
                ' media loadstats2 <devices> <usercontext> <sessionid> <recordlimits>
                For Each device In values(4).Split(" "c)
                    send(context, "media", "loadstats2", device, values(5), values(6), recordstats({cConvert.ToShort(device)}), "0")
                Next

            Case "media loadevents"
                ' media loadevents <deviceid> <firststamp> <laststamp>: the events of the device in that span
                Dim first As Long = cConvert.ToLong(values(5)), last As Long = cConvert.ToLong(values(6))
                Dim rows = owner.GetDeviceEvents(serverid, cConvert.ToShort(values(4))) _
                    .Where(Function(e) e.time.ToFileTimeUtc >= first AndAlso e.time.ToFileTimeUtc <= last) _
                    .Select(Function(e) AJoin(0, cConvert.ToString(e.time.ToFileTimeUtc), e.usermessage)).ToArray
                send(context, "media", "loadevents", values(4), values(5), values(6), AJoin(1, rows))

            Case "media loadbookmarks"
                ' media loadbookmarks <deviceid> <firststamp> <laststamp>
                Dim first As Long = cConvert.ToLong(values(5)), last As Long = cConvert.ToLong(values(6))
                Dim rows As String()
                SyncLock datahandle
                    rows = bookmarks.Where(Function(b) b(0) = values(4) AndAlso cConvert.ToLong(b(1)) >= first AndAlso cConvert.ToLong(b(1)) <= last) _
                        .Select(Function(b) AJoin(0, b(1), b(2), b(3))).ToArray
                End SyncLock
                send(context, "media", "loadbookmarks", values(4), values(5), values(6), AJoin(1, rows))

            Case "ptz pantilt", "ptz zoom", "ptz gotopreset", "ptz runtour"
                If Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then Return
                ptz(values, context, camera)

            Case "ptzconfig setpreset"
                ' ptzconfig setpreset <deviceid> <presetid> <type> <name> <userid> <userinternalid>; an empty name removes it
                If Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then Return
                Dim presetid As Short = cConvert.ToShort(values(5))
                SyncLock datahandle
                    Dim rows() As cServerDataSet.PRESETSRow = DirectCast(dataset.PRESETS.Select("deviceid=" & camera.deviceid & " AND id=" & presetid), cServerDataSet.PRESETSRow())
                    If values(7) = "" Then
                        For Each row In rows
                            dataset.PRESETS.RemovePRESETSRow(row)
                        Next
                    Else
                        Dim row As cServerDataSet.PRESETSRow = If(rows.Length > 0, rows(0), dataset.PRESETS.NewPRESETSRow)
                        row.deviceid = camera.deviceid
                        row.id = presetid
                        row.type = cConvert.ToShort(values(6))
                        row.name = values(7)
                        If rows.Length = 0 Then dataset.PRESETS.AddPRESETSRow(row)
                    End If
                    camera.SetPreset(presetid, values(7) = "")
                End SyncLock
                owner.Save()
                commander.SendCommandToAll({"ptzconfig", "setpreset", values(4), values(5), values(6), values(7), values(8), values(9)})

            Case "ptztour add"
                ' ptztour add <deviceid> <name>
                If Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then Return
                Dim tourid As Integer
                SyncLock datahandle
                    tourid = 1 + dataset.TOURS.Rows.Cast(Of cServerDataSet.TOURSRow).Select(Function(t) t.id).DefaultIfEmpty(0).Max
                    Dim row As cServerDataSet.TOURSRow = DirectCast(dataset.TOURS.NewRow, cServerDataSet.TOURSRow)
                    ' The least resume time that the client's tour editor takes (10..3600 s).
                    row.id = tourid : row.deviceid = camera.deviceid : row.name = values(5) : row.resumetime = 10 : row.random = 0
                    dataset.TOURS.AddTOURSRow(row)
                End SyncLock
                owner.Save()
                commander.SendCommandToAll({"ptztour", "add", cConvert.ToString(tourid), values(4), values(5), "10"})

            Case "ptztour update"
                ' ptztour update <tourid> <deviceid> <tourdata> <resumetime> <random>; tourdata rows: presetid, speed, delay
                SyncLock datahandle
                    Dim tours() As cServerDataSet.TOURSRow = DirectCast(dataset.TOURS.Select("id=" & cConvert.ToInteger(values(4)) & " AND deviceid=" & cConvert.ToShort(values(5))), cServerDataSet.TOURSRow())
                    If tours.Length = 0 Then Return
                    removetouractions(tours(0))
                    Dim rows() As String = If(values(6) = "", New String() {}, ASplit(1, values(6)))
                    For index As Integer = 0 To rows.Length - 1
                        Dim fields() As String = ASplit(0, rows(index))
                        Dim row As cServerDataSet.TOURACTIONSRow = dataset.TOURACTIONS.NewTOURACTIONSRow
                        row.tourid = tours(0).id : row.deviceid = tours(0).deviceid : row.actionid = index + 1
                        row.presetid = cConvert.ToInteger(fields(0)) : row.presettype = 0
                        row.speed = cConvert.ToInteger(fields(1)) : row.delay = cConvert.ToInteger(fields(2))
                        dataset.TOURACTIONS.AddTOURACTIONSRow(row)
                    Next
                    tours(0).resumetime = cConvert.ToInteger(values(7))
                    tours(0).random = cConvert.ToInteger(values(8))
                End SyncLock
                owner.Save()
                commander.SendCommandToAll({"ptztour", "update", values(4), values(5), values(6), values(7), values(8)})

            Case "ptztour remove"
                ' ptztour remove <tourid> <deviceid>
                SyncLock datahandle
                    For Each tour As cServerDataSet.TOURSRow In dataset.TOURS.Select("id=" & cConvert.ToInteger(values(4)) & " AND deviceid=" & cConvert.ToShort(values(5)))
                        removetouractions(tour)
                        dataset.TOURS.RemoveTOURSRow(tour)
                    Next
                    For Each device As cServerDataSet.DEVICESRow In dataset.DEVICES.Select("id=" & cConvert.ToShort(values(5)) & " AND tourid=" & cConvert.ToInteger(values(4)))
                        device.tourid = 0
                        If cameras.TryGetValue(device.id, camera) Then camera.RunTour(Nothing)
                    Next
                End SyncLock
                owner.Save()
                commander.SendCommandToAll({"ptztour", "remove", values(4), values(5)})

            Case "ptzspecial function"
                ' ptzspecial function <deviceid> <functionid> <state> <userid> <userinternalid> <source>
                If cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then camera.SetFunction(cConvert.ToInteger(values(5)), values(6) = "1")

            Case "addon lpr"
                ' addon lpr plate update <list> <plate> <source> <uuid>: the plate goes on the list, list 0 takes it off
                If values(4) & " " & values(5) <> "plate update" Then Return
                SyncLock datahandle
                    If values(6) = "0" Then plates.Remove(values(7)) Else plates(values(7)) = cConvert.ToInteger(values(6))
                End SyncLock
                send(context, "addon", "lpr", "plate", "updateresult", values(8), values(9), "ok")

            Case "output pulse"
                ' output pulse <deviceid> <output> <pulsetime s>
                If Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then Return
                camera.PulseOutput(cConvert.ToInteger(values(5)), cConvert.ToInteger(values(6)))
                owner.AddDeviceEvent(Me, camera, "output " & values(5) & " pulsed for " & values(6) & " s")

            Case "device manualrecordingstart", "device manualrecordingstop"
                ' device manualrecordingstart <deviceid> <livecontext> <seconds> <userid> <userinternalid>
                ' device manualrecordingstop <deviceid> <livecontext> <userid> <userinternalid>
                Dim start As Boolean = values(3) = "manualrecordingstart"
                Dim result As String
                If Not cameras.TryGetValue(cConvert.ToShort(values(4)), camera) Then
                    result = "error"
                ElseIf If(start, camera.StartManualRecording(cConvert.ToInteger(values(6))), camera.StopManualRecording()) Then
                    result = "ok"
                    owner.AddDeviceEvent(Me, camera, "manual recording " & If(start, "started", "stopped") & " by " & owner.GetUserName(cConvert.ToInteger(values(If(start, 7, 6)))))
                Else
                    result = If(start, "isrunning", "notrunning")
                End If
                send(context, "device", values(3), values(4), values(5), result)

            Case "bookmark create"
                ' bookmark create <deviceid> <time> <userinternalid> <name> <text> <livecontext>
                If Not cameras.ContainsKey(cConvert.ToShort(values(4))) Then
                    send(context, "bookmark", "createresult", values(9), "error")
                    Return
                End If
                SyncLock datahandle
                    bookmarks.Add({values(4), values(5), values(7), values(8)})
                End SyncLock
                send(context, "bookmark", "createresult", values(9), "ok")

        End Select
    End Sub

    Private Sub removetouractions(ByVal tour As cServerDataSet.TOURSRow)
        For Each action As cServerDataSet.TOURACTIONSRow In dataset.TOURACTIONS.Select("tourid=" & tour.id & " AND deviceid=" & tour.deviceid)
            dataset.TOURACTIONS.RemoveTOURACTIONSRow(action)
        Next
    End Sub

    Private Sub ptz(ByVal values() As String, ByVal context As Short, ByVal camera As cCamera)
        ' ptz pantilt <deviceid> <pan> <tilt> <userid> <userinternalid> <priority>
        ' ptz zoom <deviceid> <speed> <userid> <userinternalid> <priority>
        ' ptz gotopreset <deviceid> <presetid> <type> <speed> <userid> <userinternalid> <priority>
        ' ptz runtour <deviceid> <tourid> <userid> <userinternalid> <priority>
        Dim userfield As Integer = If(values(3) = "pantilt", 7, If(values(3) = "gotopreset", 8, 6))
        Dim internalid As Integer = cConvert.ToInteger(values(userfield + 1))
        Dim lock() As Integer = Nothing

        SyncLock datahandle
            ' A camera moved by another client stays its until that client stops it.
            If ptzlocks.TryGetValue(camera.deviceid, lock) AndAlso lock(0) <> context Then Return
            Select Case values(3)
                Case "pantilt"
                    camera.Move(cConvert.ToInteger(values(5)), cConvert.ToInteger(values(6)))
                Case "zoom"
                    camera.Zoom(cConvert.ToInteger(values(5)))
                Case "gotopreset"
                    camera.GotoPreset(cConvert.ToInteger(values(5)))
                Case "runtour"
                    Dim tourid As Integer = cConvert.ToInteger(values(5))
                    Dim steps As List(Of Integer()) = dataset.TOURACTIONS.Select("tourid=" & tourid & " AND deviceid=" & camera.deviceid, "actionid") _
                        .Cast(Of cServerDataSet.TOURACTIONSRow).Select(Function(a) New Integer() {a.presetid, a.speed, a.delay}).ToList
                    camera.RunTour(steps)
                    For Each device As cServerDataSet.DEVICESRow In dataset.DEVICES.Select("id=" & camera.deviceid)
                        device.tourid = tourid
                    Next
                    commander.SendCommandToAll({"ptz", "runtour", values(4), values(5), values(6), values(7)})
                    Return
            End Select
            Dim moving As Boolean = values(3) <> "gotopreset" AndAlso cConvert.ToInteger(values(5)) <> 0 OrElse (values(3) = "pantilt" AndAlso cConvert.ToInteger(values(6)) <> 0)
            If moving AndAlso lock Is Nothing Then
                ptzlocks(camera.deviceid) = {context, internalid}
                commander.SendCommandToAll({"ptz", "lock", values(4), cConvert.ToString(internalid)})
            ElseIf Not moving AndAlso lock IsNot Nothing Then
                ptzlocks.Remove(camera.deviceid)
                commander.SendCommandToAll({"ptz", "unlock", values(4)})
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sends recorded samples of a camera on a media connection from a time stamp on, in a
    ''' direction, at a speed (numerator / denominator of real time); a paused replay sends the one
    ''' picture at the time stamp. A download (tofirst) sends everything up to laststamp at once, at
    ''' most one picture per timelapse seconds when timelapse is above 0, then the end marker.
    ''' </summary>
    Private Sub replay(ByVal device As String, ByVal timestamp As String, ByVal connectionid As String, ByVal direction As Integer, ByVal numerator As Integer, ByVal denominator As Integer, ByVal paused As Boolean, ByVal download As Boolean, ByVal timelapse As Integer, Optional ByVal laststamp As Long = Long.MaxValue)
        Dim camera As cCamera = Nothing
        Dim link As cMediaLink = getlink(cConvert.ToLong(connectionid))
        If link Is Nothing OrElse Not cameras.TryGetValue(cConvert.ToShort(device), camera) Then Return
        Dim generation As Integer = Threading.Interlocked.Increment(link.generation)
        Dim first As Long = cConvert.ToLong(timestamp)
        Dim samples As List(Of cSample)
        If download Then
            samples = camera.GetRecording(first, laststamp)
        ElseIf direction < 0 Then
            samples = camera.GetRecording(0, first)
            samples.Reverse()
        Else
            samples = camera.GetRecording(first, Long.MaxValue)
        End If
        If numerator <= 0 Then numerator = 1
        If denominator <= 0 Then denominator = 1

        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Dim lasttime As Long = Long.MinValue
                For index As Integer = 0 To samples.Count - 1
                    If link.generation <> generation Then Return
                    Dim sample As cSample = samples(index)
                    If download Then
                        If timelapse > 0 AndAlso lasttime <> Long.MinValue AndAlso sample.absolutetimestamp - lasttime < timelapse * 10000000L Then Continue For
                        lasttime = sample.absolutetimestamp
                    ElseIf index > 0 Then
                        Dim wait As Long = Math.Abs(sample.relativetimestamp - samples(index - 1).relativetimestamp) * denominator \ numerator \ 10000
                        Threading.Thread.Sleep(CInt(Math.Min(wait, 5000)))
                    End If
                    If link.sender.SendSample(sample) < 0 Then Return
                    If paused Then Return
                Next
                If download AndAlso link.generation = generation Then
                    Dim marker As New cSample
                    ReDim marker.samplebuffer(cSample.HEADERSIZE - 1)
                    link.sender.SendSample(marker)
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' The recording statistics of devices: rows of day (yyyymmdd, local time), device id and 24
    ''' hour values, each a bit mask whose bit n is set when the camera recorded minutes 2n and 2n+1
    ''' of the hour from their start on; the first element is the number of rows.
    ''' </summary>
    Private Function recordstats(ByVal devices As IEnumerable(Of Short)) As String
        Dim rows As New List(Of String)
        For Each deviceid In devices
            Dim camera As cCamera = Nothing
            If Not cameras.TryGetValue(deviceid, camera) Then Continue For
            Dim days As New SortedDictionary(Of Integer, UInteger())
            Dim samples As List(Of cSample) = camera.GetRecording(0, Long.MaxValue)
            For Each sample In samples
                Dim time As Date = Date.FromFileTimeUtc(sample.absolutetimestamp).ToLocalTime
                ' The two minutes in which the recording begins are only partly recorded: left out.
                If time.AddTicks(-time.Ticks Mod TimeSpan.TicksPerMinute).AddMinutes(-(time.Minute Mod 2)).ToFileTime < samples(0).absolutetimestamp Then Continue For
                Dim day As Integer = time.Year * 10000 + time.Month * 100 + time.Day
                If Not days.ContainsKey(day) Then days.Add(day, New UInteger(23) {})
                days(day)(time.Hour) = days(day)(time.Hour) Or (1UI << (time.Minute \ 2))
            Next
            For Each day In days
                rows.Add(AJoin(0, {cConvert.ToString(day.Key), cConvert.ToString(deviceid)}.Concat(day.Value.Select(Function(h) cConvert.ToString(h))).ToArray))
            Next
        Next
        rows.Insert(0, cConvert.ToString(rows.Count))
        Return AJoin(1, rows.ToArray)
    End Function

    ''' <summary>The daylight saving periods of this year and the next: year:M.d.H.m:M.d.H.m:minutes, comma separated.</summary>
    Private Shared Function daylightinfo() As String
        Dim items As New List(Of String)
        For year As Integer = Date.Now.Year To Date.Now.Year + 1
            Dim changes As Globalization.DaylightTime = TimeZone.CurrentTimeZone.GetDaylightChanges(year)
            If changes.Delta.Ticks = 0 Then Continue For
            items.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "{0}:{1:M.d.H.m}:{2:M.d.H.m}:{3}", year, changes.Start, changes.End, CInt(changes.Delta.TotalMinutes)))
        Next
        Return String.Join(",", items)
    End Function

End Class
