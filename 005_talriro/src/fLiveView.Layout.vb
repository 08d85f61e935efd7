' Builds and lays out the live-view form. On load it scales the list columns and icons to the
' monitor DPI, loads localized texts, wires up the viewer controls, audio objects and replay
' engine, and enables features according to the server's system version. placeliveviewers arranges
' the liveviewers array inside Panel2, either as a columns-by-rows grid or as a ring of small
' viewers around one large viewer 0, and then positions the map holder. selectviewer moves the
' selection frame, audio and device context from the previous viewer to a new one. Viewer clicks
' go either to map pinning or to selectviewer, and prepareviewers must run before any layout or
' selection code indexes liveviewers.
Imports System.Drawing.Imaging
Imports solrenoron
Imports solrenoron.cDebug
Imports solrenoron.cVersion
Imports atscontrols2
Imports ixleza
Imports ixleza.ats
Imports ixleza.LoadCameraData
Imports telmevia
Imports System.Math

Partial Public Class fLiveView
    Inherits fSkin

    ''' <summary>
    ''' Runs once when the form loads and sets up the scaled controls, texts, menus, audio, replay
    ''' engine and version-dependent flags before any viewer is laid out.
    ''' </summary>
    Private Sub fLiveView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c As Integer
        Dim imgattr As ImageAttributes
        Dim gr As Graphics
        Dim bmp As Bitmap
        Dim sz As Size

        ' Designer column widths are unscaled, so multiplying each by the horizontal DPI factor
        ' keeps them in proportion; at a factor of 1.5 a 100-pixel column becomes 150.
        For c = 0 To SListView1.Columns.Count - 1
            With SListView1.Columns(c)
                .Width = .Width * monitordpixfactor
            End With
        Next
        SListView1.AdaptColumn = 6

        ' Pins hotimage to the bottom-right corner of the client area, with a one-pixel margin
        ' scaled by the DPI factor of each axis.
        hotimage.Left = Me.ClientSize.Width - hotimage.Width - 1 * monitordpixfactor
        hotimage.Top = Me.ClientSize.Height - hotimage.Height - 1 * monitordpiyfactor

        'LOAD IMAGES IN LISTVIEW IMAGELIST
        imgattr = New ImageAttributes()
        ' TileFlipXY makes the bicubic filter sample mirrored edge pixels instead of the empty
        ' area outside the source, which avoids a faint border on the downscaled icons.
        imgattr.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)

        sz.Width = 16 * monitordpixfactor
        sz.Height = 16 * monitordpiyfactor

        ' ImageSize is set before any image is added, because changing it on an ImageList that
        ' already holds images discards them.
        ImageList1.ImageSize = sz

        ' Each of the four icons is redrawn onto a new bitmap of the scaled size, and the add
        ' order fixes their image indices as 0 to 3: event, alarm, alarm open, alarm closed.
        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(bmp)
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        gr.DrawImage(My.Resources.listevent2, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listevent2.Width, My.Resources.listevent2.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        gr.Dispose()

        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(bmp)
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        gr.DrawImage(My.Resources.listalarm2, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listalarm2.Width, My.Resources.listalarm2.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        gr.Dispose()

        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(bmp)
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        gr.DrawImage(My.Resources.listalarmopen2, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listalarmopen2.Width, My.Resources.listalarmopen2.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        gr.Dispose()

        bmp = New Bitmap(sz.Width, sz.Height, Imaging.PixelFormat.Format24bppRgb)
        gr = Graphics.FromImage(bmp)
        gr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        gr.DrawImage(My.Resources.listalarmclosed2, New Rectangle(0, 0, sz.Width, sz.Height), 0, 0, My.Resources.listalarmclosed2.Width, My.Resources.listalarmclosed2.Height, GraphicsUnit.Pixel, imgattr)
        ImageList1.Images.Add(bmp)
        gr.Dispose()

        ' The same ImageAttributes serves all four draws, so it is disposed only after the last
        ' one.
        imgattr.Dispose()
        SListView1.SmallImageList = ImageList1

        ' A value of -1 means no viewer is selected; placeliveviewers and selectviewer test for it
        ' before indexing liveviewers.
        liveviewindex = -1
        lastreplaytime = DateTime.MinValue

        LoadTexts(Me)
        loadcustomtexts()
        loadtooltips()

        ' Fills liveviewers and attaches the viewer handlers; placeliveviewers and selectviewer
        ' index that array, so this must run before either of them.
        prepareviewers()

        ' Item positions matter because contextmenu1clickhandler knows items only by Index: 0 to 7
        ' are time spans from 30 seconds to 7 days, 8 jumps to the current time and 9 opens the
        ' goto dialog, so inserting an item shifts them all.
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 107), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 48), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 49), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 50), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 51), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 52), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 53), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 54), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 95), AddressOf contextmenu1clickhandler))
        ContextMenu1.MenuItems.Add(New sContextMenuItem(GetText(Name, 96), AddressOf contextmenu1clickhandler))
        ' Item 1 starts checked, matching the 2-minute span; the click handler ignores clicks on a
        ' checked item, so it cannot be chosen again until another span replaces it.
        ContextMenu1.MenuItems(1).Checked = True

        selector.AddToContainer(Panel2)

        ' The receiver and the players are only created here; only the recorder has an event
        ' routed, with AudioData sent to audiodatahandler.
        audioreceiver = New cAudioReceiver
        audiodsoundplayer = New cDSOUNDAudioPlayer(Me)
        audiowaveplayer = New cWAVEAudioPlayer()
        audiowaverecorder = New cWAVEAudioRecorder
        AddHandler audiowaverecorder.AudioData, AddressOf audiodatahandler

        ' The slider and the actual volume are both set to the maximum, so the control and the
        ' level agree from the start.
        SSlider1.Value = MAXAUDIOVOLUMELEVEL
        updateaudiovolumelevel(MAXAUDIOVOLUMELEVEL)

        ucDeviceViewer1.AutoOpenServer()

        ' ContextMenu1 is the resolution menu of the record statistics viewer, while the list view
        ' gets ContextMenu2.
        UcRecStatViewer1.ContextMenu = ContextMenu1
        SListView1.ContextMenu = ContextMenu2
        UcPanelButton27.SilentCheck(True)

        attachreplayengine()

        ' The system version string is parsed separately for each threshold. Below 4.0.4, the two
        ' panel buttons are disabled.
        If cVersion.FromString(galvefen.admin.systemversion).CompareTo(New cVersion(4, 0, 4)) < 0 Then 'System version < 4.0.4
            UcPanelButton26.Enabled = False
            UcPanelButton28.Enabled = False
        End If

        ' Defaults assume a current system and are then narrowed. For example, 4.1.7 gives
        ' recordextended True, supportssubordinateptz True and recordcompatibilitymode True, while
        ' 4.2.0 leaves compatibility mode False. supportssubordinateptz is only ever set to True
        ' here.
        recordextended = True
        recordcompatibilitymode = False

        If cVersion.FromString(galvefen.admin.systemversion).CompareTo(New cVersion(4, 1, 5)) < 0 Then 'System version <= 4.1.4
            recordextended = False
        Else
            supportssubordinateptz = True

        End If

        If cVersion.FromString(galvefen.admin.systemversion).CompareTo(New cVersion(4, 2, 0)) < 0 Then 'System version <= 4.1.x
            recordcompatibilitymode = True
        End If

    End Sub

    ''' <summary>
    ''' Creates a new replay engine on each call, and detachreplayengine closes whichever engine is
    ''' current, so the two are used as a pair.
    ''' </summary>
    Private Sub attachreplayengine()
        replayengine = New cClientReplayEngine()
    End Sub

    Private Sub detachreplayengine()
        replayengine.Close()
    End Sub

    ''' <summary>
    ''' Handles all ten ContextMenu1 items, telling them apart only by Index, so the order in which
    ''' fLiveView_Load adds them decides what each one does.
    ''' </summary>
    Private Sub contextmenu1clickhandler(sender As Object, e As System.EventArgs)
        Dim span As TimeSpan
        Dim itm As MenuItem
        Dim c As Integer
        Dim gto As fGoto

        itm = CType(sender, MenuItem)
        ' A checked item is the current resolution, so clicking it again does nothing. Items 8 and
        ' 9 return before the check marks are touched, so they never become checked and always get
        ' through here.
        If itm.Checked Then Exit Sub


        ' Every branch acts on replay or record statistics, so nothing happens while the record
        ' view is closed.
        If Not recordviewopen Then Exit Sub

        ' Jump to the present: the direction is reset in both the controller and the media, and
        ' then the engine seeks to the current local time.
        If itm.Index = 8 Then
            UcReplayController1.ResetDirection()
            updatemediadirection(0, False)

            Dim timenow As Date = Now

            replayengine.AbsoluteSeek(timenow, True)
            Exit Sub
        End If

        ' The goto dialog starts at the current replay time. recordviewopen is checked again after
        ' ShowDialog returns, since its state may have changed while the modal dialog was open.
        ' Any result other than OK leaves replay untouched.
        If itm.Index = 9 Then

            gto = New fGoto
            gto.Setup(replayengine.GetReplayTime)
            Select Case gto.ShowDialog(Me)
                Case Windows.Forms.DialogResult.OK
                    If recordviewopen Then
                        UcReplayController1.ResetDirection()
                        updatemediadirection(0, False)

                        replayengine.AbsoluteSeek(gto.gotovalue, True)
                    End If
            End Select
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' whatever the result.
            gto.Dispose()
            Exit Sub
        End If

        ' Maps Index to a span; for example, Index 3 gives one hour and Index 6 one day, since the
        ' four-argument TimeSpan takes days first.
        Select Case itm.Index
            Case 0 : span = New TimeSpan(0, 0, 30)
            Case 1 : span = New TimeSpan(0, 2, 0)
            Case 2 : span = New TimeSpan(0, 10, 0)
            Case 3 : span = New TimeSpan(1, 0, 0)
            Case 4 : span = New TimeSpan(6, 0, 0)
            Case 5 : span = New TimeSpan(12, 0, 0)
            Case 6 : span = New TimeSpan(1, 0, 0, 0)
            Case 7 : span = New TimeSpan(7, 0, 0, 0)

        End Select

        ' Works like radio buttons: every item is cleared and only the clicked one is set, so
        ' exactly one resolution stays marked.
        For c = 0 To ContextMenu1.MenuItems.Count - 1
            ContextMenu1.MenuItems(c).Checked = False
        Next
        itm.Checked = True

        UcRecStatViewer1.SetResolution(span)

    End Sub

    ''' <summary>
    ''' Fetches localized strings by their text number; the caption, detail, output and event texts
    ''' are kept in fields, and the rest go straight to controls.
    ''' </summary>
    Private Sub loadcustomtexts()
        detailtext = GetText(Name, 11)
        defaultcaptiontext = GetText(Name, 12)
        outputtext = GetText(Name, 19)
        eventtext = GetText(Name, 37)
        UcReplayController1.SetTexts(GetText(Name, 41))
        UcPresets1.SetupText = GetText(Name, 70)
        UcMapHolder1.SetCaptionText("|" + GetText(Name, 98))

        ' Column 0 gets no header text, while columns 1 to 5 get localized headers.
        SListView1.Columns(0).Text = ""
        SListView1.Columns(1).Text = GetText(Name, 28)
        SListView1.Columns(2).Text = GetText(Name, 29)
        SListView1.Columns(3).Text = GetText(Name, 30)
        SListView1.Columns(4).Text = GetText(Name, 39)
        SListView1.Columns(5).Text = GetText(Name, 31)

    End Sub

    ''' <summary>
    ''' Shows the F12 shortcut as a tooltip on IcImageBox8 after half a second, even while the form
    ''' is not active.
    ''' </summary>
    Private Sub loadtooltips()
        Dim tip As ToolTip
        tip = New ToolTip()
        tip.AutomaticDelay = 500
        tip.ShowAlways = True
        tip.SetToolTip(IcImageBox8, "F12")
    End Sub

    ''' <summary>
    ''' Lays out the viewers for a given mode in Panel2; in mode 1, detailindex picks the single
    ''' viewer that fills the panel. The selector, every viewer and the map holder are hidden first,
    ''' so only the viewers of the new layout end up visible.
    ''' </summary>
    Private Sub placeliveviewers(ByVal mode As Integer, Optional ByVal detailindex As Integer = 0)
        Dim orientationx As Integer
        Dim orientationy As Integer
        Dim idx As Integer
        Dim itemsize As Size
        Dim loc As Point

        selector.Visible = False

        For c = 0 To MAXVIEWERS - 1
            liveviewers(c).Visible = False
        Next

        UcMapHolder1.Visible = False

        ' Maps the viewer count to columns and rows. Modes 13, 17 and 21 are absent, which leaves
        ' orientationx at 0, so the grid loop does nothing and the later Select lays them out.
        ' Mode 10 starts as a 2 by 2 grid whose lower half is redone afterwards.
        Select Case mode

            Case 1
                orientationx = 1
                orientationy = 1
            Case 4
                orientationx = 2
                orientationy = 2
            Case 6
                orientationx = 3
                orientationy = 2
            Case 8
                orientationx = 4
                orientationy = 2
            Case 9
                orientationx = 3
                orientationy = 3
            Case 10
                orientationx = 2
                orientationy = 2
            Case 12
                orientationx = 4
                orientationy = 3
            Case 15
                orientationx = 5
                orientationy = 3
            Case 16
                orientationx = 4
                orientationy = 4
            Case 18
                orientationx = 6
                orientationy = 3
            Case 20
                orientationx = 5
                orientationy = 4
            Case 24
                orientationx = 6
                orientationy = 4
            Case 25
                orientationx = 5
                orientationy = 5
            Case 28
                orientationx = 7
                orientationy = 4
            Case 35
                orientationx = 7
                orientationy = 5
            Case 36
                orientationx = 6
                orientationy = 6
            Case 40
                orientationx = 8
                orientationy = 5
            Case 48
                orientationx = 8
                orientationy = 6
            Case 49
                orientationx = 7
                orientationy = 7
            Case 54
                orientationx = 9
                orientationy = 6
            Case 60
                orientationx = 10
                orientationy = 6
            Case 63
                orientationx = 9
                orientationy = 7
            Case 64
                orientationx = 8
                orientationy = 8
            Case 70
                orientationx = 10
                orientationy = 7
            Case 81
                orientationx = 9
                orientationy = 9
            Case 84
                orientationx = 12
                orientationy = 7
            Case 91
                orientationx = 13
                orientationy = 7
            Case 96
                orientationx = 12
                orientationy = 8
            Case 100
                orientationx = 10
                orientationy = 10

        End Select

        'set sizes
        If orientationx > 0 Then
            ' Each cell gets the panel size minus one spacer per gap and per border, divided
            ' evenly and floored by Int; for example, a width of 1000 with 3 columns leaves 1000 -
            ' 4 * VIEWSPACER to share among the three cells.
            itemsize.Width = Int((Panel2.Width - (orientationx + 1) * VIEWSPACER) / orientationx)
            itemsize.Height = Int((Panel2.Height - (orientationy + 1) * VIEWSPACER) / orientationy)
        End If


        ' Only mode 1 shifts the start index, so the grid places liveviewers(detailindex) alone;
        ' every other mode starts at viewer 0.
        If mode = 1 Then idx = detailindex
        For y = 0 To orientationy - 1
            For x = 0 To orientationx - 1
                ' Viewers are filled row by row with index = idx + y * columns + x, so in mode 6
                ' (3 by 2) the cell in row 1, column 2 is viewer 5.
                With liveviewers(idx + y * orientationx + x)
                    loc = New Point(VIEWSPACER * (x + 1) + itemsize.Width * x, VIEWSPACER * (y + 1) + itemsize.Height * y)
                    .Location = loc
                End With
                liveviewers(idx + y * orientationx + x).Size = itemsize
            Next
        Next

        ' In mode 10, viewers 0 and 1 keep their top-row cells from the 2 by 2 grid, and viewers 2
        ' to 9 fill the space below liveviewers(0) as 4 columns by 2 rows with a fixed 2-pixel
        ' gap.
        If mode = 10 Then
            itemsize.Width = Int((Panel2.Width - 10) / 4)
            itemsize.Height = Int((Panel2.Height - 8 - liveviewers(0).Height) / 2)
            For y = 0 To 1
                For x = 0 To 3
                    With liveviewers(y * 4 + x + 2)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 2 * (y + 1) + itemsize.Height * y + liveviewers(0).Height + 2)
                        .Location = loc
                    End With
                    liveviewers(y * 4 + x + 2).Size = itemsize
                Next
            Next
        End If

        Select Case mode
            ' Modes 13, 17 and 21 put a large viewer 0 at the center of a 4, 5 or 6 cell square
            ' grid, ringed by single cells with a fixed 2-pixel gap. With Panel2.Width 810, a cell
            ' is Int(800 / 4) = 200 wide, and viewer 0 starts at x = 204 and is 402 wide: two
            ' cells plus the gap between them. The right column then starts at 8 + 600 = 608.
            Case 13
                itemsize.Width = Int((Panel2.Width - 10) / 4)
                itemsize.Height = Int((Panel2.Height - 10) / 4)
                With liveviewers(0)
                    loc = New Point(4 + itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With


                liveviewers(0).Size = New Size(2 + 2 * itemsize.Width, 2 + 2 * itemsize.Height)
                ' The ring order is the same in all three modes: the top row left to right, then
                ' the left and right cell of each middle row, then the bottom row. Here that is
                ' viewers 1 to 12.
                For x = 0 To 3
                    With liveviewers(x + 1)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 2)
                        .Location = loc
                    End With
                    liveviewers(x + 1).Size = itemsize
                Next

                With liveviewers(5)
                    loc = New Point(2, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(5).Size = itemsize

                With liveviewers(6)
                    loc = New Point(8 + 3 * itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(6).Size = itemsize

                With liveviewers(7)
                    loc = New Point(2, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(7).Size = itemsize

                With liveviewers(8)
                    loc = New Point(8 + 3 * itemsize.Width, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(8).Size = itemsize

                For x = 0 To 3
                    With liveviewers(x + 9)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 8 + 3 * itemsize.Height)
                        .Location = loc
                    End With

                    liveviewers(x + 9).Size = itemsize
                Next

            Case 17
                ' On a 5 by 5 grid, viewer 0 spans 3 cells and 2 gaps each way, and ring viewers 1
                ' to 16 surround it.
                itemsize.Width = Int((Panel2.Width - 12) / 5)
                itemsize.Height = Int((Panel2.Height - 12) / 5)

                With liveviewers(0)
                    loc = New Point(4 + itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(0).Size = New Size(4 + 3 * itemsize.Width, 4 + 3 * itemsize.Height)
                For x = 0 To 4
                    With liveviewers(x + 1)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 2)
                        .Location = loc
                    End With

                    liveviewers(x + 1).Size = itemsize
                Next

                With liveviewers(6)
                    loc = New Point(2, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(6).Size = itemsize

                With liveviewers(7)
                    loc = New Point(10 + 4 * itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(7).Size = itemsize

                With liveviewers(8)
                    loc = New Point(2, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(8).Size = itemsize

                With liveviewers(9)
                    loc = New Point(10 + 4 * itemsize.Width, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(9).Size = itemsize

                With liveviewers(10)
                    loc = New Point(2, 8 + 3 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(10).Size = itemsize

                With liveviewers(11)
                    loc = New Point(10 + 4 * itemsize.Width, 8 + 3 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(11).Size = itemsize

                For x = 0 To 4
                    With liveviewers(x + 12)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 10 + 4 * itemsize.Height)
                        .Location = loc
                    End With

                    liveviewers(x + 12).Size = itemsize
                Next
            Case 21
                ' On a 6 by 6 grid, viewer 0 spans 4 cells and 3 gaps each way, and ring viewers 1
                ' to 20 surround it.
                itemsize.Width = Int((Panel2.Width - 14) / 6)
                itemsize.Height = Int((Panel2.Height - 14) / 6)

                With liveviewers(0)
                    loc = New Point(4 + itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(0).Size = New Size(6 + 4 * itemsize.Width, 6 + 4 * itemsize.Height)
                For x = 0 To 5
                    With liveviewers(x + 1)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 2)
                        .Location = loc
                    End With

                    liveviewers(x + 1).Size = itemsize
                Next

                With liveviewers(7)
                    loc = New Point(2, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(7).Size = itemsize

                With liveviewers(8)
                    loc = New Point(12 + 5 * itemsize.Width, 4 + itemsize.Height)
                    .Location = loc
                End With
                liveviewers(8).Size = itemsize

                With liveviewers(9)
                    loc = New Point(2, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(9).Size = itemsize

                With liveviewers(10)
                    loc = New Point(12 + 5 * itemsize.Width, 6 + 2 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(10).Size = itemsize

                With liveviewers(11)
                    loc = New Point(2, 8 + 3 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(11).Size = itemsize

                With liveviewers(12)
                    loc = New Point(12 + 5 * itemsize.Width, 8 + 3 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(12).Size = itemsize

                With liveviewers(13)
                    loc = New Point(2, 10 + 4 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(13).Size = itemsize

                With liveviewers(14)
                    loc = New Point(12 + 5 * itemsize.Width, 10 + 4 * itemsize.Height)
                    .Location = loc
                End With
                liveviewers(14).Size = itemsize

                For x = 0 To 5
                    With liveviewers(x + 15)
                        loc = New Point(2 * (x + 1) + itemsize.Width * x, 12 + 5 * itemsize.Height)
                        .Location = loc
                    End With

                    liveviewers(x + 15).Size = itemsize
                Next
        End Select

        ' Shows mode viewers starting at idx, so mode 1 shows only the detail viewer and mode 13
        ' shows viewers 0 to 12.
        For c = 0 To mode - 1
            liveviewers(idx + c).Visible = True
        Next

        ' The map holder takes over a viewer slot. This reads liveviewmode, not the mode argument,
        ' and clamps mapholdermostwantedindex to the last slot; for example, 7 with liveviewmode 4
        ' becomes 3. It is suppressed in single-viewer mode and in replay detail. When no slot is
        ' wanted, mapholderactualindex keeps its previous value.
        If mapholdermostwantedindex > -1 Then
            If liveviewmode = 1 Then
                mapholderactualindex = -1
            Else
                mapholderactualindex = mapholdermostwantedindex
                If mapholderactualindex > liveviewmode - 1 Then mapholderactualindex = liveviewmode - 1
                If replaydetail Then mapholderactualindex = -1
            End If
        End If

        If mapholderactualindex > -1 Then
            updatemapholderlayout()
            UcMapHolder1.Show()
            UcMapHolder1.BringToFront()

        End If

        ' The selection frame was hidden at the top, so it is reattached to the selected viewer in
        ' its new position, unless a drag reselect is in progress.
        If liveviewindex > -1 And Not dragreselect Then
            selector.SelectControl(liveviewers(liveviewindex))
        End If


    End Sub

    ''' <summary>
    ''' Moves the selection from liveviewindex to index. The old viewer's audio and device context
    ''' are reset first, then index becomes current; passing -1 only clears the selection.
    ''' </summary>
    Private Sub selectviewer(ByVal index As Integer, ByVal map As Boolean)
        selector.Visible = False

        ' These calls run with the old index before liveviewindex is overwritten, which is -1 when
        ' nothing was selected.
        resetaudio(liveviewindex)
        resetdevicecontext(liveviewindex, DEVICECONTEXT.ALL)

        liveviewindex = index
        If index = -1 Then Exit Sub
        selector.SelectControl(liveviewers(index))

        If verifydevicecontext(index) Then
            Dim clustered As Boolean
            Dim server As Short
            Dim device As Short

            ' Stored server numbers are one-based and are converted to zero-based for the
            ' permission call. A viewer counts as clustered when its cluster server number is
            ' positive.
            server = liveviewbaseservers(liveviewindex) - 1
            device = liveviewbasedevices(liveviewindex)

            clustered = liveviewclusterservers(liveviewindex) > 0
            ' In the record view, audio is opened without a permission check; in live view, the
            ' camera must grant live audio.
            If recordviewopen Or galvefen.GetCameraPermission(clustered, server, device, CameraPermissions.CAMERA_LIVEAUDIO) Then

                tryopenaudio(liveviewindex)
            End If

            setupdevicecontext(index, DEVICECONTEXT.ALL)
        End If

        ' Map synchronization happens only when the caller asks for it and the setting is 1 or 3.
        If map Then
            If galvefen.atslocal.mapsynchronization = 1 Or galvefen.atslocal.mapsynchronization = 3 Then
                trymapsynchrodevice(index)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The sender is the viewer itself, and its Tag holds the index assigned in prepareviewers.
    ''' </summary>
    Private Sub liveviewerclickhandler(ByVal sender As Object)
        Dim iv As ucLiveViewer2
        Dim index As Integer

        iv = sender
        index = iv.Tag

        ' Pin mode lasts for one click: the flag is cleared before any check, so a refused pin
        ' also ends it. Only viewers whose base server number is 0 can be pinned; any other shows
        ' an error.
        If galvefen.mappinflag Then
            galvefen.mappinflag = False

            'determine if device on this workstation...
            If liveviewbaseservers(index) > 0 Then
                MsgBox2(Me, GetText(Name, 97), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
                Exit Sub
            End If

            RaiseEvent MapPin(Me, index)

            Exit Sub

        End If

        ' Clicking the viewer that is already selected leaves its audio and device context as they
        ' are.
        If index = liveviewindex Then Exit Sub
        selectviewer(index, True)

    End Sub

    ''' <summary>Fills liveviewers from UcLiveViewer21..UcLiveViewer2100, each tagged with its index, and attaches their handlers.</summary>
    Private Sub prepareviewers()
        ' Controls.Find with True also searches nested containers, and indexing the result with
        ' (0) throws if no viewer with that name exists.
        For i As Integer = 0 To MAXVIEWERS - 1
            liveviewers(i) = Controls.Find("UcLiveViewer2" & (i + 1), True)(0)
            liveviewers(i).Tag = i
            AddHandler liveviewers(i).Click, AddressOf liveviewerclickhandler
            AddHandler liveviewers(i).CaptionDoubleClick, AddressOf liveviewercaptiondoubleclickhandler
            AddHandler liveviewers(i).Connected, AddressOf liveviewerconnectedhandler
            AddHandler liveviewers(i).Reconnect, AddressOf liveviewerreconnecthandler
            AddHandler liveviewers(i).SnapshotTaken, AddressOf liveviewersnapshothandler
            AddHandler liveviewers(i).AudioSample, AddressOf livevieweraudiosamplehandler
        Next
    End Sub

    ''' <summary>
    ''' Detaches exactly the six handlers that prepareviewers attaches; the two lists must stay in
    ''' step, or the viewers keep calling into this form.
    ''' </summary>
    Private Sub unprepareviewers()
        For i As Integer = 0 To MAXVIEWERS - 1
            RemoveHandler liveviewers(i).Click, AddressOf liveviewerclickhandler
            RemoveHandler liveviewers(i).CaptionDoubleClick, AddressOf liveviewercaptiondoubleclickhandler
            RemoveHandler liveviewers(i).Connected, AddressOf liveviewerconnectedhandler
            RemoveHandler liveviewers(i).Reconnect, AddressOf liveviewerreconnecthandler
            RemoveHandler liveviewers(i).SnapshotTaken, AddressOf liveviewersnapshothandler
            RemoveHandler liveviewers(i).AudioSample, AddressOf livevieweraudiosamplehandler
        Next
    End Sub

End Class
