' Implements a form that browses, annotates, prints, exports and deletes stored screen snapshots.
' The snapshots are grouped in a year/month/day tree and shown twelve per page. Day keys from
' getkeyfromdate tie the pieces together: tree node keys, the SQL date range in activecondition,
' and the removal of emptied nodes. Selecting a tree node sets the pager, and a pager change calls
' resetpage and then refreshpage to fill the viewer slots. Clicking a viewer sets activeindex,
' which every per-snapshot button then relies on. SaveSnapshotEx re-encodes incoming images as
' JPEG files, adds a table row and adds the day to the tree as it goes.
Imports ixleza
Imports ixleza.ats
Imports solrenor
Imports solrenor.cConvert
Imports pelverex
Imports pelverex.mASql

Public Class fSnapshot

    ''' <summary>
    ''' Number of viewer slots per page; calculateviewersize lays them out as 4 columns by 3 rows.
    ''' </summary>
    Private Const MAXVIEWERS As Integer = 12

    ''' <summary>
    ''' Pixel gap between viewers, counted 5 times across the width and 4 times down the height when
    ''' sizing the grid.
    ''' </summary>
    Private Const SPACER As Integer = 4

    ''' <summary>
    ''' Viewer slots indexed by their designer TabIndex, filled by loadviewers; unloadviewers
    ''' expects all twelve to be present.
    ''' </summary>
    Private shotviewers(MAXVIEWERS - 1) As atscontrols2.ucSnapshotViewer

    ''' <summary>
    ''' Text form of the selected node's Tag; for a day node this is the packed day key.
    ''' </summary>
    Private activekey As String

    ''' <summary>
    ''' WHERE clause, with a leading space, for the selected day; refreshpage and gettotalitems
    ''' append it to their queries.
    ''' </summary>
    Private activecondition As String

    ''' <summary>
    ''' Slot of the selected viewer, or -1 when none is selected; the print, export, comment and
    ''' delete buttons index shotviewers with it.
    ''' </summary>
    Private activeindex As Integer = -1

    ''' <summary>
    ''' Number of slots filled by the current page, counted up in refreshpage and reset to zero in
    ''' resetpage.
    ''' </summary>
    Private activecount As Integer

    ''' <summary>
    ''' True while one viewer is enlarged to fill the panel; enlargemode toggles it.
    ''' </summary>
    Private enlargeflag As Boolean

    Private jpegcodecinfo As System.Drawing.Imaging.ImageCodecInfo

    ''' <summary>
    ''' JPEG encoder settings built once in loadimageencoder and shared by SaveSnapshotEx and
    ''' renderdatetime; disposed when the form closes.
    ''' </summary>
    Private jpegencoderparameters As System.Drawing.Imaging.EncoderParameters

    Private qualityparameter As System.Drawing.Imaging.EncoderParameter

    ''' <summary>
    ''' Placeholder shown in TextBox1 when a snapshot has no note; it is never written to the
    ''' database as a note.
    ''' </summary>
    Private nocommenttext As String

    ''' <summary>
    ''' Localised month names split from monthstext on '|', indexed by month number minus one.
    ''' </summary>
    Private monthtexts() As String

    ''' <summary>
    ''' Highlight drawn over the selected viewer inside FlowLayoutPanel1.
    ''' </summary>
    Private selectionrectangle As New lanradex.cSelectionRectangle(2, Color.Yellow)

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

#Region "DB Functions"

    ''' <summary>
    ''' Stores one incoming snapshot: writes it as a JPEG file, adds a SNAPSHOTS row, then updates
    ''' the tree and the total label. Any failure while creating, decoding or writing the file
    ''' returns early without adding a row.
    ''' </summary>
    Public Sub SaveSnapshotEx(ByVal serverid As Short, ByVal servername As String, ByVal deviceid As Short, ByVal devicename As String, ByVal snapshotdate As Date, _
                                 ByVal snapshotbitmap() As Byte, ByVal snapshotbitmaplength As Integer)
        Dim ashotid As Integer
        ' The new id goes into both the file name and the row. Example: serverid 5, deviceid 12,
        ' id 345 gives "005012_000345.jpg".
        ashotid = GetNewValue("SNAPSHOTS", "id")
        '定义数据库中储存截图的路径名
        Dim vpathname As String = cConvert.ToString(serverid).PadLeft(3, "0"c) & cConvert.ToString(deviceid).PadLeft(3, "0"c) & "_" & cConvert.ToString(ashotid).PadLeft(6, "0"c) & ".jpg"
        Dim vfilestream As System.IO.FileStream
        Dim vsize As Integer
        Dim dayindex As String

        Try
            ' FileShare.None keeps other readers out while the file is written; if the file cannot
            ' be created, the snapshot is silently dropped.
            vfilestream = New System.IO.FileStream(ats.snapshotpath & vpathname, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
        Catch vexception As Exception
            Return   'not enough permissions to create file
        End Try

        Dim vmemorystream As New System.IO.MemoryStream(snapshotbitmap)
        Dim vbitmap As System.Drawing.Bitmap
        Dim erroroccured As Boolean

        Try
            ' The incoming bytes must be an image format GDI+ can decode; otherwise both streams
            ' are closed and nothing is stored.
            vbitmap = New Bitmap(vmemorystream)
        Catch vexception As Exception
            vbitmap = Nothing
            erroroccured = True
        End Try

        If erroroccured Then
            vmemorystream.Close()
            Try
                vfilestream.Close()
            Catch vexception As Exception
            End Try
            Return
        End If

        'Just to make sure the quality is ok...
        Try
            ' Re-encodes with the shared quality-80 JPEG parameters, so loadimageencoder must have
            ' run, as the Load handler arranges.
            vbitmap.Save(vfilestream, jpegcodecinfo, jpegencoderparameters)
        Catch vexception As Exception
            erroroccured = True
        End Try
        vbitmap.Dispose()
        vmemorystream.Close()

        Try
            ' The size is taken from the stream after saving, so the row records the re-encoded
            ' file size rather than the incoming byte count.
            vsize = vfilestream.Length
        Catch vexception As Exception
            erroroccured = True
        End Try

        Try
            vfilestream.Close()
        Catch vexception As Exception
            'definitely something not good with the file stream, don't save the snapshot
        End Try

        If erroroccured Then Return

        '将数据写入SNAPSHOTS表
        With ats.observerdata
            ' The note starts empty; quotes in the names are doubled so the SQL literals stay
            ' intact.
            .RunOnce("INSERT INTO SNAPSHOTS" & _
                        "(id,serverid,servername,deviceid,devicename,shotdate,filename,size,note) " & _
                        "VALUES (" & cConvert.ToString(ashotid) & "," & cConvert.ToString(serverid) & ",'" & servername.Replace("'", "''") & "'," & _
                        cConvert.ToString(deviceid) & ",'" & devicename.Replace("'", "''") & "'," & cConvert.ToString(ASQLSaveDate(snapshotdate)) & ",'" & _
                        vpathname.Replace("'", "''") & "'," & cConvert.ToString(vsize) & ",'')")
        End With
        dayindex = cConvert.ToString(getkeyfromdate(snapshotdate))
        'Now update the treeview...
        If insertdaynode(CInt(dayindex), monthtexts) Then
            TreeView1.Sort()
        End If
        ' Label4 holds the running total of all snapshots; it is kept in step here and by every
        ' delete path.
        Label4.Text = CInt(Label4.Text) + 1
    End Sub

    ''' <summary>
    ''' Jumps to the day node for firstdate, if that day has snapshots.
    ''' </summary>
    Public Sub SetCustomFilter(ByVal firstdate As Date)
        Dim keystr As String
        Dim nodes() As TreeNode
        keystr = cConvert.ToString(getkeyfromdate(firstdate))
        nodes = TreeView1.Nodes(0).Nodes.Find(keystr, True)
        If UBound(nodes) = -1 Then Return
        ' Clearing the selection first makes the next assignment a real change even when that node
        ' is already selected, so AfterSelect runs and reloads the page.
        TreeView1.SelectedNode = Nothing
        TreeView1.SelectedNode = nodes(0)
    End Sub

    ''' <summary>
    ''' Fills control captions from the text table for this form's name, and prepares the
    ''' placeholder and month names that later steps depend on.
    ''' </summary>
    Private Sub loadformtexts()
        Me.Text = GetText(Me.Name, 1)
        Label2.Text = GetText(Me.Name, 2)
        SFrameLabel1.Text = GetText(Me.Name, 5)
        SButton2.Text = GetText(Me.Name, 6)
        SButton5.Text = GetText(Me.Name, 7)
        SButton6.Text = GetText(Me.Name, 8)
        SButton4.Text = GetText(Me.Name, 9)
        Label3.Text = GetText(Me.Name, 10)
        SButton1.Text = GetText(Me.Name, 14)
        SButton3.Text = GetText(Me.Name, 26)
        nocommenttext = GetText(Me.Name, 23)
        monthtexts = monthstext.Split("|"c)
    End Sub

    ''' <summary>
    ''' Builds the four tree icons, then initialises the form's parts in order.
    ''' </summary>
    Private Sub fSnapshot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TileFlipXY mirrors the source at its edges while scaling, which stops the border pixels
        ' from blending with transparent or black space.
        Dim imageattributes As New System.Drawing.Imaging.ImageAttributes
        imageattributes.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
        Dim gfx As Drawing.Graphics
        Dim bmp As Drawing.Bitmap
        Dim iconsize As New Size
        ' Icons are 16 pixels scaled by the monitor DPI factors, so the tree icons match the text
        ' size on high-DPI screens.
        iconsize.Width = 16 * monitordpixfactor
        iconsize.Height = 16 * monitordpiyfactor
        Me.ImageList1.ImageSize = iconsize
        bmp = New Bitmap(iconsize.Width, iconsize.Height, Imaging.PixelFormat.Format24bppRgb)
        gfx = Graphics.FromImage(bmp)
        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gfx.DrawImage(My.Resources.folderyellowclosed, New Rectangle(0, 0, iconsize.Width, iconsize.Height), 0, 0, _
                           My.Resources.folderyellowclosed.Width, My.Resources.folderyellowclosed.Height, GraphicsUnit.Pixel, imageattributes)
        ' Order matters: images 0 and 1 (yellow closed and open) are used by the root, year and
        ' month nodes, and images 2 and 3 (red) by day nodes in insertdaynode.
        Me.ImageList1.Images.Add(bmp)
        gfx.Dispose()

        bmp = New Bitmap(iconsize.Width, iconsize.Height, Imaging.PixelFormat.Format24bppRgb)
        gfx = Graphics.FromImage(bmp)
        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gfx.DrawImage(My.Resources.folderyellowopen, New Rectangle(0, 0, iconsize.Width, iconsize.Height), 0, 0, _
                           My.Resources.folderyellowopen.Width, My.Resources.folderyellowopen.Height, GraphicsUnit.Pixel, imageattributes)
        Me.ImageList1.Images.Add(bmp)
        gfx.Dispose()

        bmp = New Bitmap(iconsize.Width, iconsize.Height, Imaging.PixelFormat.Format24bppRgb)
        gfx = Graphics.FromImage(bmp)
        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gfx.DrawImage(My.Resources.folderredclosed, New Rectangle(0, 0, iconsize.Width, iconsize.Height), 0, 0, _
                           My.Resources.folderredclosed.Width, My.Resources.folderredclosed.Height, GraphicsUnit.Pixel, imageattributes)
        Me.ImageList1.Images.Add(bmp)
        gfx.Dispose()

        bmp = New Bitmap(iconsize.Width, iconsize.Height, Imaging.PixelFormat.Format24bppRgb)
        gfx = Graphics.FromImage(bmp)
        gfx.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        gfx.DrawImage(My.Resources.folderredopen, New Rectangle(0, 0, iconsize.Width, iconsize.Height), 0, 0, _
                           My.Resources.folderredopen.Width, My.Resources.folderredopen.Height, GraphicsUnit.Pixel, imageattributes)
        Me.ImageList1.Images.Add(bmp)
        gfx.Dispose()

        imageattributes.Dispose()
        TreeView1.ImageList = Me.ImageList1
        TreeView1.ImageIndex = 0
        TreeView1.SelectedImageIndex = 1

        ' loadtreeview selects nodes, and AfterSelect sets the pager, so the texts, month names
        ' and viewer slots are readied before it.
        LoadTexts(Me)
        loadformtexts()
        loadviewers()
        loadmenubar()
        loadtreeview()
        loadimageencoder("image/jpeg")
        selectionrectangle.AddToContainer(FlowLayoutPanel1)
        UcMenuBar1.ForceItem("snapshots", False)
    End Sub

    Private Sub SButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Me.Close()
    End Sub

#End Region
#Region "Functions"

    ''' <summary>
    ''' Counts the snapshots that match condition; an empty condition counts the whole table.
    ''' </summary>
    Private Function gettotalitems(ByVal condition As String) As Integer
        observerset = observerdata.RunResult("SELECT COUNT(*) FROM SNAPSHOTS" & condition)
        observerset.Read()
        Return ToInteger(observerset.Item(0))
    End Function

    ''' <summary>
    ''' Clears the current page: disables the per-snapshot controls, leaves enlarged mode, hides the
    ''' filled slots and drops the selection.
    ''' </summary>
    Private Sub resetpage()
        SButton5.Enabled = False
        SButton6.Enabled = False
        SButton4.Enabled = False
        SButton1.Enabled = False
        TextBox1.Enabled = False
        TextBox1.Text = nocommenttext
        SButton3.Enabled = False
        Label7.Text = String.Empty
        ' Enlarged mode must be left while activeindex still points at the enlarged viewer,
        ' because enlargemode resizes that viewer.
        If enlargeflag Then enlargemode()
        For i = 0 To activecount - 1
            shotviewers(i).Visible = False
        Next
        selectviewer(-1)
        ' Must be zero before refreshpage, which counts filled slots upward from here.
        activecount = 0
    End Sub

    ''' <summary>
    ''' Loads the current pager page into the viewer slots, newest first.
    ''' </summary>
    Private Sub refreshpage()
        Dim first As Integer
        Dim index As Integer
        Dim ashottime As DateTime
        Dim filename As String
        observerset = observerdata.RunResult("SELECT * FROM SNAPSHOTS" & activecondition & _
                                             " ORDER BY shotdate DESC")
        ' Example: page 3 gives first = 24, so rows 24 to 35 in date order go to slots 0 to 11,
        ' and reading stops at row 36.
        first = (UcPager1.Page(False) - 1) * MAXVIEWERS
        Do While observerset.Read
            If index = first + MAXVIEWERS Then Exit Do
            ' Rows before the page are read and skipped; only their position counter advances.
            If index < first Then
            Else
                shotviewers(index - first).snapshotid = ToInteger(observerset.Item(0))
                shotviewers(index - first).serverid = ToShort(observerset.Item(1))
                shotviewers(index - first).servername = observerset.Item(2)
                shotviewers(index - first).deviceid = ToShort(observerset.Item(3))
                shotviewers(index - first).devicename = observerset.Item(4)
                ashottime = ASQLRestoreDate(ToLong(observerset.Item(5)))
                ' The shot time is kept as a UTC file time; renderdatetime converts it back to
                ' local time for the printed stamp.
                shotviewers(index - first).timestamp = ashottime.ToUniversalTime.ToFileTimeUtc
                filename = observerset.Item(6)
                filename = snapshotpath & filename
                shotviewers(index - first).LoadSnapshot(filename, False)
                activecount = activecount + 1
            End If
            index = index + 1
        Loop

        ' Slots are shown only after all are loaded; slots past activecount stay hidden from
        ' resetpage.
        For index = 0 To activecount - 1
            shotviewers(index).Visible = True
        Next
        SButton4.Enabled = True
    End Sub

    ''' <summary>
    ''' Builds a half-open range covering the selected day, from its midnight up to the next
    ''' midnight. activekey must be a day key, because getdatefromkey builds a Date from it.
    ''' </summary>
    Private Function getsnapshotcondition() As String
        Dim condition As String
        Dim keydate As Date
        condition = " WHERE "
        keydate = getdatefromkey(ToInteger(activekey))
        condition = condition & "shotdate>=" & cConvert.ToString(ASQLSaveDate(keydate)) & " AND shotdate<" & cConvert.ToString(ASQLSaveDate(keydate.AddDays(1)))
        Return condition
    End Function

    ''' <summary>
    ''' Click handler for every viewer: selects it, then shows its stored note and its server and
    ''' device details.
    ''' </summary>
    Private Sub clickhandler(ByVal sender As Object)
        Dim viewer As atscontrols2.ucSnapshotViewer
        Dim index As Integer
        Dim snapshotid As Integer
        Dim acomment As String

        viewer = CType(sender, atscontrols2.ucSnapshotViewer)
        ' Tag holds the slot index that loadviewers assigned.
        index = viewer.Tag
        ' While enlarged, the selection stays on the enlarged viewer, so the details below
        ' describe it.
        If enlargeflag = False Then selectviewer(index)
        snapshotid = shotviewers(activeindex).snapshotid
        observerset = observerdata.RunResult("SELECT note FROM SNAPSHOTS " & _
                                                "WHERE id=" & cConvert.ToString(snapshotid))
        observerset.Read()
        acomment = observerset.Item(0)
        ' An empty note shows the placeholder, which TextBox1_GotFocus clears when the user starts
        ' typing.
        If acomment = String.Empty Then
            TextBox1.Text = nocommenttext
        Else
            TextBox1.Text = acomment
        End If
        'set additional information text...
        Label7.Text = GetText(Me.Name, 32) & " " & servertext & " " & CInt(shotviewers(activeindex).serverid) & " (" & shotviewers(activeindex).servername & ")   " & devicetext & " " & CInt(shotviewers(activeindex).deviceid)
        If shotviewers(activeindex).devicename <> String.Empty Then
            Label7.Text = Label7.Text & " (" & shotviewers(activeindex).devicename & ")"
        End If

        ' The per-snapshot controls are switched on together the first time a viewer is picked
        ' after resetpage.
        If SButton5.Enabled = False Then
            SButton5.Enabled = True
            SButton6.Enabled = True
            SButton1.Enabled = True
            TextBox1.Enabled = True
            SButton3.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a viewer's caption toggles enlarged mode for the selected viewer.
    ''' </summary>
    Private Sub captiondoubleclickhandler(ByVal sender As Object)
        enlargemode()
    End Sub

    ''' <summary>
    ''' Toggles between the grid and one viewer filling the panel; activeindex must point at a
    ''' filled slot.
    ''' </summary>
    Private Sub enlargemode()
        Dim newwidth, newheight As Integer
        enlargeflag = Not enlargeflag
        FlowLayoutPanel1.SuspendLayout()
        If enlargeflag Then
            For i = 0 To activecount - 1
                shotviewers(i).Visible = False
            Next
            ' The enlarged size is the panel size minus the viewer's left and top margins on both
            ' sides.
            newwidth = FlowLayoutPanel1.Width - shotviewers(activeindex).Margin.Left * 2
            newheight = FlowLayoutPanel1.Height - shotviewers(activeindex).Margin.Top * 2
            shotviewers(activeindex).Size = New Size(newwidth, newheight)
            shotviewers(activeindex).Visible = True
            shotviewers(activeindex).Focus()
            FlowLayoutPanel1.AutoScroll = False
        Else
            shotviewers(activeindex).Visible = False
            ' All grid viewers share one size from updateviewersize, so a neighbour's size is
            ' copied back: slot 1 for slot 0, otherwise the previous slot.
            shotviewers(activeindex).Size = shotviewers(Math.Abs(activeindex - 1)).Size
            For i = 0 To activecount - 1
                shotviewers(i).Visible = True
            Next
            FlowLayoutPanel1.AutoScroll = True
            shotviewers(activeindex).Focus()
        End If
        FlowLayoutPanel1.ResumeLayout()
        ' The highlight is redrawn to follow the viewer's new bounds.
        selectionrectangle.Refresh()
    End Sub

    ''' <summary>
    ''' Releases the encoder parameters, detaches the highlight and closes every viewer slot.
    ''' </summary>
    Private Sub fSnapshot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If qualityparameter IsNot Nothing Then qualityparameter.Dispose()
        If jpegencoderparameters IsNot Nothing Then jpegencoderparameters.Dispose()
        selectionrectangle.RemoveFromContainer()
        unloadviewers()
    End Sub

    ''' <summary>
    ''' Moves the highlight to the given slot, or hides it and clears activeindex when given -1.
    ''' </summary>
    Private Sub selectviewer(ByVal index As Integer)
        selectionrectangle.Visible = False
        If index = -1 Then
            activeindex = -1
            Return
        End If
        activeindex = index
        selectionrectangle.SelectControl(shotviewers(index))
        shotviewers(index).Focus()
    End Sub

    ''' <summary>
    ''' Clears the placeholder on focus so it does not become part of a typed note.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        If TextBox1.Text = nocommenttext Then TextBox1.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Saves TextBox1 as the selected snapshot's note; an empty box or the placeholder stores an
    ''' empty note.
    ''' </summary>
    Private Sub SButton3_Click(sender As Object, e As EventArgs) Handles SButton3.Click
        Dim comment As String
        Dim snapshotid As Integer
        comment = String.Empty
        If TextBox1.Text <> String.Empty And TextBox1.Text <> nocommenttext Then
            comment = TextBox1.Text
        End If
        snapshotid = shotviewers(activeindex).snapshotid
        observerdata.RunOnce("UPDATE SNAPSHOTS SET note='" & comment.Replace("'", "''") & "' " & _
                             "WHERE id=" & cConvert.ToString(snapshotid))
    End Sub

    ''' <summary>
    ''' Deletes the selected snapshot after confirmation, then updates the counts and the page.
    ''' </summary>
    Private Sub SButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton6.Click
        Dim page As Integer
        If MsgBox2(Me, GetText(Me.Name, 24), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then Return
        Dim ashotid As Integer
        ashotid = shotviewers(activeindex).snapshotid
        deletesnapshot(ashotid)
        Label4.Text = CInt(Label4.Text) - 1
        UcPager1.TotalItems = UcPager1.TotalItems - 1
        page = UcPager1.Page(False)
        ' If the deleted snapshot was the only one on its page, the page no longer exists, so the
        ' pager steps back one. Example: page 2 with one item becomes page 1; page 1 with one item
        ' becomes page 0.
        If activecount = 1 Then
            page = page - 1
        End If
        ' Page 0 means the day has no snapshots left, so its node is removed and the pager returns
        ' to page 1.
        If page > 0 Then
            UcPager1.Page(False) = page
        Else
            removedaynode(activekey)
            UcPager1.Page(False) = 1
        End If
    End Sub

    ''' <summary>
    ''' Deletes one snapshot's row and file. The file name is read before the row is deleted,
    ''' because the row is the only place it is stored.
    ''' </summary>
    Private Sub deletesnapshot(ByVal snapshotid As Integer)
        Dim filename As String
        observerset = observerdata.RunResult("SELECT filename FROM SNAPSHOTS WHERE id=" & cConvert.ToString(snapshotid))
        observerset.Read()
        filename = observerset.Item(0)
        observerdata.RunOnce("DELETE FROM SNAPSHOTS WHERE id=" & cConvert.ToString(snapshotid))
        filename = snapshotpath & filename
        Try
            ' Errors deleting the file are ignored, so the row is gone even if the file stays on
            ' disk.
            IO.File.Delete(filename)
        Catch vexception As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every snapshot shown on the current page, not the whole day, after confirmation.
    ''' </summary>
    Private Sub SButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton4.Click
        Dim snapshotid As Integer
        Dim dlgresult As DialogResult
        dlgresult = MsgBox2(Me, GetText(Me.Name, 25), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0)
        If dlgresult = Windows.Forms.DialogResult.No Then Return
        For i = 0 To activecount - 1
            snapshotid = shotviewers(i).snapshotid
            deletesnapshot(snapshotid)
        Next
        Label4.Text = CInt(Label4.Text) - activecount
        UcPager1.TotalItems = UcPager1.TotalItems - activecount
        ' Going back to page 1 shows whatever remains of the day; the day node is removed only
        ' when nothing is left.
        UcPager1.Page(False) = 1
        If UcPager1.TotalItems = 0 Then
            removedaynode(activekey)
        End If
    End Sub

    ''' <summary>
    ''' Removes the day node with the given key, then its month node if that became empty, then its
    ''' year node if that became empty. The root node is never removed.
    ''' </summary>
    Private Sub removedaynode(ByVal key As String)
        Dim nodes() As TreeNode
        Dim parentnode As TreeNode
        nodes = TreeView1.Nodes(0).Nodes.Find(key, True)
        If UBound(nodes) = -1 Then Return
        parentnode = nodes(0).Parent
        nodes(0).Remove()                 'day  node is removed
        If parentnode.Nodes.Count = 0 Then
            Dim otherparentnode As TreeNode
            otherparentnode = parentnode.Parent
            parentnode.Remove()
            If otherparentnode.Nodes.Count = 0 Then
                otherparentnode.Remove()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the year, month and day nodes for a packed day key, reusing any that exist; returns
    ''' True only if the day node was new.
    ''' </summary>
    Private Function insertdaynode(ByVal key As Integer, ByVal monthtexts() As String) As Boolean
        Dim vbytearray() As Byte
        Dim monthnode As TreeNode
        Dim yearnode As TreeNode
        Dim groupnode As TreeNode
        Dim daynode As TreeNode
        Dim yearvalue As Integer
        Dim monthvalue As Integer
        Dim dayvalue As Integer
        Dim mkey As String
        Dim myear As String
        Dim mmonth As String
        Dim mday As String
        Dim valueadded As Boolean

        ' Unpacks the key the same way as getdatefromkey: the year comes from bytes 2 and 3, the
        ' month from byte 1 and the day from byte 0.
        vbytearray = System.BitConverter.GetBytes(key)
        yearvalue = BitConverter.ToInt16(vbytearray, 2)
        monthvalue = vbytearray(1)
        dayvalue = vbytearray(0)
        mkey = cConvert.ToString(key)
        myear = cConvert.ToString(yearvalue)
        mmonth = cConvert.ToString(monthvalue)
        mday = cConvert.ToString(dayvalue)
        groupnode = TreeView1.Nodes(0)
        If groupnode.Nodes.ContainsKey(myear) = False Then
            ' Year nodes are keyed and labelled by the year number; their Tag holds the numeric
            ' year for sorting and for UcPanelButton1_Click.
            groupnode.Nodes.Add(myear, myear, 0, 1)
        End If
        yearnode = groupnode.Nodes(myear)
        yearnode.Tag = yearvalue
        If yearnode.Nodes.ContainsKey(mmonth) = False Then
            ' Month nodes are keyed by the month number but labelled with its localised name; the
            ' Tag keeps the number so sorting is by number, not by name.
            yearnode.Nodes.Add(mmonth, monthtexts(monthvalue - 1), 0, 1)
        End If
        monthnode = yearnode.Nodes(mmonth)
        monthnode.Tag = monthvalue
        If monthnode.Nodes.ContainsKey(mkey) = False Then
            ' Day nodes are keyed by the whole packed key, labelled with the day number and tagged
            ' with the key, which AfterSelect turns into activekey.
            monthnode.Nodes.Add(mkey, mday, 2, 3)
            daynode = monthnode.Nodes(mkey)
            daynode.Tag = key
            valueadded = True
        End If

        Return valueadded
    End Function

#End Region
#Region "Printing"


    ''' <summary>
    ''' Prints the selected snapshot with its details and note through the print form; does nothing
    ''' useful without an installed printer.
    ''' </summary>
    Private Sub SButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton5.Click
        Dim infodata As String
        Dim picturedata() As Byte
        Dim picturesize As Integer
        Dim printers As System.Drawing.Printing.PrinterSettings.StringCollection = System.Drawing.Printing.PrinterSettings.InstalledPrinters()
        If printers.Count = 0 Then
            MsgBox2(Me, GetText(Me.Name, 27), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Return
        End If

        If TextBox1.Text = nocommenttext Then
            infodata = ""
        Else
            infodata = TextBox1.Text
        End If

        If shotviewers(activeindex).snapshotdata Is Nothing Then Return
        ' The first 28 bytes of snapshotdata are not part of the picture, so only the bytes after
        ' them are handed to the print form.
        picturesize = shotviewers(activeindex).snapshotdata.Length - 28
        ReDim picturedata(picturesize - 1)
        Buffer.BlockCopy(shotviewers(activeindex).snapshotdata, 28, picturedata, 0, picturesize)

        Dim vfwnd As New evtenia.fPrint
        vfwnd.UpdateWindow(False, Me.Location, Me.Size)
        With shotviewers(activeindex)
            vfwnd.PrepareShotReport(admin.username, .serverid, .servername, .deviceid, .devicename, .timestamp, _
                                    infodata, picturedata)
        End With
        vfwnd.ShowDialog(Me)
        vfwnd.Dispose()
    End Sub


#End Region
#Region "Initialization"

    ''' <summary>
    ''' Finds the first installed encoder whose MIME type matches and prepares one quality parameter
    ''' for it; if none matches, jpegcodecinfo stays Nothing.
    ''' </summary>
    Private Sub loadimageencoder(ByVal mimetype As String)
        Dim imageEncoders() As System.Drawing.Imaging.ImageCodecInfo
        imageEncoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For i As Integer = 0 To UBound(imageEncoders)
            If imageEncoders(i).MimeType = mimetype Then
                jpegcodecinfo = imageEncoders(i)
                Exit For
            End If
        Next
        jpegencoderparameters = New System.Drawing.Imaging.EncoderParameters(1)
        'Define initial output quality to 80
        qualityparameter = New System.Drawing.Imaging.EncoderParameter(Imaging.Encoder.Quality, 80&)
        jpegencoderparameters.Param(0) = qualityparameter
    End Sub

    ''' <summary>
    ''' Builds the date tree from every SNAPSHOTS row, sets the total count and selects the newest
    ''' day.
    ''' </summary>
    Private Sub loadtreeview()
        TreeView1.BeginUpdate()
        TreeView1.Nodes.Add("__foldersdate__", GetText(Me.Name, 4), 0, 1)
        ' The root's Tag of 1 is at most 65535, so AfterSelect treats the root like a year or
        ' month node and shows an empty page.
        TreeView1.Nodes(0).Tag = 1
        observerset = observerdata.RunResult("SELECT * FROM SNAPSHOTS")
        Dim count As Integer
        Dim shotdate As DateTime
        Dim shotdatekey As String
        Dim daynode As TreeNode
        Do While observerset.Read
            shotdate = ASQLRestoreDate(ToLong(observerset.Item(5)))
            shotdatekey = cConvert.ToString(getkeyfromdate(shotdate))
            insertdaynode(CInt(shotdatekey), monthtexts)
            count = count + 1
        Loop
        TreeView1.EndUpdate()
        ' The sorter orders numeric Tags in descending order, so the newest year, month and day
        ' come first at each level.
        TreeView1.TreeViewNodeSorter = New cNodeSorter
        daynode = TreeView1.Nodes(0)
        ' Walks down the first child at each level, selecting each node on the way, and ends on
        ' the newest day node so its page is shown.
        Do
            TreeView1.SelectedNode = daynode
            If daynode.Nodes.Count > 0 Then
                daynode = daynode.Nodes(0)
            Else
                daynode = Nothing
            End If
        Loop Until daynode Is Nothing
        Label4.Text = count
    End Sub

    Private Sub loadmenubar()
        UcMenuBar1.AddMenuItem("snapshots", GetText(Me.Name, 3))
        UcMenuBar1.Draw()
    End Sub

    ''' <summary>
    ''' Registers each viewer control in the panel under its TabIndex, so the designer's TabIndex
    ''' values must be 0 to 11 with no repeats.
    ''' </summary>
    Private Sub loadviewers()
        Dim index As Integer
        For Each ctrl As Control In FlowLayoutPanel1.Controls
            If TypeOf ctrl Is atscontrols2.ucSnapshotViewer Then
                index = ctrl.TabIndex
                shotviewers(index) = CType(ctrl, atscontrols2.ucSnapshotViewer)
                shotviewers(index).Tag = index
                AddHandler shotviewers(index).Click, AddressOf clickhandler
                AddHandler shotviewers(index).CaptionDoubleClick, AddressOf captiondoubleclickhandler
            End If
        Next
    End Sub

    ''' <summary>
    ''' Detaches the handlers added in loadviewers and closes each of the twelve slots.
    ''' </summary>
    Private Sub unloadviewers()
        For index As Integer = 0 To MAXVIEWERS - 1
            RemoveHandler shotviewers(index).Click, AddressOf clickhandler
            RemoveHandler shotviewers(index).CaptionDoubleClick, AddressOf captiondoubleclickhandler
            shotviewers(index).Close()
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The snapshot panel is visible only while the "snapshots" menu item is chosen.
    ''' </summary>
    Private Sub UcMenuBar1_MenuClick(ByVal itemname As String) Handles UcMenuBar1.MenuClick
        IcPanel1.Visible = itemname = "snapshots"
    End Sub

    ''' <summary>
    ''' Runs on every page change: clears the old page, then loads the new one only if there is
    ''' anything to show.
    ''' </summary>
    Private Sub UcPager1_AfterChange() Handles UcPager1.AfterChange
        If activecount > 0 Then resetpage()
        If UcPager1.TotalItems > 0 Then refreshpage()
    End Sub

    ''' <summary>
    ''' Packs a date into an Int32 key: day in byte 0, month in byte 1, and the 16-bit year in bytes
    ''' 2 and 3. On a little-endian machine, 15 March 2024 gives 2024*65536 + 3*256 + 15 =
    ''' 132645647.
    ''' </summary>
    Private Function getkeyfromdate(ByVal adate As Date) As Integer
        Dim vbytearray(3) As Byte

        Buffer.BlockCopy(BitConverter.GetBytes(CShort(adate.Year)), 0, vbytearray, 2, 2)
        vbytearray(1) = CByte(adate.Month)
        vbytearray(0) = CByte(adate.Day)

        Return BitConverter.ToInt32(vbytearray, 0)
    End Function

    ''' <summary>
    ''' Reverses getkeyfromdate; a key of 132645647 gives 15 March 2024. The key must hold a valid
    ''' date, or the Date constructor throws.
    ''' </summary>
    Private Function getdatefromkey(ByVal key As Integer) As Date
        Dim vbytearray() As Byte
        Dim yearvalue As Integer
        Dim monthvalue As Integer
        Dim dayvalue As Integer
        vbytearray = System.BitConverter.GetBytes(key)
        yearvalue = System.BitConverter.ToInt16(vbytearray, 2)
        monthvalue = vbytearray(1)
        dayvalue = vbytearray(0)
        Return New Date(yearvalue, monthvalue, dayvalue)
    End Function

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim totalitems As Integer
        Dim newselectionindex As Integer
        ' Tags hold a year, a month number, the root's 1 or a packed day key.
        activekey = cConvert.ToString(ToInteger(CStr(TreeView1.SelectedNode.Tag)))
        ' Year, month and root Tags are at most 65535, while day keys carry the year in the upper
        ' 16 bits and so are larger. Only day nodes load snapshots; other nodes set an empty
        ' pager.
        If ToInteger(activekey) <= 65535 Then
            totalitems = 0
            newselectionindex = 1
        Else
            activecondition = getsnapshotcondition()
            totalitems = gettotalitems(activecondition)
        End If
        UcPager1.TotalItems = totalitems
        UcPager1.Page(False) = 1
    End Sub

    Private Sub TreeView1_DrawNode(sender As Object, e As DrawTreeNodeEventArgs) Handles TreeView1.DrawNode
        telmevia.mSkinSupport.TreeViewDrawText(sender, e)
    End Sub

    ''' <summary>
    ''' Exports the selected snapshot to a file chosen in the export dialog, with an optional date
    ''' stamp and an optional certificate signature, then reports the result.
    ''' </summary>
    Private Sub SButton1_Click(sender As Object, e As EventArgs) Handles SButton1.Click
        Dim filename As String
        Dim textcolor As Color
        Dim dresult As DialogResult
        Dim includeoption As Security.Cryptography.X509Certificates.X509IncludeOption
        Dim usetimestamp As Boolean
        Dim includecert As Boolean
        Dim certificate As Security.Cryptography.X509Certificates.X509Certificate2
        Dim datetimelocation As Integer
        Dim datetimesize As Integer
        Dim returncode As Integer
        Dim infoform As fShotExport

        infoform = New fShotExport
        dresult = infoform.ShowDialog(Me)
        If dresult = Windows.Forms.DialogResult.Cancel Then
            infoform.Dispose()
            Return
        End If
        filename = infoform.TextBox1.Text
        certificate = infoform.includecertificate
        includecert = Not certificate Is Nothing
        ' A checked CheckBox1 leaves signtimestamp at 0 for signing; the date stamp drawn on the
        ' image still uses the shot time.
        usetimestamp = Not infoform.CheckBox1.Checked
        datetimelocation = infoform.includedate
        textcolor = infoform.includecolor
        datetimesize = infoform.includesize
        ' The dialog's combo index chooses how much of the certificate chain goes into the
        ' signature: 0 the end certificate only, 1 the chain without the root, 2 the whole chain.
        Select Case infoform.SComboBox2.SelectedIndex
            Case 0
                includeoption = Security.Cryptography.X509Certificates.X509IncludeOption.EndCertOnly
            Case 1
                includeoption = Security.Cryptography.X509Certificates.X509IncludeOption.ExcludeRoot
            Case 2
                includeoption = Security.Cryptography.X509Certificates.X509IncludeOption.WholeChain
        End Select
        infoform.Dispose()
        'save to file...
        Dim signtimestamp As Long
        ' Without a stored file path or loaded image data there is nothing to export, so -1 jumps
        ' straight to the report.
        If shotviewers(activeindex).basepath = String.Empty Or shotviewers(activeindex).snapshotdata Is Nothing Then
            returncode = -1
            GoTo outofhere
        End If
        If usetimestamp Then
            signtimestamp = shotviewers(activeindex).timestamp
        End If
        Dim timestamp = shotviewers(activeindex).timestamp
        Dim ajpegwriter As New cJPEGWriter(shotviewers(activeindex).basepath)

        ' A stamp location of -1 means no date stamp, so the stored file is copied as it is;
        ' otherwise the image is redrawn with the stamp and re-encoded.
        If datetimelocation > -1 Then
            returncode = renderdatetime(filename, shotviewers(activeindex).snapshotdata, timestamp, datetimelocation, textcolor, datetimesize)
        Else

            returncode = ajpegwriter.Copy(filename)
        End If
        ' Signing runs only after a successful write, and only when the dialog returned a
        ' certificate.
        If returncode = 0 And includecert Then
            returncode = ajpegwriter.Sign(filename, certificate, includeoption, signtimestamp)
        End If
outofhere:
        ' Return codes -1, -2 and -3 each show their own error text; any other non-zero code shows
        ' no message.
        Select Case returncode
            Case 0
                MsgBox2(Me, GetText(Me.Name, 28), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            Case -1
                MsgBox2(Me, GetText(Me.Name, 31), MsgBoxStyle.Critical, "NORTEVIO Security", 0)

            Case -2
                MsgBox2(Me, GetText(Me.Name, 29), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Case -3
                MsgBox2(Me, GetText(Me.Name, 30), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
        End Select
    End Sub

    ''' <summary>
    ''' Viewer sizes are computed on Shown, once the panel has its final size.
    ''' </summary>
    Private Sub fSnapshot_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        updateviewersize()
    End Sub

    ''' <summary>
    ''' Gives all twelve slots the same grid size; the enlarged view and enlargemode depend on this
    ''' shared size.
    ''' </summary>
    Private Sub updateviewersize()
        Dim newsize As Size
        newsize = calculateviewersize()
        FlowLayoutPanel1.SuspendLayout()
        For i As Integer = 0 To MAXVIEWERS - 1
            shotviewers(i).Size = newsize
        Next
        FlowLayoutPanel1.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Fits a 4-by-3 grid of 4:3 pictures, each with its two non-video areas from GetNonVideoArea,
    ''' into the panel. Width decides first: a 820-pixel client gives (820 - 20) / 4 = 200 wide and
    ''' 150 high for the picture. If three rows of that are taller than the panel, height decides
    ''' instead and the width becomes 4/3 of the row height.
    ''' </summary>
    Private Function calculateviewersize() As Size
        Dim newwidth, newheight, totalheight, totalwidth As Integer
        Dim newsize As Size

        newsize = FlowLayoutPanel1.ClientSize
        newwidth = Int((newsize.Width - 5 * SPACER) / 4)
        totalheight = 3 * shotviewers(0).GetNonVideoArea(0) + 3 * shotviewers(0).GetNonVideoArea(1) + 4 * SPACER + 3 * Int(0.75F * newwidth)
        If totalheight <= FlowLayoutPanel1.Height Then
            newsize = New Size(newwidth, Int(0.75F * newwidth) + shotviewers(0).GetNonVideoArea(0) + shotviewers(0).GetNonVideoArea(1))
            Return newsize
        End If
        newheight = Int((FlowLayoutPanel1.Height - 4 * SPACER - 3 * shotviewers(0).GetNonVideoArea(0) - 3 * shotviewers(0).GetNonVideoArea(1)) / 3)
        totalwidth = 4 * Int(4.0F / 3.0F * newheight) + 5 * SPACER
        newsize = New Size(Int(4.0F / 3.0F * newheight), newheight + shotviewers(0).GetNonVideoArea(0) + shotviewers(0).GetNonVideoArea(1))
        Return newsize
    End Function

    ''' <summary>
    ''' Only the enlarged viewer follows panel resizes; grid sizes are set only in updateviewersize.
    ''' </summary>
    Private Sub FlowLayoutPanel1_Resize(sender As Object, e As EventArgs) Handles FlowLayoutPanel1.Resize
        Dim newwidth, newheight As Integer
        If enlargeflag Then
            newwidth = FlowLayoutPanel1.Width - shotviewers(activeindex).Margin.Left * 2
            newheight = FlowLayoutPanel1.Height - shotviewers(activeindex).Margin.Top * 2
            shotviewers(activeindex).Size = New Size(newwidth, newheight)
        End If
        selectionrectangle.Refresh()
    End Sub

    ''' <summary>
    ''' Deletes every snapshot under the selected year, month or day node after confirmation, then
    ''' prunes the emptied tree branch.
    ''' </summary>
    Private Sub UcPanelButton1_Click(sender As Object, e As EventArgs) Handles UcPanelButton1.Click
        Dim nodetoremove As TreeNode = TreeView1.SelectedNode
        Dim parentnode As TreeNode
        Dim startdate As DateTime
        Dim enddate As DateTime
        Dim mysqlresults As cASQLResultSet
        Dim deletedcount As Integer
        Dim snapshotid As Integer
        Dim query As String
        If TreeView1.SelectedNode Is Nothing Then Return
        ' Level 0 is the root, which cannot be deleted.
        If nodetoremove.Level = 0 Then
            MsgBox2(Me, GetText(Me.Name, 34), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Return
        End If
        If MsgBox2(Me, GetText(Me.Name, 35), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then Return
        Select Case nodetoremove.Level
            Case 1
                ' Each level becomes a half-open date range. Example: the month node March under
                ' 2024 gives 1 March 2024 up to 1 April 2024.
                startdate = New Date(CInt(nodetoremove.Tag), 1, 1)
                enddate = startdate.AddYears(1)
            Case 2
                startdate = New Date(CInt(nodetoremove.Parent.Tag), CInt(nodetoremove.Tag), 1)
                enddate = startdate.AddMonths(1)
            Case 3
                ' A day node uses activekey, which AfterSelect set from this same selected node.
                startdate = getdatefromkey(ToInteger(activekey))
                enddate = startdate.AddDays(1)
        End Select

        query = "SELECT id FROM snapshots WHERE shotdate>=" & cConvert.ToString(ASQLSaveDate(startdate)) & " AND shotdate<" & cConvert.ToString(ASQLSaveDate(enddate))
        mysqlresults = observerdata.RunResult(query)
        While mysqlresults.Read
            snapshotid = ToInteger(mysqlresults.Item(0))
            deletesnapshot(snapshotid)
            deletedcount = deletedcount + 1
        End While
        Label4.Text = CInt(Label4.Text) - deletedcount
        parentnode = nodetoremove.Parent
        nodetoremove.Remove()
        ' Removes ancestors that became empty, stopping at the root or at the first ancestor that
        ' still has children.
        While parentnode.Level > 0
            If parentnode.Nodes.Count <> 0 Then Exit While
            nodetoremove = parentnode
            parentnode = parentnode.Parent
            nodetoremove.Remove()
        End While
        MsgBox2(Me, GetText(Me.Name, 36).Replace("<n>", cConvert.ToString(deletedcount)), MsgBoxStyle.Information, "NORTEVIO Security", 0)
    End Sub

    ''' <summary>
    ''' Draws the shot time onto the image and saves it as JPEG to targetfilename; returns 0 on
    ''' success and -1 if decoding or saving fails.
    ''' </summary>
    Private Function renderdatetime(ByVal targetfilename As String, ByVal snapshotdata() As Byte, ByVal timestamp As Long, ByVal datelocation As Integer, ByVal textcolor As Color, ByVal fontsize As Integer) As Integer
        'get target
        Dim ddate As Date
        Dim datetimestr As String
        Dim xpos, ypos As Integer
        ' Skips the same first 28 bytes as the print path, so the stream holds only the picture
        ' data.
        Dim snapshotdatastream As New IO.MemoryStream(snapshotdata, 28, snapshotdata.Length - 28)
        Dim textbrush As Brush
        Dim textfont As Font
        Dim shotbitmap As Bitmap
        Dim graphic As Graphics
        Dim fault As Boolean
        Try
            shotbitmap = New Bitmap(snapshotdatastream)
        Catch ex As Exception
            Return -1
        End Try
        ddate = DateTime.FromFileTimeUtc(timestamp)
        ddate = ddate.ToLocalTime
        ' Produces day.month.year with 24-hour time, e.g. "5.3.2024 09:07:02"; only the time parts
        ' are zero-padded.
        datetimestr = ddate.Day.ToString & "." & ddate.Month.ToString & "." & ddate.Year.ToString & " " & ddate.Hour.ToString.PadLeft(2, "0"c) & ":" & ddate.Minute.ToString.PadLeft(2, "0"c) & ":" & ddate.Second.ToString.PadLeft(2, "0"c)
        graphic = Graphics.FromImage(shotbitmap)
        graphic.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        textbrush = New SolidBrush(textcolor)
        textfont = New Font("Arial", fontsize, FontStyle.Bold)
        ' Location 0 is top-right, 1 bottom-right, 2 bottom-left and 3 top-left. The text sits 20
        ' pixels from the right edge, 10 from the left or top and 5 above the bottom, clamped at 0
        ' for small images.
        Select Case datelocation
            Case 0
                xpos = shotbitmap.Width - graphic.MeasureString(datetimestr, textfont).Width - 20
                If xpos < 0 Then xpos = 0
                ypos = 10
            Case 1
                xpos = shotbitmap.Width - graphic.MeasureString(datetimestr, textfont).Width - 20
                If xpos < 0 Then xpos = 0
                ypos = shotbitmap.Height - textfont.GetHeight - 5
                If ypos < 0 Then ypos = 0
            Case 2
                xpos = 10
                ypos = shotbitmap.Height - textfont.GetHeight - 5
                If ypos < 0 Then ypos = 0
            Case 3
                xpos = 10
                ypos = 10
        End Select
        graphic.DrawString(datetimestr, textfont, textbrush, xpos, ypos)
        textfont.Dispose()
        textbrush.Dispose()
        graphic.Dispose()
        Try
            ' Uses the same quality-80 encoder parameters as SaveSnapshotEx.
            shotbitmap.Save(targetfilename, jpegcodecinfo, jpegencoderparameters)
        Catch ex As Exception
            fault = True
        End Try
        shotbitmap.Dispose()
        snapshotdatastream.Close()
        Return IIf(fault, -1, 0)
    End Function

    ''' <summary>
    ''' Orders tree nodes by descending numeric Tag, so newer years, months and days come first; if
    ''' either Tag is not numeric it falls back to comparing node text.
    ''' </summary>
    Private Class cNodeSorter
        Implements IComparer
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim nodex As TreeNode = DirectCast(x, TreeNode)
            Dim nodey As TreeNode = DirectCast(y, TreeNode)
            If IsNumeric(nodex.Tag) And IsNumeric(nodey.Tag) Then
                Return -(CInt(nodex.Tag).CompareTo(CInt(nodey.Tag)))
            End If
            Return nodex.Text.CompareTo(nodey.Text)
        End Function

    End Class

End Class
