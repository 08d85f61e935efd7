''' <summary>
''' The Recordings window: lists the recordings, bookmarks, events and metadata that the server
''' answers hand it, one row per item, and asks the program to replay or download the recording of
''' the row chosen.
''' </summary>
Public Class fReplay2
    Inherits telmevia.fSkin

    Public Event OpenSnapshotForm()
    Public Event SaveSnapshot(ByVal serverid As Short, ByVal servername As String, ByVal deviceid As Short, ByVal devicename As String, ByVal snapshotdate As Date, ByVal snapshotbitmap() As Byte, ByVal snapshotbitmapsize As Integer)
    Public Event SetCustomFilter(ByVal firstdate As Date)
    ''' <summary>
    ''' Raised by the Download button with allowsplit True and storage MEDIA.
    ''' </summary>
    Public Event MediaDownload(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal allowsplit As Boolean, ByVal storage As ats.StorageEnum)
    Public Event OpenDownloadManager()
    ''' <summary>
    ''' Raised with the first stamp of the chosen row, from the Replay button or a double click.
    ''' </summary>
    Public Event ReplayDevice(ByVal servercontext As Short, ByVal deviceid As Short, ByVal timestamp As Long)
    Public Event ReplayEvent(ByVal eventsourceid As Integer, ByVal timestamp As Long)

    Friend WithEvents ListView1 As ListView
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button

    ''' <summary>
    ''' What a row stands for: a device's recording between two stamps (UTC FILETIME; deviceid -1
    ''' when the row names no device).
    ''' </summary>
    Private Class cItem
        ''' <summary>
        ''' The index into ats.commanders and ats.servers, which is the server id minus 1; -1 when
        ''' the row names no server.
        ''' </summary>
        Public servercontext As Short
        Public deviceid As Short = -1
        ''' <summary>
        ''' Both stamps are 0 when the row has no time.
        ''' </summary>
        Public firststamp As Long
        Public laststamp As Long
    End Class

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' The requests go out when the window loads, and the callbacks fill the list as the
        ' answers arrive.
        requestdata()
    End Sub

    ''' <summary>
    ''' Asks each online recorder for the recording statistics of its devices (user context 10, the
    ''' Recordings window's) and for their bookmarks and events up to now.
    ''' </summary>
    Private Sub requestdata()
        ' The current UTC time as a FILETIME, the end bound of the bookmark and event requests.
        Dim now As String = cConvert.ToString(Date.UtcNow.ToFileTimeUtc())
        Dim timezonename As String = TimeZone.CurrentTimeZone.StandardName

        ' A missing zone name is sent as an empty string.
        If timezonename Is Nothing Then timezonename = ""
        For Each id As Short In ats.serverids
            ' Server ids start at 1, so id 1 uses context 0.
            Dim servercontext As Short = CShort(id - 1)
            Dim commander As cCommander = ats.commanders(servercontext)
            ' Servers without a commander, unknown servers and offline servers are skipped without
            ' a request.
            If commander Is Nothing OrElse ats.servers(servercontext) Is Nothing OrElse Not ats.servers(servercontext).online Then Continue For
            Dim devices As String() = ats.servers(servercontext).serverdataset.DEVICES.Rows.Cast(Of cServerDataSet.DEVICESRow)().Select(Function(row) cConvert.ToString(row.id)).ToArray()
            ' A server without devices gets no request.
            If devices.Length = 0 Then Continue For
            ' One statistics request covers all devices of the server, their ids joined with
            ' commas, with the time zone name last.
            commander.SendCommand({"media", "loadstats", "10", "0", "0", String.Join(",", devices), "", timezonename}, 0, False, 0, False)
            For Each device As String In devices
                ' Bookmarks and events are asked for per device, from stamp 0 up to now.
                commander.SendCommand({"media", "loadbookmarks", device, "0", now}, 0, False, 0, False)
                commander.SendCommand({"media", "loadevents", device, "0", now}, 0, False, 0, False)
            Next
        Next
    End Sub

    ''' <summary>Each event (its time, then its message) is a row at its time.</summary>
    Public Sub MediaLoadEventsCallback(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal eventdata As String)
        additemsat("Events", servercontext, deviceid, eventdata)
    End Sub

    ''' <summary>Each bookmark (its time, name and text) is a row at its time.</summary>
    Public Sub MediaLoadBookmarksCallback(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal bookmarkdata As String)
        additemsat("Bookmarks", servercontext, deviceid, bookmarkdata)
    End Sub

    ''' <summary>One row per item ("|"-separated, its fields space-separated, the first its time).</summary>
    Private Sub additemsat(ByVal kind As String, ByVal servercontext As Short, ByVal deviceid As Short, ByVal data As String)
        For Each item As String In mStrings.ASplit(1, data)
            Dim fields As String() = mStrings.ASplit(0, item)
            ' Items with only a time carry no text and are skipped.
            If fields.Length < 2 Then Continue For
            Dim stamp As Long = cConvert.ToLong(fields(0))
            ' The same stamp is both From and To, so the Download button turns these rows down
            ' while Replay accepts them.
            additem(kind, servercontext, deviceid, stamp, stamp, String.Join(", ", fields.Skip(1)))
        Next
    End Sub

    ''' <summary>
    ''' One row per device and day, from its first to its last recorded two-minute slot (bit n of
    ''' an hour is its minutes 2n to 2n + 2; an extended row names its recorded hours).
    ''' </summary>
    Public Sub MediaLoadStatsCallback(ByVal servercontext As Short, ByVal sessionid As Long, ByVal recordrows() As ats.cRecordRow)
        For Each row As ats.cRecordRow In recordrows
            ' row.day holds year * 10000 + month * 100 + day; \ binds tighter than Mod, so the
            ' month is (row.day \ 100) Mod 100.
            Dim day As New Date(row.day \ 10000, row.day \ 100 Mod 100, row.day Mod 100)
            ' Slots are counted across the day as hour * 30 + slot, from 0 to 719, with -1 meaning
            ' none found yet.
            Dim first As Integer = -1
            Dim last As Integer = -1
            For hour As Integer = 0 To 23
                For slot As Integer = 0 To 29
                    If recorded(row, hour, slot) Then
                        If first < 0 Then first = hour * 30 + slot
                        ' Only the first and the last recorded slot are kept, so gaps between them
                        ' fall inside the row.
                        last = hour * 30 + slot
                    End If
                Next
            Next
            If first < 0 Then Continue For
            ' The row runs from the start of the first slot to the end of the last; first slot 285
            ' (hour 9, slot 15) is minute 570, 09:30, and last slot 290 ends at minute 582, 09:42.
            additem("Recordings", servercontext, row.deviceid, day.AddMinutes(first * 2).ToFileTimeUtc(), day.AddMinutes(last * 2 + 2).ToFileTimeUtc(), "")
        Next
    End Sub

    Private Shared Function recorded(ByVal row As ats.cRecordRow, ByVal hour As Integer, ByVal slot As Integer) As Boolean
        ' Slot n is bit n of the hour's word; slot 3 tests the value 8, minutes 6 to 8.
        If row.hours IsNot Nothing Then Return (row.hours(hour) And (1UI << slot)) <> 0
        ' An extended row only marks whole hours, so a non-empty entry counts all 30 slots and the
        ' row starts and ends on hour boundaries.
        Return Not String.IsNullOrEmpty(row.hoursex(hour))
    End Function

    Public Sub MetaDataLoadStatsCallback(ByVal servercontext As Short, ByVal sessionid As Long, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal readdata As String, ByVal initial As Integer)
        ' A month or day of 0 becomes 1, so the stamp falls on the first day of the period; the To
        ' column stays blank.
        Dim first As New Date(year, Math.Max(month, 1), Math.Max(day, 1))
        additems("Metadata", servercontext, -1, first.ToFileTimeUtc(), 0, readdata)
    End Sub

    Public Sub MetaDataLoadDetailsCallback(ByVal servercontext As Short, ByVal sessionid As Long, ByVal deviceid As Short, ByVal readdata As String)
        additems("Metadata", servercontext, deviceid, 0, 0, readdata)
    End Sub

    Public Sub EventExLoadCallback(ByVal sessionid As Long, ByVal firststamp As Long, ByVal laststamp As Long, ByVal readdata As String)
        ' With no server and no device these rows cannot be replayed or downloaded.
        additems("Events", -1, -1, firststamp, laststamp, readdata)
    End Sub

    Public Sub EventExAddCommentCallback(ByVal sessionid As Long, ByVal eventid As String, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal comment As String)
        additem("Comment", -1, -1, 0, 0, eventid + ": " + comment)
    End Sub

    Public Sub CommonCallback(ByVal servercontext As Short, ByVal uuid As String, ByVal result As String)
        additem("Answer", servercontext, -1, 0, 0, uuid + ": " + result)
    End Sub

    Public Sub BookmarkCallback(ByVal action As String, ByVal result As String)
        additem("Bookmark", -1, -1, 0, 0, action + ": " + result)
    End Sub

    ''' <summary>
    ''' A local media scene (see fDownloadManager) has been stored under id.
    ''' </summary>
    Public Sub LocalRefresh(ByVal id As Integer)
        additem("Local scene", -1, -1, 0, 0, cConvert.ToString(id))
    End Sub

    ''' <summary>
    ''' One row per item of data (items are space-separated, their fields "|"-separated, see
    ''' solrenor.mStrings).
    ''' </summary>
    Private Sub additems(ByVal kind As String, ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal data As String)
        For Each item As String In mStrings.ASplit(0, data)
            additem(kind, servercontext, deviceid, firststamp, laststamp, String.Join(", ", mStrings.ASplit(1, item)))
        Next
    End Sub

    Private Sub additem(ByVal kind As String, ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal text As String)
        Dim row As New ListViewItem(kind)
        ' The server column shows the context plus 1, the server id, and stays blank for -1.
        row.SubItems.Add(If(servercontext < 0, "", cConvert.ToString(servercontext + 1)))
        row.SubItems.Add(If(deviceid < 0, "", cConvert.ToString(deviceid)))
        row.SubItems.Add(showstamp(firststamp))
        row.SubItems.Add(showstamp(laststamp))
        row.SubItems.Add(text)
        ' The tag keeps the raw values that selecteddevice checks later.
        row.Tag = New cItem With {.servercontext = servercontext, .deviceid = deviceid, .firststamp = firststamp, .laststamp = laststamp}
        ListView1.Items.Add(row)
    End Sub

    Private Shared Function showstamp(ByVal stamp As Long) As String
        ' Stamps of 0 or below show as blank columns.
        If stamp <= 0 Then Return ""
        ' FILETIME stamps are UTC and are shown in local time.
        Return Format(DateTime.FromFileTimeUtc(stamp).ToLocalTime, "dd.MM.yyyy HH:mm:ss")
    End Function

    ''' <summary>The chosen row when it names a device's recording, else Nothing.</summary>
    Private Function selecteddevice() As cItem
        If ListView1.SelectedItems.Count = 0 Then Return Nothing
        Dim item = DirectCast(ListView1.SelectedItems(0).Tag, cItem)
        ' Rows without a server, a device or a first stamp are turned down, for example comments,
        ' answers and metadata detail rows.
        If item.servercontext < 0 OrElse item.deviceid < 0 OrElse item.firststamp <= 0 Then Return Nothing
        Return item
    End Function

    Private Sub replay(sender As Object, e As EventArgs) Handles Button1.Click, ListView1.DoubleClick
        Dim item As cItem = selecteddevice()
        If item Is Nothing Then Return
        RaiseEvent ReplayDevice(item.servercontext, item.deviceid, item.firststamp)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim item As cItem = selecteddevice()
        ' A download needs a real span, so rows whose last stamp is not after the first are
        ' ignored.
        If item Is Nothing OrElse item.laststamp <= item.firststamp Then Return
        RaiseEvent MediaDownload(item.servercontext, item.deviceid, item.firststamp, item.laststamp, True, ats.StorageEnum.MEDIA)
        ' The download manager is opened after the download has been asked for.
        RaiseEvent OpenDownloadManager()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        RaiseEvent OpenDownloadManager()
    End Sub

    ''' <summary>
    ''' Opens the snapshots, filtered to the day of the chosen recording.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim item As cItem = selecteddevice()
        ' The snapshot form is opened even when no device row is chosen; the date filter follows
        ' only for such a row, in local time.
        RaiseEvent OpenSnapshotForm()
        If item IsNot Nothing Then RaiseEvent SetCustomFilter(DateTime.FromFileTimeUtc(item.firststamp).ToLocalTime)
    End Sub

    Private Sub InitializeComponent()
        ListView1 = New ListView With {.View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Location = New Point(8, 8), .Size = New Size(784, 512), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        ListView1.Columns.Add("", 90)
        ListView1.Columns.Add("Server", 50)
        ListView1.Columns.Add("Device", 50)
        ListView1.Columns.Add("From", 130)
        ListView1.Columns.Add("To", 130)
        ListView1.Columns.Add("", 320)
        Button1 = New Button With {.Location = New Point(8, 528), .Size = New Size(120, 26), .Text = "Replay", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Button2 = New Button With {.Location = New Point(134, 528), .Size = New Size(120, 26), .Text = "Download", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Button3 = New Button With {.Location = New Point(260, 528), .Size = New Size(120, 26), .Text = "Downloads", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Button4 = New Button With {.Location = New Point(386, 528), .Size = New Size(120, 26), .Text = "Snapshots", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        SuspendLayout()
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(800, 562)
        Text = "Recordings"
        Controls.AddRange(New Control() {ListView1, Button1, Button2, Button3, Button4})
        ResumeLayout(False)
    End Sub

End Class
