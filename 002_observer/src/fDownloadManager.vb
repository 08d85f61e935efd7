' Queues, runs and tracks downloads of recorded camera media from one or more servers. Each
' download goes either to a temporary local file, which is later filed as a media scene, or to an
' .ats file under a chosen folder. QueueDownloadTask splits a requested time range into chunks and
' creates one cDownloadState per chunk and device. It indexes each task by a running context
' number and, per server, by a unique start time, and adds a row for it in SListView1. Timer1
' drives managedownloadtasks, which reschedules failed or stalled tasks and starts at most one
' task per server at a time. samplehandler writes samples on the thread the receiver calls it
' from, and hands completion and progress to the form's thread with BeginInvoke; the task's
' basestatus (0 queued, 1 running, 2 completed) doubles as the row's image index.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports pelverex
Imports pelverex.mASQL
Imports solrenor
Imports solrenoron
Imports pelbera
Imports atsreplay
Imports jalderex
Imports ixleza
Imports atscontrols2

Public Class fDownloadManager
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Signatures for BeginInvoke, so samplehandler can post completemediadownload,
    ''' firemediadownload and showmediadownload with their task (and status) to the form's thread.
    ''' </summary>
    Private Delegate Sub TaskMethodInvoker(task As cDownloadState)
    Private Delegate Sub TaskMethodInvokerWithStatus(task As cDownloadState, status As Integer)

    ''' <summary>
    ''' State of one download chunk for one device. Fields that samplehandler writes and the form's
    ''' thread reads (realtimestamp, datasizereal, receivetimestamp) go through Interlocked.
    ''' </summary>
    Private Class cDownloadState
        ''' <summary>
        ''' context is the unique running number from downloadcontext; key is its string form and is
        ''' used as the list row's Name, so rows and tasks can be looked up by each other.
        ''' </summary>
        Public context As Long
        Public key As String
        ''' <summary>
        ''' Zero-based server index; the list and file names show it plus one.
        ''' </summary>
        Public servercontext As Short
        Public deviceid As Short
        ''' <summary>
        ''' firststamp and laststamp bound the requested chunk as UTC file-time ticks (100 ns each);
        ''' firstdate is the local form of firststamp and feeds the ATS folder and file names.
        ''' </summary>
        Public firststamp As Long
        Public firstdate As DateTime ' LOCAL
        Public laststamp As Long
        ''' <summary>
        ''' start is the earliest local time managedownloadtasks may start the task. start2 is start
        ''' moved forward by single ticks until it is a free key in the server's SortedList, and it
        ''' is the time the list shows.
        ''' </summary>
        Public start As DateTime ' LOCAL
        Public start2 As DateTime ' LOCAL
        Public mediareceiver As cMediaReceiver
        Public type As DownloadType
        Public localwriter As cLocalWriter
        Public atswriter As cATSWriter
        Public folder As String
        Public filename As String
        Public disk As String
        ''' <summary>
        ''' datasizereal counts bytes written; datasizeshow holds the count last shown, so progress
        ''' refreshes only after FILEPROGRESS more bytes.
        ''' </summary>
        Public datasizereal As Long
        Public datasizeshow As Long
        ''' <summary>
        ''' Minimum and maximum absolute sample timestamps actually received; startdownloadtask
        ''' resets them to Long.MaxValue and 0 so the first sample sets both.
        ''' </summary>
        Public realfirststamp As Long
        Public reallaststamp As Long
        Public realcontainsaudio As Boolean
        Public realfirstdate As DateTime ' LOCAL
        Public reallastdate As DateTime ' LOCAL
        ''' <summary>
        ''' realtimestamp is the latest sample's timestamp, used for the progress percentage;
        ''' receivetimestamp is the relative time the latest sample arrived, used to detect stalled
        ''' downloads.
        ''' </summary>
        Public realtimestamp As Long
        Public receivetimestamp As Long
        ''' <summary>
        ''' basestatus is 0 queued, 1 running, 2 completed, and also the row's image index and
        ''' column 0 tag. hasbeencompleted is True only after completemediadownload has ended a
        ''' running task.
        ''' </summary>
        Public basestatus As Integer
        Public hasbeencompleted As Boolean
        ''' <summary>
        ''' errorflag is set on low disk space, failed file creation or a failed write; it makes
        ''' samplehandler drop further samples and, once the task is queued again, makes
        ''' reschedulefailedtasks retry it. fileflag means file creation has already been tried.
        ''' </summary>
        Public errorflag As Boolean
        Public fileflag As Boolean
        ''' <summary>
        ''' timelapseinput is sent to the server in the request; timelapseoutput sets the frames per
        ''' second of the rewritten timestamps; start, actual and increment hold the rewritten
        ''' clock.
        ''' </summary>
        Public istimelapse As Boolean
        Public timelapseinput As Integer
        Public timelapseoutput As Integer
        Public timelapsestart As Long
        Public timelapseactual As Long
        Public timelapseincrement As Long
        ''' <summary>
        ''' storage picks the "load" or "load2" command; recordlimit is read per camera at queue
        ''' time and sent as the last command field.
        ''' </summary>
        Public storage As ixleza.ats.StorageEnum
        Public recordlimit As Integer

        ''' <summary>
        ''' Both writers are created with the same decrypt key; only the one matching type is used.
        ''' </summary>
        Public Sub New(decryptkey As Byte(), encryptkey As Byte())
            localwriter = New cLocalWriter(decryptkey)
            atswriter = New cATSWriter(decryptkey, encryptkey)
        End Sub
    End Class

    ''' <summary>
    ''' LOCALFILE when RadioButton3 is checked, ATSFILE otherwise.
    ''' </summary>
    Public Enum DownloadType
        LOCALFILE = 0
        ATSFILE = 1
    End Enum

    ''' <summary>
    ''' Raised with the new scene id after a local download has been moved into the record path and
    ''' its MEDIASCENES row inserted.
    ''' </summary>
    Public Event MediaSceneStored(ByVal id As Integer)

    ''' <summary>
    ''' 102,400 bytes (100 KiB) between progress refreshes; free space below 10 GiB colours the
    ''' label orange, and below 1 GiB it turns red and running downloads stop.
    ''' </summary>
    Private Const FILEPROGRESS As Integer = 102400
    Private Const SPACEWARNING As Long = 1024L * 1024 * 1024 * 10
    Private Const SPACECRITICAL As Long = 1024 * 1024 * 1024 * 1
    ''' <summary>
    ''' File-time ticks at 10,000,000 per second: 90 s without samples marks a stalled task, 5 s is
    ''' the shortest chunk and 1800 s (30 minutes) the longest split chunk. SPLITINTERVAL is
    ''' 1,800,000 ms, also 30 minutes, compared against TotalMilliseconds.
    ''' </summary>
    Private Const DEADTASKINTERVAL As Long = 10000 * 1000 * 90
    Private Const LOCALDAT As String = ".dat"
    Private Const LOCALDAX As String = ".dax"
    Private Const MINFILETIME As Long = 10000 * 1000 * 5
    Private Const MAXFILETIME As Long = 10000L * 1000 * 1800
    Private Const SPLITINTERVAL As Long = 1000 * 30 * 60
    Private Const SPLITMINUTES As Integer = 30
    ''' <summary>
    ''' Seconds; startdownloadtask scales it by 10,000,000 to compare with relative time stamps.
    ''' </summary>
    Private Const MANUALCONTROLINTERVAL As Long = 30

    Private hideinsteadofcloseproperty As Boolean

    ''' <summary>
    ''' Only ever incremented, even when SButton2 clears every task, so context numbers and row keys
    ''' stay unique for the life of the form.
    ''' </summary>
    Private downloadcontext As Long
    ''' <summary>
    ''' Every add or remove must update both indexes and the list row. downloadtasks1 holds all
    ''' tasks by context, and downloadtasks2 holds one queue per server ordered by start2.
    ''' </summary>
    Private downloadtasks1 As New Dictionary(Of Long, cDownloadState)
    Private downloadtasks2 As New Dictionary(Of Short, SortedList(Of DateTime, cDownloadState))
    ''' <summary>
    ''' The password is kept to prefill the input box; the derived key is passed to each
    ''' cDownloadState as it is created.
    ''' </summary>
    Private encryptpassword As String
    Private encryptkey As Byte()
    ''' <summary>
    ''' Defaults for the fTimeLapse dialog, copied into each task when it is queued.
    ''' </summary>
    Private timelapseinput As Integer = 3
    Private timelapseoutput As Integer = 5

    ''' <summary>
    ''' Set in Load: the full size before the first compacting, the compact size after it.
    ''' </summary>
    Private minimumsizefull As Size
    Private minimumsizecompact As Size

    ''' <summary>
    ''' Relative time stamp of the user's last click, scroll or selection in the list;
    ''' startdownloadtask skips auto-scrolling for 30 s after it.
    ''' </summary>
    Private listlastmanualchange As Long

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.afterinitialize()
    End Sub

    ''' <summary>
    ''' When True (Load sets it), closing the form only hides it and running downloads continue.
    ''' </summary>
    Public Property HideInsteadOfClose As Boolean
        Get
            Return hideinsteadofcloseproperty
        End Get
        Set(value As Boolean)
            hideinsteadofcloseproperty = value
        End Set
    End Property

    ''' <summary>
    ''' Checks the ATS target if that output is chosen, cuts firststamp..laststamp into chunks,
    ''' creates one task per device per chunk, then tries to start them. A 70-minute range with
    ''' allowsplit gives chunks of 30, 30 and 10 minutes; with three devices that is nine tasks.
    ''' </summary>
    Public Sub QueueDownloadTask(servercontext As Short, deviceids As Short(), firststamp As Long, laststamp As Long,
                                 start As DateTime, allowsplit As Boolean, istimelapse As Boolean,
                                 storage As ixleza.ats.StorageEnum)

        Dim deviceid As Short
        Dim atsroot As String
        Dim invalidpath As Boolean

        ' HELPERS: VERIFY ATS TARGET IF DEFINED

        If RadioButton4.Checked Then
            atsroot = TextBox1.Text.Trim
            If Not atsroot.EndsWith("\", StringComparison.OrdinalIgnoreCase) Then
                atsroot += "\"
            End If
            ' Three characters is the shortest valid root, e.g. "C:\".
            If atsroot.Length < 3 Then
                invalidpath = True
            Else
                ' A drive's full path, or (where the program runs on Unix) an absolute one.
                If Not atsroot.Substring(1, 2) = ":\" AndAlso Not atsroot.StartsWith("/") Then
                    invalidpath = True
                End If
                If Not Directory.Exists(atsroot) Then
                    invalidpath = True
                End If
            End If
            If invalidpath Then
                Me.Show()
                Me.Activate()
                TextBox1.Focus()
                Return
            End If
        Else
            atsroot = String.Empty
        End If

        Dim intervalstamp1 As Long = firststamp
        Dim intervalstamp2 As Long

        ' Without splitting a single chunk covers the whole range.
        If allowsplit Then
            intervalstamp2 = intervalstamp1 + MAXFILETIME
        Else
            intervalstamp2 = laststamp
        End If

        If intervalstamp2 > laststamp Then
            intervalstamp2 = laststamp
        End If

        ' Sorting is set to -1 while rows are added and back to column 1, the start time,
        ' afterwards.
        SListView1.CustomSort(-1)
        SListView1.BeginUpdate()

        Do

            For Each deviceid In deviceids

                ' Incremented before use, so the first task gets context 1.
                downloadcontext += 1

                ' The encryption key current at this moment goes into the task's writers.
                Dim task As New cDownloadState(ixleza.ats.admin.aeskey, encryptkey)
                task.context = downloadcontext
                task.key = cConvert.ToString(downloadcontext)
                task.servercontext = servercontext
                task.deviceid = deviceid
                task.firststamp = intervalstamp1
                task.firstdate = DateTime.FromFileTimeUtc(intervalstamp1).ToLocalTime
                task.laststamp = intervalstamp2
                task.start = start
                task.basestatus = 0
                task.istimelapse = istimelapse
                task.timelapseinput = timelapseinput
                task.timelapseoutput = timelapseoutput
                task.storage = storage
                task.recordlimit = ixleza.ats.GetCameraRecordLimit(servercontext, deviceid)

                If Me.RadioButton3.Checked Then
                    task.type = DownloadType.LOCALFILE
                Else
                    task.type = DownloadType.ATSFILE
                End If

                Select Case task.type


                    Case DownloadType.LOCALFILE
                        ' Local downloads use a temporary name in the record path, e.g. context 42
                        ' gives "tempdownload_000042"; the .dat and .dax extensions are added when
                        ' the files are deleted or moved, and firemediadownload renames them when
                        ' done.
                        task.folder = ixleza.ats.recordpath
                        task.filename = task.folder + "tempdownload_" + cConvert.ToString(downloadcontext).PadLeft(6, "0"c)


                    Case DownloadType.ATSFILE
                        ' For servercontext 0, device 12 and a chunk starting at 14:30 this gives
                        ' atsroot + "S1\12\" + the date folder + "14_30.ats".
                        task.folder = atsroot + getatsfolder(task)
                        task.filename = task.folder + getatsfilename(task)

                End Select

                ' The first two characters, a drive such as "C:", are what samplehandler checks
                ' free space on.
                task.disk = task.filename.Substring(0, 2)
                queuedownloadtaskcore(task)


            Next

            ' The loop ends once a chunk reaches laststamp; the next chunk begins exactly where
            ' the previous one ended.
            If intervalstamp2 >= laststamp Then Exit Do
            intervalstamp1 = intervalstamp2
            intervalstamp2 += MAXFILETIME
            If intervalstamp2 > laststamp Then
                intervalstamp2 = laststamp
            End If

            ' A short tail is widened to 5 s, even past laststamp: a 2 s remainder becomes a 5 s
            ' chunk, and since its end is then beyond laststamp the loop stops after it.
            If intervalstamp2 - intervalstamp1 < MINFILETIME Then
                intervalstamp2 = intervalstamp1 + MINFILETIME
            End If


        Loop

        SListView1.CustomSort(1, False)
        SListView1.EndUpdate()

        ' Tries to start tasks at once instead of waiting for the next Timer1 tick.
        managedownloadtasks()
    End Sub

    Private Sub queuedownloadtaskcore(task As cDownloadState)

        ' Keyed by downloadcontext, which equals task.context because QueueDownloadTask set it
        ' just before this call.
        downloadtasks1.Add(downloadcontext, task)

        If Not downloadtasks2.ContainsKey(task.servercontext) Then
            downloadtasks2.Add(
                task.servercontext,
                New SortedList(Of DateTime, cDownloadState))
        End If

        ' Every device in a chunk shares one start time, so their keys come out as start, start +
        ' 1 tick, start + 2 ticks and so on, keeping queue order and avoiding duplicate-key
        ' errors.
        task.start2 = ensureuniquedate(downloadtasks2(task.servercontext), task.start)
        downloadtasks2(task.servercontext).Add(task.start2, task)

        Dim firstdate, lastdate As DateTime
        Dim tmpspan As TimeSpan
        Dim tmpduration As String
        Dim listitem As ListViewItem

        firstdate = DateTime.FromFileTimeUtc(task.firststamp).ToLocalTime
        lastdate = DateTime.FromFileTimeUtc(task.laststamp).ToLocalTime

        ' The duration is rounded to seconds, e.g. 30 minutes gives "00:30:00"; spans over half a
        ' day get a days prefix, so 1 day 2 hours gives "1:02:00:00".
        tmpspan = lastdate.Subtract(firstdate)
        ixleza.ats.RoundSecond(tmpspan)
        tmpduration = CStr(tmpspan.Hours).PadLeft(2, "0"c) + ":" + CStr(tmpspan.Minutes).PadLeft(2, "0"c) + ":" + CStr(tmpspan.Seconds).PadLeft(2, "0"c)
        If tmpspan.TotalDays > 0.5 Then
            tmpduration = CStr(tmpspan.Days) + ":" + tmpduration
        End If

        listitem = New ListViewItem
        With listitem
            .Text = "" 'any text in col 1 would create a ghost column when .subitems.add is used (nested creation rule)
            .Name = task.key
            .ImageIndex = 0

            ' Tags hold sortable values. Columns are 0 status, 1 start2, 2 server number, 3 server
            ' name, 4 device id, 5 device name, 6 first date, 7 duration, 8 progress as "MiB
            ' (percent)"; RefreshItemText elsewhere relies on these numbers.
            .SubItems(0).Tag = 0 'another detail of the nested creation rule
            .SubItems.Add(Format(task.start2, "dd.MM.yyyy HH:mm:ss")).Tag = task.start2
            .SubItems.Add(cConvert.ToString(task.servercontext + 1)).Tag = task.servercontext + 1
            .SubItems.Add(ixleza.ats.GetServerName(task.servercontext))
            .SubItems.Add(cConvert.ToString(task.deviceid)).Tag = task.deviceid
            .SubItems.Add(ixleza.ats.GetDeviceName(task.servercontext, task.deviceid))
            .SubItems.Add(Format(firstdate, "dd.MM.yyyy HH:mm:ss")).Tag = firstdate
            .SubItems.Add(tmpduration)
            .SubItems.Add("0.0 (0)").Tag = 0
        End With
        SListView1.Items.Add(listitem)


    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Me.TopMost = Me.CheckBox1.Checked
    End Sub

    Private Sub SButton1_Click(sender As Object, e As EventArgs) Handles SButton1.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' If hiding is allowed the close is cancelled; otherwise running downloads end with status 0,
    ''' which deletes their partial output.
    ''' </summary>
    Private Sub fDownloadManager_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.hideinsteadofcloseproperty Then
            e.Cancel = True
            Me.Hide()
        Else
            completerunningmediadownloads()
        End If
    End Sub

    ''' <summary>
    ''' Scales the list and icons for DPI, builds the status icons, resets encryption, sizes the
    ''' compact layout, removes temporary files left from earlier runs, fills server and date
    ''' controls and starts Timer1.
    ''' </summary>
    Private Sub fDownloadManager_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' initialize listview
        Dim i As Integer
        Dim imgattr As Imaging.ImageAttributes
        Dim g As Graphics
        Dim bmp As Bitmap
        Dim sz As Size

        For i = 0 To SListView1.Columns.Count - 1
            With SListView1.Columns(i)
                .Width = CInt(.Width * ixleza.ats.monitordpixfactor)
            End With
        Next

        SListView1.AdaptColumn = 9

        imgattr = New Imaging.ImageAttributes
        ' TileFlipXY mirrors edge pixels, so bicubic scaling does not blend empty background into
        ' the icon borders.
        imgattr.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)

        sz.Width = CInt(16 * ixleza.ats.monitordpixfactor)
        sz.Height = CInt(16 * ixleza.ats.monitordpiyfactor)
        ImageList1.ImageSize = sz

        ' The order of the three Adds fixes the image indices to match basestatus: 0 listempty
        ' (queued), 1 listdownload (running), 2 listok (completed).
        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(My.Resources.listempty, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listempty.Width, My.Resources.listempty.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        g.Dispose()

        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(My.Resources.listdownload, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listdownload.Width, My.Resources.listdownload.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        g.Dispose()

        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        g = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(My.Resources.listok, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listok.Width, My.Resources.listok.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        g.Dispose()

        imgattr.Dispose()

        SListView1.SmallImageList = ImageList1

        ' UNDEFINED ENCRYPTION
        Me.encryptpassword = ""
        ReDim Me.encryptkey(-1)

        ixleza.ats.LoadTexts(Me)
        ' The size after LoadTexts is the full layout's minimum; compacting then yields the
        ' compact minimum.
        Me.minimumsizefull = Me.Size

        showcompact(True)
        Me.minimumsizecompact = Me.Size
        Me.MinimumSize = Me.minimumsizecompact

        Me.HideInsteadOfClose = True

        SListView1.HeaderStyle = ColumnHeaderStyle.Clickable
        SListView1.CustomSort(1, False)

        SListView1.MultiSelect = True

        ' Runs before Timer1 is enabled, so no download is using a temporary file yet.
        clearincompletedownloads()

        Timer1.Enabled = True

        updatefreespace()
        ixleza.ats.LoadServers(SComboBox1)
        Dim nowdate As DateTime = helperhourdate(Now, False)
        SDateTimePicker1.Value = nowdate
        SDateTimePicker2.Value = nowdate
        SComboBox3.SelectedIndex = 0
        ' Time-lapse and the storage choice are disabled when the server system version is older
        ' than the one compared here.
        If cVersion.FromString(ixleza.ats.admin.systemversion).CompareTo(New cVersion(4, 0, 4)) < 0 Then
            Me.CheckBox2.Enabled = False
            SComboBox3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shows or hides the lower panels by changing the height by 176 px scaled for DPI. Before
    ''' growing, the height is clamped to the screen height minus 200 px scaled.
    ''' </summary>
    Private Sub showcompact(compact As Boolean)

        If Not compact And Me.Height > ixleza.ats.monitorvresolution - 200 * ixleza.ats.monitordpiyfactor Then
            Me.Height = CInt(ixleza.ats.monitorvresolution - 200 * ixleza.ats.monitordpiyfactor)
        End If

        ' With the list, labels and buttons anchored to the top, they keep their places while the
        ' height changes; resumeanchoring then anchors them to the bottom again.
        Me.suspendanchoring()

        ' The lower panels are shown while the height changes: Mono, unlike Windows, doesn't move
        ' hidden anchored controls with the window's bottom.
        If compact Then
            Me.Height = CInt(Me.Height - 176 * ixleza.ats.monitordpiyfactor)
            SFrameLabel4.Visible = False
            Panel3.Visible = False
            SFrameLabel2.Visible = False
            Panel1.Visible = False
        Else
            SFrameLabel4.Visible = True
            Panel3.Visible = True
            SFrameLabel2.Visible = True
            Panel1.Visible = True
            Me.Height = CInt(Me.Height + 176 * ixleza.ats.monitordpiyfactor)
        End If

        SButton6.Visible = compact
        SButton8.Visible = Not compact

        Me.resumeanchoring()

    End Sub

    ''' <summary>
    ''' The list keeps its top, left and right edges but stops following the bottom; the labels and
    ''' buttons are pinned to the top instead of the bottom.
    ''' </summary>
    Private Sub suspendanchoring()
        SListView1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        Label4.Anchor = AnchorStyles.Left Or AnchorStyles.Top
        Label12.Anchor = AnchorStyles.Left Or AnchorStyles.Top
        Dim bt As telmevia.sButton
        For Each bt In { _
            SButton8, _
            SButton6, _
            SButton3, _
            SButton2, _
            SButton4}
            bt.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Next
    End Sub

    ''' <summary>
    ''' Restores normal resizing: the list stretches with the window and the labels and buttons
    ''' follow the bottom edge.
    ''' </summary>
    Private Sub resumeanchoring()
        SListView1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom
        Label4.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Label12.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        Dim bt As telmevia.sButton
        For Each bt In { _
            SButton8, _
            SButton6, _
            SButton3, _
            SButton2, _
            SButton4}
            bt.Anchor = AnchorStyles.Right Or AnchorStyles.Bottom
        Next
    End Sub

    ''' <summary>
    ''' Ignored while maximized. The minimum size is lowered before shrinking so the smaller height
    ''' is not blocked.
    ''' </summary>
    Private Sub SButton8_Click(sender As Object, e As EventArgs) Handles SButton8.Click
        If Me.WindowState = FormWindowState.Maximized Then Return
        Me.MinimumSize = minimumsizecompact
        Me.showcompact(True)
        SButton6.Focus()
    End Sub

    ''' <summary>
    ''' The window grows first, then the minimum is raised to the full size, so the raise never
    ''' fights the current height.
    ''' </summary>
    Private Sub SButton6_Click(sender As Object, e As EventArgs) Handles SButton6.Click
        If Me.WindowState = FormWindowState.Maximized Then Return
        Me.showcompact(False)
        Me.MinimumSize = minimumsizefull
        SButton8.Focus()
    End Sub

    ''' <summary>
    ''' First reschedules errored or stalled tasks on every server. Then, for each server with no
    ''' running task, it walks the queue in start2 order and starts the first queued, error-free
    ''' task whose start has passed. Completed and errored tasks are skipped; a queued task not yet
    ''' due lets the walk continue.
    ''' </summary>
    Private Sub managedownloadtasks()

        ' VERIFY AND RESET FAILED TASKS

        Dim kvp As KeyValuePair(Of Short, SortedList(Of DateTime, cDownloadState))
        Dim vkvp As KeyValuePair(Of DateTime, cDownloadState)
        Dim runningtasks As Integer
        Dim currenttime As DateTime = Now

        ' Rescheduling runs as its own pass first, so stalled tasks are stopped and requeued
        ' before the running count is taken.
        For Each kvp In downloadtasks2
            reschedulefailedtasks(kvp.Value)
        Next

        ' START QUEUED TASKS

        For Each kvp In downloadtasks2

            runningtasks = getrunningtasks(kvp.Value)
            If runningtasks > 0 Then Continue For

            For Each vkvp In kvp.Value
                Select Case vkvp.Value.basestatus
                    Case 0
                        If vkvp.Value.errorflag Then Continue For
                        ' Compares with start, not start2, so ticks added for uniqueness don't
                        ' delay a task.
                        If currenttime >= vkvp.Value.start Then
                            startdownloadtask(vkvp.Value)
                            Exit For
                        End If
                    Case 1
                        Exit For
                    Case 2
                        Continue For
                End Select
            Next
        Next

    End Sub

    ''' <summary>
    ''' A queued task with errorflag is retried 10 minutes later. A running task with no sample for
    ''' DEADTASKINTERVAL is ended with status 0, deleting its partial output, and retried 5 minutes
    ''' later. Both get a fresh unique key, an updated start column and reset progress.
    ''' </summary>
    Private Sub reschedulefailedtasks(list As SortedList(Of DateTime, cDownloadState))

        Dim deletelist As New List(Of DateTime)
        Dim rescheduletasks As New List(Of cDownloadState)
        Dim nowtimestamp As Long
        Dim t As KeyValuePair(Of DateTime, cDownloadState)
        Dim index As Integer

        ' DELETE AND RE-QUEUE
        For Each t In list

            nowtimestamp = ixleza.ats.timer.GetRelativeTimeStamp()

            If (t.Value.basestatus = 0) And t.Value.errorflag Then
                deletelist.Add(t.Key)
                rescheduletasks.Add(t.Value)
                t.Value.start = Now.AddMinutes(10)
                t.Value.errorflag = False
            End If

            ' Read with Interlocked because samplehandler writes receivetimestamp on another
            ' thread.
            If (t.Value.basestatus = 1) And nowtimestamp - Interlocked.Read(t.Value.receivetimestamp) > DEADTASKINTERVAL Then
                completemediadownload(t.Value, 0)
                deletelist.Add(t.Key)
                rescheduletasks.Add(t.Value)
                t.Value.start = Now.AddMinutes(5)
                t.Value.errorflag = False
            End If

        Next

        ' Changes wait until enumeration ends, because a SortedList can't be modified while
        ' enumerated. All old keys are removed before any re-add, so a task's new key can't clash
        ' with the key it just left.
        For index = 0 To deletelist.Count - 1
            list.Remove(deletelist(index))
        Next


        For index = 0 To rescheduletasks.Count - 1
            rescheduletasks(index).start2 = ensureuniquedate(list, rescheduletasks(index).start)
            list.Add(rescheduletasks(index).start2, rescheduletasks(index))
            SListView1.RefreshItemText(rescheduletasks(index).key, 1, Format(rescheduletasks(index).start2, "dd.MM.yyyy HH:mm:ss"), rescheduletasks(index).start2)
            SListView1.RefreshItemText(rescheduletasks(index).key, 8, "0.0 (0)")
        Next

        ' The start column changed, so the list is re-sorted.
        If deletelist.Count > 0 Then
            SListView1.Sort()
        End If

    End Sub

    ''' <summary>
    ''' Returns key moved forward one tick at a time until the list doesn't hold it: if key and key
    ''' + 1 tick are taken, key + 2 ticks is returned. SortedList.Add throws on a duplicate, so
    ''' every insertion goes through here.
    ''' </summary>
    Private Function ensureuniquedate(list As SortedList(Of DateTime, cDownloadState), key As DateTime) As DateTime

        Dim unique As DateTime = key

        Do While list.ContainsKey(unique)
            unique = unique.AddTicks(1)
        Loop
        Return unique

    End Function

    ''' <summary>
    ''' Chooses the endpoint from the server profile, resets per-run counters so a retried task
    ''' starts clean, creates the TCP receiver with the task as user data, connects and marks the
    ''' task running. The media request itself is sent by connectionhandler.
    ''' </summary>
    Private Sub startdownloadtask(task As cDownloadState)

        Dim endpoint As IPEndPoint
        Dim profile As String

        profile = ixleza.ats.servers(task.servercontext).profile
        ' LOCAL and DEFAULT use the LAN address with the system port; REMOTE uses the second WAN
        ' address with the server's WAN port; any other profile gives Nothing.
        If profile = "LOCAL" OrElse profile = "DEFAULT" Then
            endpoint = New IPEndPoint(
                IPAddress.Parse(ixleza.ats.servers(task.servercontext).lanaddress),
                ixleza.ats.atssystem.serverport)
        ElseIf profile = "REMOTE" Then
            endpoint = New IPEndPoint(
                IPAddress.Parse(ixleza.ats.servers(task.servercontext).wanaddress2),
                ixleza.ats.servers(task.servercontext).wanport)

        Else
            endpoint = Nothing
        End If


        task.datasizereal = 0
        task.datasizeshow = 0
        task.realfirststamp = Long.MaxValue
        task.reallaststamp = 0
        task.realcontainsaudio = False
        task.realtimestamp = 0
        task.errorflag = False
        task.fileflag = False
        task.timelapsestart = 0
        task.timelapseactual = 0

        ' Starts the stall clock now, so a connection that never delivers a sample is caught by
        ' reschedulefailedtasks after DEADTASKINTERVAL.
        task.receivetimestamp = ixleza.ats.timer.GetRelativeTimeStamp

        task.mediareceiver = ixleza.ats.netmanager.CreateTCPReceiver(Nothing, endpoint)
        task.mediareceiver.RegisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, Nothing, task)
        task.mediareceiver.Connect(5)

        task.basestatus = 1

        SListView1.RefreshItemText(task.key, 0, "", 1)
        SListView1.RefreshItemImage(task.key, 1)
        ' Scrolls to the started row only if the user hasn't touched the list in the last 30 s (30
        ' × 10,000,000 ticks).
        If ixleza.ats.timer.GetRelativeTimeStamp - listlastmanualchange > MANUALCONTROLINTERVAL * 10000 * 1000 Then
            SListView1.EnsureVisible(task.key)
        End If

    End Sub

    ''' <summary>
    ''' Builds the ten-field media request from the task passed as user data, including the
    ''' connection id, and sends it through the server's commander.
    ''' </summary>
    Private Sub connectionhandler(id As Long, userdata As Object)

        Dim task As cDownloadState
        Dim command(9) As String

        task = CType(userdata, cDownloadState)

        command(0) = "media"
        ' MEDIA storage requests "load"; every other storage value requests "load2".
        command(1) = CStr(IIf(
                          task.storage = ixleza.ats.StorageEnum.MEDIA,
                          "load",
                          "load2"))
        command(2) = cConvert.ToString(ixleza.ats.admin.userid)
        command(3) = cConvert.ToString(ixleza.ats.admin.userinternalid)
        command(4) = cConvert.ToString(task.deviceid)
        command(5) = cConvert.ToString(task.firststamp)
        command(6) = cConvert.ToString(task.laststamp)
        command(7) = cConvert.ToString(id)
        ' "0" when the task is not a time-lapse.
        command(8) = CStr(IIf(
                          task.istimelapse,
                          cConvert.ToString(task.timelapseinput),
                          "0"))
        command(9) = cConvert.ToString(task.recordlimit)

        ixleza.ats.commanders(task.servercontext).SendCommand(command, 0)

    End Sub

    ''' <summary>
    ''' Called for each sample and with Nothing when the stream ends. It checks disk space, tracks
    ''' the received range and audio, creates the output on the first sample, rewrites timestamps
    ''' for time-lapse, writes and updates counters. Work that touches the form goes through
    ''' BeginInvoke.
    ''' </summary>
    Private Sub samplehandler(sample As cSample, userdata As Object)

        Dim returnstatus As Integer
        Dim task As cDownloadState
        Dim freespace As Long
        Dim mediatype As Short
        Dim absolutetimestamp As Long

        task = CType(userdata, cDownloadState)
        ' After an error every further sample is dropped until completemediadownload ends the
        ' task.
        If task.errorflag Then Return

        If sample Is Nothing Then

            ' End of stream: with no data the task completes as status 2 and its empty output is
            ' deleted. Otherwise local downloads add the index size to the byte count before
            ' firemediadownload files them. realtimestamp is set to laststamp so progress shows
            ' 100.
            If task.datasizereal = 0 Then
                Interlocked.Exchange(task.realtimestamp, task.laststamp)
                BeginInvoke(New TaskMethodInvokerWithStatus(AddressOf completemediadownload), task, 2)
            Else
                If task.type = DownloadType.LOCALFILE Then
                    Interlocked.Add(task.datasizereal, task.localwriter.GetIndexSize())
                End If
                Interlocked.Exchange(task.realtimestamp, task.laststamp)
                BeginInvoke(New TaskMethodInvoker(AddressOf firemediadownload), task)
            End If

            Return

        End If

        ' Checked on every sample; below 1 GiB free on the target drive the download stops.
        freespace = ixleza.ats.atsGetFreeDiskSpace(task.disk)
        If freespace < SPACECRITICAL Then
            task.errorflag = True
        End If

        If Not task.errorflag Then

            mediatype = sample.mediatype
            absolutetimestamp = sample.absolutetimestamp

            ' Media type 1 marks the download as containing audio.
            If mediatype = 1 Then
                task.realcontainsaudio = True
            End If

            If absolutetimestamp < task.realfirststamp Then
                task.realfirststamp = absolutetimestamp
            End If

            If absolutetimestamp > task.reallaststamp Then
                task.reallaststamp = absolutetimestamp
            End If

            ' The file is created on the first sample, not when the task starts. fileflag makes
            ' sure a failed creation isn't tried again.
            If (task.datasizereal = 0) And Not task.fileflag Then
                task.fileflag = True
                Select Case task.type
                    Case DownloadType.LOCALFILE
                        returnstatus = task.localwriter.CreateFile(task.filename)
                    Case DownloadType.ATSFILE
                        returnstatus = task.atswriter.CreateFile(task.folder, task.filename)
                End Select

                If returnstatus < 0 Then
                    task.errorflag = True
                End If
            End If

            ' Overwrites 8 bytes at offset 18 with the negated absolute timestamp and 8 bytes at
            ' offset 6 with the time-lapse clock, so frames are spaced by timelapseincrement.
            If task.istimelapse Then
                updatetimelapsetiming(task)
                Buffer.BlockCopy(BitConverter.GetBytes(-absolutetimestamp), 0, sample.samplebuffer, 18, 8)
                Buffer.BlockCopy(BitConverter.GetBytes(task.timelapseactual), 0, sample.samplebuffer, 6, 8)
            End If

            Select Case task.type
                Case DownloadType.LOCALFILE
                    returnstatus = task.localwriter.WriteSample(sample.samplebuffer, sample.specialdatasize)
                Case DownloadType.ATSFILE
                    returnstatus = task.atswriter.WriteSample(sample.samplebuffer, sample.specialdatasize)
            End Select

            ' -1 marks an error and 0 counts the sample's bytes; any other return value does
            ' neither.
            Select Case returnstatus
                Case -1
                    task.errorflag = True

                Case 0
                    Interlocked.Add(task.datasizereal, sample.specialdatasize)

            End Select

        End If

        ' Errors end the task with status 0 on the form's thread, which deletes the output.
        If task.errorflag Then
            BeginInvoke(New TaskMethodInvokerWithStatus(AddressOf completemediadownload), task, 0)
            Exit Sub
        End If

        ' Progress is redrawn only after more than 102,400 new bytes: after 60 KiB and then 50
        ' KiB, the second sample brings the total to 110 KiB and triggers a refresh.
        Interlocked.Exchange(task.realtimestamp, absolutetimestamp)
        Interlocked.Exchange(task.receivetimestamp, ixleza.ats.timer.GetRelativeTimeStamp)
        If task.datasizereal - task.datasizeshow > FILEPROGRESS Then
            task.datasizeshow = task.datasizereal
            BeginInvoke(New TaskMethodInvoker(AddressOf showmediadownload), task)
        End If

    End Sub

    ''' <summary>
    ''' The first frame starts the clock at the current UTC file time; each later frame adds
    ''' CLng(10,000,000 / timelapseoutput) ticks, so output 5 gives 2,000,000 ticks (0.2 s) and
    ''' output 3 gives 3,333,333.
    ''' </summary>
    Private Sub updatetimelapsetiming(task As cDownloadState)

        If task.timelapsestart = 0 Then
            task.timelapsestart = DateTime.UtcNow.ToFileTimeUtc
            task.timelapseactual = task.timelapsestart
            task.timelapseincrement = CLng(10000 * 1000 / task.timelapseoutput)
        Else
            task.timelapseactual += task.timelapseincrement
        End If

    End Sub

    ''' <summary>
    ''' Ends a running task: removes the receiver handlers, closes receiver and writer, and deletes
    ''' the output for status 0 or for status 2 with no data. It then redraws progress, stores the
    ''' status and updates the row's image. Tasks that aren't running are left alone.
    ''' </summary>
    Private Sub completemediadownload(task As cDownloadState, status As Integer)

        ' Reset first, so firemediadownload can tell whether this call really ended the task.
        task.hasbeencompleted = False

        If Not task.basestatus = 1 Then Return
        task.mediareceiver.UnregisterEventHandlers(AddressOf connectionhandler, AddressOf samplehandler, Nothing)
        task.mediareceiver.Close()
        Select Case task.type
            Case DownloadType.LOCALFILE
                task.localwriter.CloseFile()
            Case DownloadType.ATSFILE
                task.atswriter.CloseFile()
        End Select

        If status = 0 Or (status = 2 And task.datasizereal = 0) Then
            Select Case task.type
                Case DownloadType.LOCALFILE
                    safefiledelete(task.filename + LOCALDAT)
                    safefiledelete(task.filename + LOCALDAX)
                Case DownloadType.ATSFILE
                    safefiledelete(task.filename)
            End Select
        End If

        showmediadownload(task)

        ' The status becomes the task's state and the row's image index.
        task.basestatus = status
        task.hasbeencompleted = True
        SListView1.RefreshItemText(task.key, 0, "", status)
        SListView1.RefreshItemImage(task.key, status)

    End Sub

    ''' <summary>
    ''' Completes the task as status 2. For a local download that really ended, it takes the lowest
    ''' free scene id, moves the temporary .dat and .dax into the record path under a
    ''' server_device_scene name, inserts a MEDIASCENES row and raises MediaSceneStored. If the move
    ''' fails, the temporary files are deleted and no row is written.
    ''' </summary>
    Private Sub firemediadownload(task As cDownloadState)

        completemediadownload(task, 2)
        If Not task.hasbeencompleted Then Return
        If task.type = DownloadType.ATSFILE Then Return


        ixleza.ats.observerset = ixleza.ats.observerdata.RunResult("SELECT * FROM MEDIASCENES ORDER BY id ASC")
        Dim sceneid As Integer = 1
        Dim serverstring As String
        Dim devicestring As String
        Dim targetstring As String
        Dim movefailed As Boolean
        Dim sqlstring As String

        ' Ids come in ascending order and the first gap wins: with ids 1, 2, 4, sceneid rises to 3
        ' and stops when 4 is read; with 1, 2, 3 it becomes 4.
        Do While ixleza.ats.observerset.Read
            If cConvert.ToInteger(ixleza.ats.observerset.Item(0)) > sceneid Then Exit Do
            sceneid += 1
        Loop

        ' servercontext 0, device 7 and scene 3 give "001_007_000003".
        targetstring = cConvert.ToString(task.servercontext + 1).PadLeft(3, "0"c) + "_" + cConvert.ToString(task.deviceid).PadLeft(3, "0"c) + "_" + cConvert.ToString(sceneid).PadLeft(6, "0"c)
        ' Files already using the target name are deleted first so File.Move doesn't fail on an
        ' existing target.
        If IO.File.Exists(ixleza.ats.recordpath + targetstring + LOCALDAT) Then
            Try
                IO.File.Delete(ixleza.ats.recordpath + targetstring + LOCALDAT)
            Catch ex As Exception
            End Try

        End If

        If IO.File.Exists(ixleza.ats.recordpath + targetstring + LOCALDAX) Then
            Try
                IO.File.Delete(ixleza.ats.recordpath + targetstring + LOCALDAX)
            Catch ex As Exception
            End Try

        End If
        Try
            IO.File.Move(task.filename + LOCALDAT, ixleza.ats.recordpath + targetstring + LOCALDAT)
            IO.File.Move(task.filename + LOCALDAX, ixleza.ats.recordpath + targetstring + LOCALDAX)
        Catch ex As Exception
            movefailed = True
        End Try

        If movefailed Then
            Try
                IO.File.Delete(task.filename + LOCALDAT)
            Catch ex As Exception
            End Try

            Try
                IO.File.Delete(task.filename + LOCALDAX)
            Catch ex As Exception
            End Try

        Else
            serverstring = ixleza.ats.GetServerName(task.servercontext)
            devicestring = ixleza.ats.GetDeviceName(task.servercontext, task.deviceid)
            ' For a time-lapse the stored range is the rewritten clock, not the source timestamps.
            If task.istimelapse Then
                task.realfirststamp = task.timelapsestart
                task.reallaststamp = task.timelapseactual
            End If
            task.realfirstdate = DateTime.FromFileTimeUtc(task.realfirststamp).ToLocalTime
            task.reallastdate = DateTime.FromFileTimeUtc(task.reallaststamp).ToLocalTime

            ' Text values have single quotes doubled, dates go through ASQLSaveDate, saved is the
            ' current time, and scene name and note start empty.
            sqlstring = "INSERT INTO MEDIASCENES(id,serverid,servername,deviceid,devicename,firstdate,lastdate,filename,filesize,audio,saved,scenename,note) VALUES(" + _
                        cConvert.ToString(sceneid) + "," + _
                        cConvert.ToString(task.servercontext + 1) + ",'" + _
                        serverstring.Replace("'", "''") + "'," + _
                        cConvert.ToString(task.deviceid) + ",'" + _
                        devicestring.Replace("'", "''") + "'," + _
                        cConvert.ToString(ASQLSaveDate(task.realfirstdate)) + "," + _
                        cConvert.ToString(ASQLSaveDate(task.reallastdate)) + ",'" + _
                        targetstring.Replace("'", "''") + "'," + _
                        cConvert.ToString(task.datasizereal) + "," + _
                        cConvert.ToString(task.realcontainsaudio) + "," + _
                        cConvert.ToString(ASQLSaveDate(Now)) + ",'', '')"


            ixleza.ats.observerdata.RunOnce(sqlstring)
            RaiseEvent MediaSceneStored(sceneid)
        End If

    End Sub

    ''' <summary>
    ''' The percentage is how far the latest sample timestamp lies through the requested range: with
    ''' first 0, last 18,000,000,000 and latest 9,000,000,000 ticks after 1.5 MiB, the cell shows
    ''' "1.5 (50)". A zero timestamp counts as laststamp, i.e. 100. The percentage is also the sort
    ''' tag.
    ''' </summary>
    Private Sub showmediadownload(task As cDownloadState)
        Dim actualtimestamp As Long
        Dim actualdatasize As Long
        Dim actualstatus As String
        Dim actualpercent As Double
        Dim intactualpercent As Integer
        actualtimestamp = Interlocked.Read(task.realtimestamp)
        actualdatasize = Interlocked.Read(task.datasizereal)
        If actualtimestamp = 0 Then actualtimestamp = task.laststamp
        actualpercent = CDbl(actualtimestamp - task.firststamp) / CDbl(task.laststamp - task.firststamp)
        intactualpercent = CInt(actualpercent * 100)
        actualstatus = Format(actualdatasize / CDbl(1024 * 1024), "0.0") + " (" + CStr(intactualpercent) + ")"
        SListView1.RefreshItemText(task.key, 8, actualstatus, intactualpercent)
    End Sub

    ''' <summary>
    ''' Deletes tempdownload*.dat and *.dax left in the record path. downloadcontext starts at 1
    ''' again each run, so old files would carry the same names as new ones. Listing and deletion
    ''' errors are ignored.
    ''' </summary>
    Private Sub clearincompletedownloads()

        Dim bError As Boolean
        Dim filelist() As String = Nothing
        Dim i As Integer

        Try
            filelist = Directory.GetFiles(ixleza.ats.recordpath, "tempdownload*.dat")
        Catch ex As Exception
            bError = True
        End Try

        If Not bError Then
            For i = 0 To UBound(filelist)
                Try
                    IO.File.Delete(filelist(i))
                Catch ex As Exception

                End Try
            Next
        End If

        bError = False
        Try
            filelist = Directory.GetFiles(ixleza.ats.recordpath, "tempdownload*.dax")
        Catch ex As Exception
            bError = True
        End Try

        If Not bError Then
            For i = 0 To UBound(filelist)
                Try
                    IO.File.Delete(filelist(i))
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabled during the work so a slow pass can't overlap the next tick; the first tick uses
        ' the designer interval, later ones 4 s.
        Timer1.Enabled = False
        Me.managedownloadtasks()
        updatefreespace()
        Timer1.Interval = 4000
        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Free space is read for the drive in the record path's first two characters; the colours use
    ''' the same thresholds as samplehandler: at least 10 GiB normal, at least 1 GiB orange, below
    ''' that red.
    ''' </summary>
    Private Sub updatefreespace()
        Dim freesize As Long
        Dim driveletter As String = ixleza.ats.recordpath.Substring(0, 2)
        freesize = ixleza.ats.atsGetFreeDiskSpace(driveletter)
        Label12.Text = Format(freesize / (1024 * 1024 * 1024), "0.00") + " GB"
        If freesize >= SPACEWARNING Then
            Label12.ForeColor = Color.WhiteSmoke
        ElseIf freesize >= SPACECRITICAL Then
            Label12.ForeColor = Color.Orange
        Else
            Label12.ForeColor = Color.Red
        End If

    End Sub


    ''' <summary>
    ''' Panel2 holds the scheduled start; when it appears, both pickers default to the next full
    ''' hour.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged
        Panel2.Visible = Not RadioButton1.Checked
        If Panel2.Visible Then
            Dim nowdate As DateTime = helperhourdate(Now, True)
            SDateTimePicker3.Value = nowdate
            SDateTimePicker4.Value = nowdate
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the device list with the devices the user may export from the chosen server. Index
    ''' 0 is an extra leading entry that UcPanelButton1_Click treats as every listed device;
    ''' servercontext is the parsed id minus one.
    ''' </summary>
    Private Sub SComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SComboBox1.SelectedIndexChanged

        If SComboBox1.SelectedIndex = -1 Then Return
        Dim servercontext As Short
        servercontext = CShort(ixleza.ats.ParseID(CStr(SComboBox1.SelectedItem)) - 1)
        Dim restrictions As String
        Dim devicedata As cServerDataSet.DEVICESRow()
        Dim index As Integer
        restrictions = ixleza.ats.GetRestrictionString(False, servercontext, ixleza.ats.CameraPermissions.EXPORTVIDEO)
        If restrictions = "ALL" Then
            devicedata = CType(ixleza.ats.servers(servercontext).serverdataset.DEVICES.Select, cServerDataSet.DEVICESRow())
        Else
            devicedata = CType(ixleza.ats.servers(servercontext).serverdataset.DEVICES.Select("id IN (" + restrictions + ")"), cServerDataSet.DEVICESRow())
        End If

        With SComboBox2
            .Items.Clear()
            .BeginUpdate()
            .Items.Add(ixleza.ats.GetText(Me.Name, 28))
            For index = 0 To UBound(devicedata)
                .Items.Add(cConvert.ToString(devicedata(index).id) + " - " + devicedata(index).name)
            Next
            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Truncates to the hour, optionally adding one: 14:37 gives 14:00, or 15:00 with direction
    ''' True.
    ''' </summary>
    Private Function helperhourdate(input As DateTime, direction As Boolean) As DateTime
        Dim result As DateTime
        result = New DateTime(input.Year, input.Month, input.Day, input.Hour, 0, 0)
        If direction Then
            result = result.AddHours(1)
        End If
        Return result
    End Function


    ''' <summary>
    ''' Opens the calendar on the recorded-range date and writes the chosen date back only on OK.
    ''' </summary>
    Private Sub SButton7_Click(sender As Object, e As EventArgs) Handles SButton7.Click

        Dim fcal As New atsadministration.fCalendar
        fcal.MonthCalendar1.SelectionStart = SDateTimePicker1.Value
        If fcal.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            SDateTimePicker1.Value = fcal.selecteddate
        End If
        fcal.Dispose()

    End Sub

    ''' <summary>
    ''' Same as SButton7_Click, for the scheduled start date.
    ''' </summary>
    Private Sub SButton5_Click(sender As Object, e As EventArgs) Handles SButton5.Click

        Dim fcal As New atsadministration.fCalendar
        fcal.MonthCalendar1.SelectionStart = SDateTimePicker3.Value
        If fcal.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            SDateTimePicker3.Value = fcal.selecteddate
        End If
        fcal.Dispose()

    End Sub

    ''' <summary>
    ''' Checks server and device choices, the time-lapse and storage combination and the export
    ''' permission for each device. It then turns the chosen local date, time and span into a UTC
    ''' file-time range, asks before splitting a range over 30 minutes, picks the start time and
    ''' queues the tasks.
    ''' </summary>
    Private Sub UcPanelButton1_Click(sender As Object, e As EventArgs) Handles UcPanelButton1.Click

        If SComboBox1.SelectedIndex = -1 Then
            SComboBox1.Focus()
            Return
        End If

        If SComboBox2.SelectedIndex = -1 Then
            SComboBox2.Focus()
            Return
        End If

        Dim allowed As Boolean
        Dim allowsplit As Boolean = True

        ' VERIFY LOCAL AUTHORIZATION
        Dim allowtimelapse As Boolean = CheckBox2.Checked
        ' Time-lapse downloads are never split, so the whole range goes into one task per device.
        If allowtimelapse Then allowsplit = False
        If SComboBox3.SelectedIndex = 1 And allowtimelapse Then
            ixleza.ats.MsgBox2(Me,
                        ixleza.ats.GetText(Me.Name, 35),
                        MsgBoxStyle.Critical,
                        "NORTEVIO Security")
            Return
        End If

        Dim servercontext As Short = CShort(ixleza.ats.ParseID(CStr(SComboBox1.SelectedItem)) - 1)

        Dim deviceid, deviceindex As Short
        Dim recipients As List(Of Short)
        Dim recipientsarray As Short()

        If SComboBox2.SelectedIndex = 0 Then
            recipients = New List(Of Short)(32)
            For deviceindex = 1 To SComboBox2.Items.Count - 1
                deviceid = CShort(ixleza.ats.ParseID(CStr(SComboBox2.Items(deviceindex))))
                recipients.Add(deviceid)
            Next
            If recipients.Count = 0 Then Return
            recipientsarray = recipients.ToArray
        Else
            deviceid = CShort(ixleza.ats.ParseID(CStr(SComboBox2.SelectedItem)))
            recipientsarray = New Short() {deviceid}
        End If

        Dim cameralist As Dictionary(Of Short, Object)
        Dim count, index As Integer
        Dim currentselection As Integer

        cameralist = ixleza.ats.GetRestrictionDictionary(False, servercontext, ixleza.ats.CameraPermissions.EXPORTVIDEO)

        For index = 0 To UBound(recipientsarray)
            ' An empty restriction dictionary means no camera restriction.
            If cameralist.Count = 0 OrElse cameralist.ContainsKey(recipientsarray(index)) Then
                allowed = True
            Else
                allowed = False
            End If
            If Not allowed Then
                ' Selecting the server again rebuilds the device list under the current
                ' permissions before the message appears.
                currentselection = SComboBox1.SelectedIndex
                SComboBox1.SelectedIndex = -1
                SComboBox1.SelectedIndex = currentselection
                ixleza.ats.MsgBox2(Me, ixleza.ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
                Return
            End If
        Next

        Dim date1, date2 As DateTime
        Dim time2 As DateTime
        Dim timespan As TimeSpan
        Dim time1 As DateTime

        Dim firststamp, laststamp As Long
        Dim starttime As DateTime

        date1 = SDateTimePicker1.Value
        time2 = SDateTimePicker2.Value
        timespan = UcTimeSpanPicker1.Value

        ' QUEUE TASK
        time1 = New DateTime(date1.Year, date1.Month, date1.Day, time2.Hour, time2.Minute, time2.Second, DateTimeKind.Unspecified)
        firststamp = time1.ToUniversalTime.ToFileTimeUtc
        laststamp = time1.Add(timespan).ToUniversalTime.ToFileTimeUtc

        ' The question is asked only when splitting will happen; answering No queues nothing.
        If allowsplit AndAlso timespan.TotalMilliseconds > SPLITINTERVAL Then
            If ixleza.ats.MsgBox2(Me,
                        ixleza.ats.GetText("fLiveView", 99), MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                        "NORTEVIO Security") = MsgBoxResult.No Then
                Return
            End If
        End If

        starttime = Now

        If Me.RadioButton1.Checked Then
            time1 = starttime
        Else
            date1 = SDateTimePicker3.Value
            time2 = SDateTimePicker4.Value
            time1 = New DateTime(date1.Year, date1.Month, date1.Day, time2.Hour, time2.Minute, time2.Second, DateTimeKind.Unspecified)
            ' A scheduled start in the past is moved to now.
            If time1 < starttime Then time1 = starttime
        End If
        QueueDownloadTask(
                servercontext,
                recipientsarray,
                firststamp,
                laststamp,
                time1, allowsplit, allowtimelapse,
                CType(SComboBox3.SelectedIndex, ixleza.ats.StorageEnum))

    End Sub

    ''' <summary>
    ''' Removes the selected tasks: running ones end with status 0, deleting partial output, and all
    ''' leave both indexes. Rows are removed after the loop because removing inside it would shift
    ''' SelectedIndices.
    ''' </summary>
    Private Sub SButton3_Click(sender As Object, e As EventArgs) Handles SButton3.Click

        Dim index As Integer
        Dim key As Long
        Dim deleteitems As New List(Of ListViewItem)
        Dim deleteindex As Integer
        Dim deletetask As cDownloadState

        If SListView1.SelectedIndices.Count = 0 Then Return

        For index = 0 To SListView1.SelectedIndices.Count - 1
            deleteindex = SListView1.SelectedIndices(index)
            key = cConvert.ToLong(SListView1.Items(deleteindex).Name)
            deletetask = downloadtasks1(key)
            completemediadownload(deletetask, 0)
            downloadtasks1.Remove(key)
            removetaskbyreference(downloadtasks2(deletetask.servercontext), deletetask)
            deleteitems.Add(SListView1.Items(deleteindex))
        Next

        For index = 0 To deleteitems.Count - 1
            SListView1.Items.Remove(deleteitems(index))
        Next

    End Sub

    ''' <summary>
    ''' Searches by reference because the task's key may have changed through rescheduling; returns
    ''' whether it was found.
    ''' </summary>
    Private Function removetaskbyreference(list As SortedList(Of DateTime, cDownloadState), task As cDownloadState) As Boolean
        Dim itemindex As Integer
        itemindex = list.IndexOfValue(task)
        If itemindex > -1 Then
            list.RemoveAt(itemindex)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' After confirmation, stops running downloads (deleting their partial output) and drops every
    ''' task and row; downloadcontext keeps counting, so later keys stay unique.
    ''' </summary>
    Private Sub SButton2_Click(sender As Object, e As EventArgs) Handles SButton2.Click

        If SListView1.Items.Count = 0 Then Return
        If ixleza.ats.MsgBox2(Me,
                                        ixleza.ats.GetText(Me.Name, 23),
                                        MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                        "NORTEVIO Security") = MsgBoxResult.No Then Return

        completerunningmediadownloads()
        SListView1.Items.Clear()
        downloadtasks1.Clear()

        downloadtasks2.Clear()

    End Sub

    ''' <summary>
    ''' Removes only completed tasks; they are collected first because downloadtasks1 can't change
    ''' while it is enumerated.
    ''' </summary>
    Private Sub SButton4_Click(sender As Object, e As EventArgs) Handles SButton4.Click

        Dim deletelist As New List(Of cDownloadState)
        Dim kvp As KeyValuePair(Of Long, cDownloadState)
        For Each kvp In downloadtasks1
            If kvp.Value.basestatus = 2 Then
                deletelist.Add(kvp.Value)
            End If
        Next
        Dim index As Integer
        For index = 0 To deletelist.Count - 1
            SListView1.Items.RemoveByKey(deletelist(index).key)
            downloadtasks1.Remove(deletelist(index).context)
            removetaskbyreference(downloadtasks2(deletelist(index).servercontext), deletelist(index))

        Next

    End Sub

    ''' <summary>
    ''' Status 0 deletes each download's partial output; used on a real close and by SButton2.
    ''' </summary>
    Private Sub completerunningmediadownloads()
        For Each kvp As KeyValuePair(Of Long, cDownloadState) In downloadtasks1
            If kvp.Value.basestatus = 1 Then
                completemediadownload(kvp.Value, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts running tasks in one server's queue; managedownloadtasks starts a task only when this
    ''' is zero.
    ''' </summary>
    Private Function getrunningtasks(list As SortedList(Of DateTime, cDownloadState)) As Integer

        Dim result As Integer
        Dim vkvp As KeyValuePair(Of DateTime, cDownloadState)

        For Each vkvp In list
            If vkvp.Value.basestatus = 1 Then
                result += 1
            End If
        Next
        Return result

    End Function

    Private Sub SButton9_Click(sender As Object, e As EventArgs) Handles SButton9.Click

        ' Does nothing while the application is closing.
        If telmevia.mMaster.mastercloseflag Then Return
        If Me.FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then Return
        Me.TextBox1.Text = FolderBrowserDialog1.SelectedPath

    End Sub


    ''' <summary>
    ''' ATS output needs a suitable edition and the export-to-ATS permission; otherwise local file
    ''' output is selected again with a message. The folder, browse and password controls are usable
    ''' only with ATS output.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged

        If RadioButton4.Checked Then
            If ixleza.ats.IsHOME() Or ixleza.ats.IsPROFESSIONALLIGHT() Then
                Me.RadioButton3.Checked = True
                ixleza.ats.MsgBox2(Me, ixleza.ats.GetText("common", 3), MsgBoxStyle.Critical, "NORTEVIO Security")
                Return
            Else
                If Not ixleza.ats.GetCommonPermission(ixleza.ats.CommonPermissions.EXPORTTOATS) Then
                    Me.RadioButton3.Checked = True
                    ixleza.ats.MsgBox2(Me, ixleza.ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
                    Return
                End If
            End If


        End If

        TextBox1.Enabled = RadioButton4.Checked
        SButton9.Enabled = RadioButton4.Checked
        SButton10.Enabled = RadioButton4.Checked

    End Sub

    ''' <summary>
    ''' servercontext 0 and device 12 give "S1\12\" plus firstdate as yyyy_MM_dd and a backslash;
    ''' getatsfilename adds the hour and minute, e.g. "14_30.ats".
    ''' </summary>
    Private Function getatsfolder(task As cDownloadState) As String
        Return "S" + cConvert.ToString(task.servercontext + 1) + "\" + cConvert.ToString(task.deviceid) + "\" + Format(task.firstdate, "yyyy_MM_dd") + "\"
    End Function

    Private Function getatsfilename(task As cDownloadState) As String
        Return Format(task.firstdate, "HH_mm") + ".ats"
    End Function


    ''' <summary>
    ''' Periodically selects the server again so the device list follows current permissions, then
    ''' restores the previous device by exact text if it is still listed.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If SComboBox1.SelectedIndex = -1 Then Return
        Dim comboindex As Integer
        Dim devicemarker As String
        If SComboBox2.SelectedIndex > -1 Then
            devicemarker = CStr(SComboBox2.SelectedItem)
        Else
            devicemarker = String.Empty
        End If
        comboindex = SComboBox1.SelectedIndex
        ' RE-INDEX LOCAL AUTH
        SComboBox1.SelectedIndex = -1
        SComboBox1.SelectedIndex = comboindex
        If devicemarker <> String.Empty Then
            comboindex = SComboBox2.FindStringExact(devicemarker)
            If comboindex > -1 Then
                SComboBox2.SelectedIndex = comboindex
            End If
        End If
    End Sub

    ''' <summary>
    ''' Missing files are skipped and deletion errors ignored, so cleanup never interrupts
    ''' completion.
    ''' </summary>
    Private Sub safefiledelete(path As String)
        If Not IO.File.Exists(path) Then Return
        Try
            IO.File.Delete(path)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled input (Nothing) leaves everything unchanged; an empty password empties the key;
    ''' otherwise the key is a double hash of a fixed prefix plus the password. The icon shows which
    ''' case holds, and only tasks queued afterwards get the new key.
    ''' </summary>
    Private Sub SButton10_Click(sender As Object, e As EventArgs) Handles SButton10.Click

        Dim result As String

        result = ixleza.ats.InputBox(Me, ixleza.ats.GetText(Me.Name, 30), ixleza.ats.GetText(Me.Name, 31), "NORTEVIO Security", encryptpassword, 50, My.Resources.lock)
        If result Is Nothing Then Return
        encryptpassword = result
        If encryptpassword <> String.Empty Then
            encryptkey = solrenoron.cHash.DoubleHashString("SALT_PLACEHOLDER" + encryptpassword)
        Else
            ReDim encryptkey(-1)
        End If
        SButton10.Image = CType(IIf(encryptpassword <> String.Empty, My.Resources.lockon_result, My.Resources.lockoff_result), Image)

    End Sub

    ''' <summary>
    ''' Some editions can't use time-lapse, so the box is unchecked again with a message. Otherwise
    ''' the settings button follows the box and the span limit depends on the frame input, or is 99
    ''' days without time-lapse.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        If ixleza.ats.IsHOME() Or ixleza.ats.IsPROFESSIONALLIGHT() Then
            If Me.CheckBox2.Checked Then
                Me.CheckBox2.Checked = False
                ixleza.ats.MsgBox2(Me, ixleza.ats.GetText("common", 3), MsgBoxStyle.Critical, "NORTEVIO Security")
                Return
            End If
        Else

            SButton11.Enabled = CheckBox2.Checked
            If CheckBox2.Checked Then
                updatetimespanpicker()
            Else
                UcTimeSpanPicker1.MaximumDays = 99
            End If
        End If

    End Sub

    ''' <summary>
    ''' The span limit is refreshed after the dialog whether or not it was confirmed.
    ''' </summary>
    Private Sub SButton11_Click(sender As Object, e As EventArgs) Handles SButton11.Click
        Dim dia As New fTimeLapse
        dia.Setup(timelapseinput, timelapseoutput)
        If dia.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            timelapseinput = dia.frameinput
            timelapseoutput = dia.frameoutput
        End If

        dia.Dispose()
        updatetimespanpicker()

    End Sub

    ''' <summary>
    ''' Frame input 1 allows 40 days, 2 allows 600 and 3 to 5 allow 999; any other value leaves the
    ''' limit unchanged.
    ''' </summary>
    Private Sub updatetimespanpicker()
        Select Case timelapseinput
            Case 1
                UcTimeSpanPicker1.MaximumDays = 40
            Case 2
                UcTimeSpanPicker1.MaximumDays = 600
            Case 3 To 5
                UcTimeSpanPicker1.MaximumDays = 999
        End Select

    End Sub

    ''' <summary>
    ''' This handler and the two after it record the time of the user's last list interaction, which
    ''' pauses auto-scrolling in startdownloadtask.
    ''' </summary>
    Private Sub SListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles SListView1.ColumnClick
        listlastmanualchange = ixleza.ats.timer.GetRelativeTimeStamp
    End Sub

    Private Sub SListView1_Scrolled(sender As Object) Handles SListView1.Scrolled
        listlastmanualchange = ixleza.ats.timer.GetRelativeTimeStamp
    End Sub

    Private Sub SListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SListView1.SelectedIndexChanged
        listlastmanualchange = ixleza.ats.timer.GetRelativeTimeStamp
    End Sub
End Class
