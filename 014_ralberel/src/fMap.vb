' Shows a multi-level floor map from the MAPLEVELS, MAPLAYERS and MAPRENDERVALUES tables in a main
' map control (AxMap1) and a small locator map (AxMap2), with a tree view where each root node is
' a level and its children are that level's layers. On load, loadmap reads the tables into
' maplevels, initmap builds matching layer pairs in both controls and fills the tree, and
' initnodes expands the checked level; adding or removing a raster level rebuilds everything
' through resetmap, loadmap and initmap. Only one level is checked at a time, and
' mapcontrolvisibility decides which layers of all levels are drawn from that level, the layer
' flags and the zoom. Device symbols and aging event markers live on AxMap1's tracking layer under
' tags "dev level server device" and "evn sourceid", which drive selection, tooltips and the live
' viewers. Public calls do nothing until mapdataflag shows that at least one layer loaded.
Imports MapObjects2
Imports pelverex
Imports solrenor
Imports solrenoron
Imports atscontrols2
Imports ixleza
Imports telmevia

Public Class fMap

#Region " Declarations "

    ''' <summary>
    ''' The wheel factors are reciprocal (1.25 × 0.8 = 1), so one wheel notch out followed by one
    ''' notch in restores the same extent width; the larger ZOOMOUTFACTOR2 is used by the right
    ''' mouse button.
    ''' </summary>
    Private Const ZOOMOUTFACTOR As Double = 1.25
    Private Const ZOOMOUTFACTOR2 As Double = 1.5
    Private Const ZOOMINFACTOR As Double = 0.8
    ''' <summary>
    ''' Fraction of the current extent width or height moved on each Timer1 tick while an arrow
    ''' image is held.
    ''' </summary>
    Private Const MOVEFACTOR As Double = 0.1
    ''' <summary>
    ''' Size of functionbuttons; a tool button's Tag is also used as an index into this array, so
    ''' tags must stay below this count.
    ''' </summary>
    Private Const MAXFUNCTIONS As Integer = 50
    ''' <summary>
    ''' Serves twice: as the pixel distance the mouse must travel before a drag pan is applied, and
    ''' as the pixel offset of a live viewer from its device symbol.
    ''' </summary>
    Private Const LAUNCHPAN As Integer = 10
    ''' <summary>
    ''' Color given to device symbols caught by a rectangle or circle selection; trackingsymbols
    ''' holds the colors to restore.
    ''' </summary>
    Private Const SELECTCOLOR As Integer = &HEF1919
    Private Const HOVERSIZE As Integer = 10

    ''' <summary>
    ''' Viewer loops run 0 To MAXVIEW - 1.
    ''' </summary>
    Private Const MAXVIEW As Integer = 5

    ''' <summary>
    ''' Event marker colors for getcolorindex results 0, 1 and 2, youngest first;
    ''' RefreshTrackingLayer creates one tracking symbol per color in this order.
    ''' </summary>
    Private Const EVENTCOLOR1 As Integer = &HFF&
    Private Const EVENTCOLOR2 As Integer = &H8CFF&
    Private Const EVENTCOLOR3 As Integer = &HD7FF
    Private Const EVENTFONT As String = "Webdings"
    Private Const EVENTCHAR As Integer = 99
    ''' <summary>
    ''' Event markers are drawn this many points larger than device symbols.
    ''' </summary>
    Private Const EVENTSIZEINC As Integer = 4

    ''' <summary>
    ''' File name prefix for raster images copied into mappath by functionaddraster; the stored
    ''' layer name repeats it.
    ''' </summary>
    Private Const BACKGROUND As String = "background_"

#End Region

#Region " Events "

    ''' <summary>
    ''' One entry per event source, kept in eventobjects under the key "evn &lt;eventsourceid&gt;";
    ''' ticks is UTC ticks and decides the marker color and when the entry expires.
    ''' </summary>
    Private Class cEvent
        Public eventsourceid As Integer
        Public levelid As Integer
        Public eventx As Double
        Public eventy As Double
        Public ticks As Long
    End Class

    ''' <summary>
    ''' Raised with the checked level and map coordinates when a symbol is placed with tool 10, and
    ''' with all zeros when the camera is removed from the map.
    ''' </summary>
    Public Event SymbolLocated(ByVal levelid As Integer, ByVal coorx As Double, ByVal coory As Double)
    Public Event MapLevelChanged(ByVal levelid As Integer)
    Public Event EventsSelected(ByVal events As List(Of String))
    Public Event PinMap(ByVal pin As Boolean)

#End Region

#Region " Private data "

    ''' <summary>
    ''' 0 means no scrolling; 1 to 4 are up, right, down and left as read by Timer1_Tick.
    ''' </summary>
    Private movedirection As Integer

    ''' <summary>
    ''' Full extent width divided by current extent width, set before each redraw; 1 means fully
    ''' zoomed out on the checked level.
    ''' </summary>
    Private zoomfactor As Double
    ''' <summary>
    ''' panflag is set by a left press with the pan tool; panx and pany hold the pixel where the pan
    ''' was last applied.
    ''' </summary>
    Private panflag As Boolean
    Private panx As Integer
    Private pany As Integer

    ''' <summary>
    ''' Keyed by the level id as a string and also indexed by position, which follows loadmap's
    ''' descending id order.
    ''' </summary>
    Private maplevels As New cStrongCollection(Of cMapLevel)
    Private dataconnection As DataConnection
    ''' <summary>
    ''' The one checked root node of TreeView1; its Name is the level id.
    ''' </summary>
    Private checkednode As TreeNode

    Private functionbuttons(MAXFUNCTIONS - 1) As ucPanelButton
    ''' <summary>
    ''' Tag of the active tool button; stays -1 until fMap_Load finishes so the checked-changed
    ''' handlers ignore events raised during setup.
    ''' </summary>
    Private activefunction As Integer = -1

    ''' <summary>
    ''' firstflag lets AxMap2 apply layer visibility on its first draw after a reset; mapdataflag
    ''' becomes true once any layer loads and gates the public methods and mouse handling.
    ''' </summary>
    Private firstflag As Boolean
    Private mapdataflag As Boolean
    'live tracking 
    Private trackingsymbols() As Integer

    ''' <summary>
    ''' AxMap1's extent as last outlined on the locator; AxMap2_MouseDownEvent hit-tests against it
    ''' to start a drag.
    ''' </summary>
    Private actualextent As Rectangle

    Private moveflag As Boolean
    Private movex, movey As Integer

    ''' <summary>
    ''' eventsymbolindex is the tracking symbol index of the first of the three event colors, placed
    ''' right after all device symbols.
    ''' </summary>
    Private eventobjects As New cStrongCollection(Of cEvent)
    Private eventsymbolindex As Integer

    Private hoverpoint As System.Drawing.Point
    ''' <summary>
    ''' Number of coming AxMap1 mouse moves that must not restart tiptimer; tiptimer_Tick raises it
    ''' after showing a tip or a viewer so the tip is not immediately rearmed.
    ''' </summary>
    Private hoverblockmove As Integer

    Private legendvisible As Boolean = True
    Private locatorvisible As Boolean = True

    ''' <summary>
    ''' Parallel arrays per viewer slot: the control, its server and device (both 0 when the slot is
    ''' free) and the map point it is anchored to.
    ''' </summary>
    Private liveviewers(MAXVIEW - 1) As ucLiveViewer2
    Private liveviewservers(MAXVIEW - 1) As Short
    Private liveviewdevices(MAXVIEW - 1) As Short
    Private liveviewmappoints(MAXVIEW - 1) As PointF

    ''' <summary>
    ''' Next slot to reuse, round robin, when openliveviewer needs a slot for a device not yet
    ''' shown.
    ''' </summary>
    Private activeview As Integer

#End Region

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

#Region " Public interface "

    ''' <summary>
    ''' Turns a function button on or off by its position in functionbuttons; ignored while no map
    ''' data is loaded.
    ''' </summary>
    Public Sub EnableFunction(ByVal functionindex As Integer, ByVal enable As Boolean)
        If Not mapdataflag Then Return
        functionbuttons(functionindex).Enabled = enable
    End Sub

    ''' <summary>
    ''' Rebuilds AxMap1's tracking layer for one level: one symbol per device, then three event
    ''' color symbols, then the device and event positions. servers(i) and devicerows(i) are
    ''' parallel lists. Example: two servers with 3 and 2 device rows give symbols 0 to 4 for
    ''' devices and 5 to 7 for events, with eventsymbolindex = 5. Nothing is drawn when levelid is
    ''' 0, the level is unknown or the level is not the checked one.
    ''' </summary>
    Public Sub RefreshTrackingLayer(ByVal levelid As Integer, ByVal servers As List(Of Short), ByVal devicerows As List(Of cServerDataSet.DEVICESRow()))
        Dim i, j, k, l As Integer
        Dim geofont As stdole.StdFont
        Dim newevent As GeoEvent
        Dim newpoint As Point
        If Not mapdataflag Or levelid = 0 Then Return
        Me.AxMap1.TrackingLayer.ClearEvents()
        If TreeView1.Nodes.ContainsKey(cConvert.ToString(levelid)) = False Then Return
        If TreeView1.Nodes(cConvert.ToString(levelid)).Checked = False Then Return
        ' First pass only counts devices so SymbolCount and trackingsymbols can be sized before
        ' any symbol is set.
        For i = 0 To servers.Count - 1
            k += UBound(devicerows(i)) + 1
        Next i
        Me.AxMap1.TrackingLayer.SymbolCount = k
        ReDim trackingsymbols(k - 1)
        k = 0
        For i = 0 To servers.Count - 1
            For j = 0 To UBound(devicerows(i))
                geofont = New stdole.StdFont
                geofont.Name = devicerows(i)(j).geofontset
                geofont.Bold = False
                geofont.Italic = False
                geofont.Strikethrough = False
                geofont.Underline = False
                Me.AxMap1.TrackingLayer.Symbol(k).SymbolType = SymbolTypeConstants.moPointSymbol
                Me.AxMap1.TrackingLayer.Symbol(k).Style = MarkerStyleConstants.moTrueTypeMarker
                Me.AxMap1.TrackingLayer.Symbol(k).Color = devicerows(i)(j).geocolor
                Me.AxMap1.TrackingLayer.Symbol(k).Size = atslocal.mapsymbolsize
                Me.AxMap1.TrackingLayer.Symbol(k).CharacterIndex = devicerows(i)(j).geosymbol
                Me.AxMap1.TrackingLayer.Symbol(k).Font = geofont
                ' Keeps each device's own color so a later selection can restore it after painting
                ' the symbol SELECTCOLOR.
                trackingsymbols(k) = devicerows(i)(j).geocolor
                newpoint = New Point
                newpoint.X = devicerows(i)(j).geocoorx
                newpoint.Y = devicerows(i)(j).geocoory
                newevent = Me.AxMap1.TrackingLayer.AddEvent(newpoint, k)
                ' The tag format "dev level server device" is split by tiptimer_Tick and matched
                ' by SynchroDevice, so its field order must not change.
                newevent.Tag = "dev " + cConvert.ToString(levelid) + " " + cConvert.ToString(servers(i)) + " " + cConvert.ToString(devicerows(i)(j).id)
                k += 1
            Next j
        Next i

        With Me.AxMap1.TrackingLayer
            .SymbolCount += 3
            geofont = New stdole.StdFont
            geofont.Name = EVENTFONT
            geofont.Bold = False
            geofont.Italic = False
            geofont.Strikethrough = False
            geofont.Underline = False
            eventsymbolindex = k
            For l = 0 To 2
                Me.AxMap1.TrackingLayer.Symbol(k + l).SymbolType = SymbolTypeConstants.moPointSymbol
                Me.AxMap1.TrackingLayer.Symbol(k + l).Style = MarkerStyleConstants.moTrueTypeMarker
                Me.AxMap1.TrackingLayer.Symbol(k + l).Color = Choose(l + 1, EVENTCOLOR1, EVENTCOLOR2, EVENTCOLOR3)
                Me.AxMap1.TrackingLayer.Symbol(k + l).Size = atslocal.mapsymbolsize + EVENTSIZEINC
                Me.AxMap1.TrackingLayer.Symbol(k + l).CharacterIndex = EVENTCHAR
                Me.AxMap1.TrackingLayer.Symbol(k + l).Font = geofont
            Next l
        End With
        ' Events on this level are added with the oldest color; refreshevents then sets the right
        ' age color and drops expired events.
        For i = 0 To eventobjects.Count - 1
            If eventobjects(i).levelid = levelid Then
                newpoint = New Point
                newpoint.X = eventobjects(i).eventx
                newpoint.Y = eventobjects(i).eventy
                newevent = Me.AxMap1.TrackingLayer.AddEvent(newpoint, eventsymbolindex + 2)
                newevent.Tag = "evn " + cConvert.ToString(eventobjects(i).eventsourceid)
            End If
        Next i
        refreshevents(levelid)

    End Sub

    ''' <summary>
    ''' Switches the checked level from code. Returns False without data or for an unknown level,
    ''' and True at once if the level is already checked. Because setting Checked here fires
    ''' AfterCheck with an unknown action, which that handler ignores, this method does the same
    ''' bookkeeping itself: closes viewers, hides the old level, shows the new one, resets the
    ''' extent and reapplies layer visibility.
    ''' </summary>
    Public Function ChangeMapLevel(ByVal levelid As Integer) As Boolean
        Dim node As TreeNode
        Dim newextent As New Rectangle
        Dim level As cMapLevel
        If Not mapdataflag Then Return False
        If TreeView1.Nodes.ContainsKey(cConvert.ToString(levelid)) = False Then Return False

        node = TreeView1.Nodes(cConvert.ToString(levelid))
        If node.Checked Then Return True
        ' Viewer positions are map points of the old level, so all viewers are closed before
        ' switching.
        For i As Integer = 0 To MAXVIEW - 1
            closeliveviewer(i)
        Next i
        If checkednode IsNot Nothing Then
            checkednode.Checked = False
            maplevels(checkednode.Name).visible = False
        End If

        level = maplevels(node.Name)
        level.visible = True
        checkednode = node
        checkednode.Checked = True

        updateextent(level)

        mapcontrolvisibility()

        Me.AxMap1.Refresh()
        Me.AxMap2.Refresh()

        Return True
    End Function

    ''' <summary>
    ''' Brings a device into view by its "dev ..." tag. With zoom &gt; 0 the extent becomes a square
    ''' of side mapzoom centered on the device; example mapzoom 100 and device at (500, 200) give
    ''' left 450, right 550, top 250, bottom 150 (map Y grows upward). Otherwise the map only
    ''' recenters and keeps its scale. Unknown tags do nothing.
    ''' </summary>
    Public Sub SynchroDevice(ByVal devicetag As String, ByVal zoom As Integer)
        Dim checkevent As GeoEvent
        Dim factor As Integer
        Dim newextent As New Rectangle
        If Not mapdataflag Then Return
        factor = atslocal.mapzoom
        checkevent = Me.AxMap1.TrackingLayer.FindEvent(devicetag)
        If checkevent Is Nothing Then Return
        If zoom > 0 Then
            newextent.Left = checkevent.X - factor / 2
            newextent.Right = checkevent.X + factor / 2
            newextent.Top = checkevent.Y + factor / 2
            newextent.Bottom = checkevent.Y - factor / 2
            checkrectangle(newextent)
            Me.AxMap1.Extent = newextent
        Else
            Me.AxMap1.CenterAt(checkevent.X, checkevent.Y)
        End If
    End Sub

    ''' <summary>
    ''' Stores or updates the event for one source under "evn &lt;id&gt;", so a repeated source
    ''' replaces its earlier position and time; the marker only appears on the next
    ''' RefreshTrackingLayer.
    ''' </summary>
    Public Sub AddEvent(ByVal levelid As Integer, ByVal eventx As Double, ByVal eventy As Double, ByVal eventsourceid As Integer, ByVal eventticks As Long)
        Dim eventobject As cEvent
        If Not mapdataflag Then Return
        eventobject = eventobjects("evn " + cConvert.ToString(eventsourceid))
        If eventobject Is Nothing Then
            eventobject = New cEvent()
            eventobjects.Add("evn " + cConvert.ToString(eventsourceid), eventobject)
        End If
        eventobject.levelid = levelid
        eventobject.eventx = eventx
        eventobject.eventy = eventy
        eventobject.eventsourceid = eventsourceid
        eventobject.ticks = eventticks
    End Sub

    ''' <summary>
    ''' Swaps the pin and unpin images; pinning also hides the legend and the locator when they are
    ''' showing.
    ''' </summary>
    Public Sub UpdatePin(ByVal pinned As Boolean)
        IcImageBox9.Visible = Not pinned
        IcImageBox10.Visible = pinned
        If pinned Then
            If legendvisible Then hidelegend()
            If locatorvisible Then hidelocator()
        End If
    End Sub

    Public Sub ForceUnpin()
        RaiseEvent PinMap(False)
    End Sub

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Ages every stored event with getcolorindex. Events on the given level get their marker
    ''' switched to the matching color symbol; expired events on any level are removed from the
    ''' tracking layer and from eventobjects. Expired keys are gathered first and removed after the
    ''' loop, since removing inside the indexed loop would shift the positions being read.
    ''' </summary>
    Private Sub refreshevents(ByVal levelid As Integer)
        Dim colorindex As Integer
        Dim checkevent As GeoEvent
        Dim removelist As New List(Of String)

        For i As Integer = 0 To eventobjects.Count - 1
            colorindex = getcolorindex(eventobjects(i).ticks)
            If colorindex >= 0 Then
                If eventobjects(i).levelid = levelid Then
                    checkevent = Nothing
                    checkevent = Me.AxMap1.TrackingLayer.FindEvent("evn " + cConvert.ToString(eventobjects(i).eventsourceid))
                    If Not checkevent Is Nothing Then checkevent.SymbolIndex = eventsymbolindex + colorindex
                End If
            Else
                removelist.Add("evn " + cConvert.ToString(eventobjects(i).eventsourceid))
            End If
        Next i
        For i As Integer = 0 To removelist.Count - 1
            checkevent = Nothing
            checkevent = Me.AxMap1.TrackingLayer.FindEvent(removelist(i))
            If Not checkevent Is Nothing Then Me.AxMap1.TrackingLayer.RemoveEvent(checkevent.Index)
            eventobjects.Remove(removelist(i))

        Next i
    End Sub

    ''' <summary>
    ''' Swaps left/right or top/bottom when the rectangle's width or height is negative.
    ''' </summary>
    Private Sub checkrectangle(ByVal rec As Rectangle)
        Dim swap As Double

        If rec.Width < 0 Then
            swap = rec.Left
            rec.Left = rec.Right
            rec.Right = swap
        End If
        If rec.Height < 0 Then
            swap = rec.Top
            rec.Top = rec.Bottom
            rec.Bottom = swap
        End If

    End Sub

    ''' <summary>
    ''' Hooks the tool buttons: checkbox-style buttons are exclusive tools handled by
    ''' functioncheckedchangedhandler, the others are one-shot commands handled by
    ''' functionclickhandler. Buttons 20 and 21 (add and remove raster) are enabled only for the
    ''' ADMINISTRATOR group. Checking button 0 selects the pan tool; fMap_Load sets activefunction
    ''' to 0 afterwards.
    ''' </summary>
    Private Sub openfunctions()
        GetControlArray(Panel3, functionbuttons, "UcPanelButton1")
        For i As Integer = 0 To MAXFUNCTIONS - 1
            If Not functionbuttons(i) Is Nothing Then
                If functionbuttons(i).CheckBoxStyle Then
                    AddHandler functionbuttons(i).CheckedChanged, AddressOf functioncheckedchangedhandler
                Else
                    AddHandler functionbuttons(i).Click, AddressOf functionclickhandler
                End If
            End If
        Next i
        If admin.group = "ADMINISTRATOR" Then
            functionbuttons(20).Enabled = True
            functionbuttons(21).Enabled = True
        End If
        UcPanelButton1_0.Checked = True
    End Sub

    ''' <summary>
    ''' Removes exactly the handlers openfunctions added, using the same CheckBoxStyle test.
    ''' </summary>
    Private Sub closefunctions()
        For i As Integer = 0 To MAXFUNCTIONS - 1
            If Not functionbuttons(i) Is Nothing Then
                If functionbuttons(i).CheckBoxStyle Then
                    RemoveHandler functionbuttons(i).CheckedChanged, AddressOf functioncheckedchangedhandler
                Else
                    RemoveHandler functionbuttons(i).Click, AddressOf functionclickhandler
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Every layer of every level exists in both map controls, so visibility selects what is drawn.
    ''' In AxMap1 a layer shows when its level is visible, its own flag is set and, if its
    ''' zoomfactor is above 0, the current zoom has reached it; example: threshold 4, full width
    ''' 1000 and extent width 300 give 3.33, hidden, while width 250 gives 4, shown. AxMap2 shows
    ''' layers of the visible level with locator &gt; 0, regardless of zoom.
    ''' </summary>
    Private Sub mapcontrolvisibility()

        Dim visiblelayer1 As Boolean
        Dim visiblelayer2 As Boolean

        For i As Integer = 0 To maplevels.Count - 1
            For j As Integer = 0 To maplevels(i).maplayers.Count - 1
                visiblelayer1 = maplevels(i).visible And maplevels(i).maplayers(j).visible
                visiblelayer2 = maplevels(i).visible And maplevels(i).maplayers(j).locator > 0
                If visiblelayer1 And maplevels(i).maplayers(j).zoomfactor > 0 Then visiblelayer1 = maplevels(i).maplayers(j).zoomfactor <= zoomfactor
                AxMap1.Layers(maplevels(i).maplayers(j).name).Visible = visiblelayer1
                AxMap2.Layers(maplevels(i).maplayers(j).name).Visible = visiblelayer2
            Next j
        Next i
    End Sub

#Region " Form Events "

    ''' <summary>
    ''' Stops the tooltip timer first so it cannot fire on a map that resetmap is emptying.
    ''' </summary>
    Private Sub fMap_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        tiptimer.Enabled = False
        closefunctions()
        resetmap()
    End Sub

    ''' <summary>
    ''' Order matters: the viewer array must be filled before anything closes viewers, the tool
    ''' buttons are hooked before activefunction is set, and loadmap, initmap and initnodes must run
    ''' in this order since each uses what the previous one built.
    ''' </summary>
    Private Sub fMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Places the legend panel in the top right and the locator panel in the bottom right
        ' corner of the map panel.
        Panel2.Left = Panel1.Left + Panel1.Width - Panel2.Width
        Panel4.Left = Panel2.Left
        Panel4.Top = Panel1.Top + Panel1.Height - Panel4.Height

        AxMap1.BorderStyle = 0
        AxMap1.DisplayUnit = DisplayUnitConstants.moMapUnits
        AxMap2.BorderStyle = 0
        AxMap2.DisplayUnit = DisplayUnitConstants.moMapUnits
        LoadTexts(Me)
        loadcustomtexts()

        liveviewers(0) = UcLiveViewer21
        liveviewers(1) = UcLiveViewer22
        liveviewers(2) = UcLiveViewer23
        liveviewers(3) = UcLiveViewer24
        liveviewers(4) = UcLiveViewer25

        openfunctions()
        activefunction = 0

        loadmap()
        initmap()
        initnodes()

        ' Keeps the map form on top when the local setting maptop is 1.
        Me.TopMost = atslocal.maptop = 1

    End Sub

    Private Sub loadcustomtexts()
        UcCaption1.CaptionText = "|" + GetText(Me.Name, 2)
    End Sub

#End Region

#Region " Map Events "

    ''' <summary>
    ''' Runs once per redraw, after layer 0, to move each visible live viewer to its device's
    ''' current screen position plus LAUNCHPAN pixels, so viewers follow pans and zooms.
    ''' </summary>
    Private Sub AxMap1_AfterLayerDraw(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_AfterLayerDrawEvent) Handles AxMap1.AfterLayerDraw

        Dim dispoint As Point
        Dim viewercoorx, viewercoory As Single

        If e.index <> 0 Then Exit Sub
        For i As Integer = 0 To MAXVIEW - 1
            If liveviewers(i).Visible Then
                dispoint = New Point
                dispoint.X = liveviewmappoints(i).X
                dispoint.Y = liveviewmappoints(i).Y
                Me.AxMap1.FromMapPoint(dispoint, viewercoorx, viewercoory)
                liveviewers(i).Location = New System.Drawing.Point(viewercoorx + LAUNCHPAN, viewercoory + LAUNCHPAN)
            End If
        Next i

        'De map die op panel2 getoond wordt, tekent blijkbaar sneller, zodat we daarop de trackinglayer kunnen tekenen
        Me.AxMap2.TrackingLayer.Refresh(True)
    End Sub

    ''' <summary>
    ''' Acts only for the highest layer index, so the zoom is computed once per redraw and
    ''' visibility is applied before the layers draw. Example: full width 1000 and extent width 250
    ''' show " Zoom: 4.000".
    ''' </summary>
    Private Sub AxMap1_BeforeLayerDraw(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_BeforeLayerDrawEvent) Handles AxMap1.BeforeLayerDraw
        If e.index = Me.AxMap1.Layers.Count - 1 Then
            zoomfactor = Me.AxMap1.FullExtent.Width / Me.AxMap1.Extent.Width
            StatusStrip1.Items(0).Text = " Zoom: " & Format(zoomfactor, "0.000")
            mapcontrolvisibility()

        End If
    End Sub

    ''' <summary>
    ''' Handles the left button by tool: 0 starts a drag pan, 1 zooms to a dragged rectangle, 2 and
    ''' 3 select devices in a dragged rectangle or circle, 10 places a symbol. Holding Ctrl (bit 2
    ''' of shift) forces rectangle selection whatever tool is active. The right button always zooms
    ''' out by ZOOMOUTFACTOR2.
    ''' </summary>
    Private Sub AxMap1_MouseDownEvent(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_MouseDownEvent) Handles AxMap1.MouseDownEvent

        Dim checkevent As GeoEvent
        Dim checkellipse As Ellipse
        Dim checkrect As Rectangle
        Dim coorpoint As Point
        Dim countevents, count, levelid As Integer

        If Not mapdataflag Then Exit Sub

        Dim selectedfunction As Integer
        selectedfunction = activefunction
        If (e.shift And 2) = 2 Then selectedfunction = 2

        If e.button = 1 Then               'linker muisknop

            Select Case selectedfunction

                Case 0 'verplaatsen
                    panx = e.x
                    pany = e.y
                    panflag = True

                Case 1 'inzoomen
                    Me.AxMap1.Extent = Me.AxMap1.TrackRectangle()

                Case 2 'Selecteer priority events
                    coorpoint = New Point
                    Dim selectioncollection As New List(Of String)
                    countevents = Me.AxMap1.TrackingLayer.EventCount
                    checkrect = Me.AxMap1.TrackRectangle()
                    ' Event markers are skipped so only devices can be selected; devices outside
                    ' the shape get their stored color back, so each selection replaces the
                    ' previous one.
                    For i As Integer = 0 To countevents - 1
                        checkevent = Me.AxMap1.TrackingLayer.[Event](i)
                        If checkevent.Tag.StartsWith("evn ") Then Continue For
                        coorpoint.X = checkevent.X
                        coorpoint.Y = checkevent.Y
                        If checkrect.IsPointIn(coorpoint) Then

                            Me.AxMap1.TrackingLayer.Symbol(checkevent.SymbolIndex).Color = SELECTCOLOR
                            selectioncollection.Add(checkevent.Tag)
                            count += 1
                        Else
                            Me.AxMap1.TrackingLayer.Symbol(checkevent.SymbolIndex).Color = trackingsymbols(checkevent.SymbolIndex)

                        End If
                    Next i
                    Me.AxMap1.TrackingLayer.Refresh(True, Me.AxMap1.Extent)
                    ' Listeners receive the "dev ..." tags of the selected devices and are only
                    ' notified when at least one was hit.
                    If count > 0 Then RaiseEvent EventsSelected(selectioncollection)

                Case 3 'Selecteer alarmmeldingen
                    coorpoint = New Point
                    Dim selectioncollection As New List(Of String)
                    countevents = Me.AxMap1.TrackingLayer.EventCount
                    checkellipse = Me.AxMap1.TrackCircle()
                    For i As Integer = 0 To countevents - 1
                        checkevent = Me.AxMap1.TrackingLayer.[Event](i)
                        If checkevent.Tag.StartsWith("evn ") Then Continue For
                        coorpoint.X = checkevent.X
                        coorpoint.Y = checkevent.Y
                        If checkellipse.IsPointIn(coorpoint) Then
                            Me.AxMap1.TrackingLayer.Symbol(checkevent.SymbolIndex).Color = SELECTCOLOR
                            selectioncollection.Add(checkevent.Tag)
                            count += 1
                        Else
                            Me.AxMap1.TrackingLayer.Symbol(checkevent.SymbolIndex).Color = trackingsymbols(checkevent.SymbolIndex)
                        End If
                    Next i
                    Me.AxMap1.TrackingLayer.Refresh(True, Me.AxMap1.Extent)
                    If count > 0 Then RaiseEvent EventsSelected(selectioncollection)

                Case 10
                    If checkednode IsNot Nothing Then
                        ' Placement is one-shot: afterwards the pan tool is restored and buttons
                        ' 10 and 11 are disabled.
                        levelid = cConvert.ToInteger(checkednode.Name)
                        coorpoint = Me.AxMap1.ToMapPoint(e.x, e.y)
                        RaiseEvent SymbolLocated(levelid, coorpoint.X, coorpoint.Y)
                    End If

                    UcPanelButton1_0.Checked = True
                    UcPanelButton1_10.Enabled = False
                    UcPanelButton1_11.Enabled = False

            End Select

        End If

        ' Scales the current extent by 1.5, so each right click shows more of the map.
        If e.button = 2 Then
            checkrect = Me.AxMap1.Extent
            checkrect.ScaleRectangle(ZOOMOUTFACTOR2)
            Me.AxMap1.Extent = checkrect
        End If

    End Sub

    Private Sub AxMap1_MouseUpEvent(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_MouseUpEvent) Handles AxMap1.MouseUpEvent

        If panflag Then
            panflag = False
        End If

    End Sub

    Private Sub fMap_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Dim checkrect As Rectangle
        If Not mapdataflag Then Exit Sub
        checkrect = Me.AxMap1.Extent
        If e.Delta <> 0 Then
            ' A negative delta (wheel toward the user) zooms out by 1.25, a positive one zooms in
            ' by 0.8.
            checkrect.ScaleRectangle(IIf(e.Delta < 0, ZOOMOUTFACTOR, ZOOMINFACTOR))
            Me.AxMap1.Extent = checkrect
        End If
    End Sub

    ''' <summary>
    ''' Drag pans the map once the cursor has moved LAUNCHPAN pixels from the last applied point. dx
    ''' is taken as panx − x and dy as y − pany because screen Y grows downward and map Y upward;
    ''' example: pressing at x 100 and moving to x 112 gives dx −12, so the extent shifts left by 12
    ''' pixels' worth of map units and the content follows the cursor. Every move also updates the
    ''' coordinate readout and restarts tiptimer unless hoverblockmove still blocks it.
    ''' </summary>
    Private Sub AxMap1_MouseMoveEvent(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_MouseMoveEvent) Handles AxMap1.MouseMoveEvent
        Dim dx, dy As Integer
        Dim checkrect As Rectangle
        Dim coorpoint As Point
        If panflag Then
            dx = panx - e.x
            dy = e.y - pany
            If Math.Abs(dx) >= LAUNCHPAN Or Math.Abs(dy) >= LAUNCHPAN Then
                checkrect = Me.AxMap1.Extent
                checkrect.Offset(Me.AxMap1.ToMapDistance(dx), Me.AxMap1.ToMapDistance(dy))
                Me.AxMap1.Extent = checkrect
                panx = e.x
                pany = e.y
            End If
        End If
        coorpoint = Me.AxMap1.ToMapPoint(e.x, e.y)
        hoverpoint.X = e.x
        hoverpoint.Y = e.y
        StatusStrip1.Items(2).Text = " X: " & Format(coorpoint.X, "0.0000") & " Y: " & Format(coorpoint.Y, "0.0000")
        If hoverblockmove > 0 Then
            hoverblockmove -= 1
        Else
            ' Disabling then enabling restarts the interval, so the tip only appears after the
            ' mouse rests.
            tiptimer.Enabled = False
            tiptimer.Enabled = True
        End If
    End Sub

#End Region

#Region " Control Events "

    Private Sub IcImageBox7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox7.MouseDown
        movedirection = 1
        Timer1.Enabled = True
    End Sub

    Private Sub IcImageBox7_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox7.MouseUp
        movedirection = 0
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Moves the extent by a tenth of its size per tick in movedirection; example: extent height
    ''' 400 moving up shifts it by 40 map units. With movedirection 0 the offsets stay 0.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim offsetx, offsety As Double
        Dim checkrect As Rectangle
        checkrect = Me.AxMap1.Extent
        Select Case movedirection
            Case 1 'naar boven
                offsetx = 0
                offsety = checkrect.Extent.Height * MOVEFACTOR
            Case 2 'naar rechts
                offsetx = checkrect.Extent.Width * MOVEFACTOR
                offsety = 0
            Case 3 ' naar onder
                offsetx = 0
                offsety = -checkrect.Extent.Height * MOVEFACTOR
            Case 4 'naar links
                offsetx = -checkrect.Extent.Width * MOVEFACTOR
                offsety = 0
        End Select
        checkrect.Offset(offsetx, offsety)
        Me.AxMap1.Extent = checkrect
    End Sub

    Private Sub IcImageBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox5.MouseDown
        movedirection = 2
        Timer1.Enabled = True
    End Sub

    Private Sub IcImageBox5_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox5.MouseUp
        movedirection = 0
        Timer1.Enabled = False
    End Sub

    Private Sub IcImageBox6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox6.MouseDown
        movedirection = 3
        Timer1.Enabled = True
    End Sub

    Private Sub IcImageBox6_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox6.MouseUp
        movedirection = 0
        Timer1.Enabled = False
    End Sub

    Private Sub IcImageBox8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox8.MouseDown
        movedirection = 4
        Timer1.Enabled = True
    End Sub

    Private Sub IcImageBox8_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox8.MouseUp
        movedirection = 0
        Timer1.Enabled = False
    End Sub

#Region " Functions "

    ''' <summary>
    ''' Makes the tool buttons exclusive: when a new tool is checked while the old one is still
    ''' checked, the old one is unchecked and the new button's Tag becomes activefunction.
    ''' Unchecking the old button raises this handler again, but then the old button is no longer
    ''' checked and nothing happens. Ignored before fMap_Load finishes.
    ''' </summary>
    Private Sub functioncheckedchangedhandler(ByVal sender As Object)
        Dim button As ucPanelButton
        button = CType(sender, ucPanelButton)
        If activefunction = -1 Then Exit Sub
        If functionbuttons(activefunction).Checked Then
            functionbuttons(activefunction).Checked = False
            activefunction = CInt(button.Tag)
        End If
    End Sub

    ''' <summary>
    ''' Dispatches one-shot command buttons by Tag.
    ''' </summary>
    Private Sub functionclickhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim button As ucPanelButton
        button = CType(sender, ucPanelButton)
        Select Case CInt(button.Tag)
            Case 11 'verwijder camera van kaart
                functionremovecamera()
            Case 20 'voeg raster toe
                functionaddraster()
            Case 21 'verwijder raster
                functionremoveraster()
            Case 49 ' toon volledige kaart
                functionfullextent()
        End Select
    End Sub

    ''' <summary>
    ''' Level 0 with zero coordinates signals listeners that the placed camera symbol is removed;
    ''' the place and remove buttons are disabled until enabled from outside.
    ''' </summary>
    Private Sub functionremovecamera()
        RaiseEvent SymbolLocated(0, 0, 0)
        UcPanelButton1_10.Enabled = False
        UcPanelButton1_11.Enabled = False
    End Sub

    ''' <summary>
    ''' FullExtent is the checked level's bounds as set by updateextent.
    ''' </summary>
    Private Sub functionfullextent()
        AxMap1.Extent = AxMap1.FullExtent
    End Sub

    ''' <summary>
    ''' Adds a level whose single layer is a raster image. The user gives a name and before/after,
    ''' picks an image file, which is copied into mappath as background_&lt;UTC
    ''' ticks&gt;&lt;lower-case extension&gt;; a failed copy stops with an error message. The level,
    ''' layer and visibility updates run between EnsureAtomicStart and EnsureAtomicStop, after which
    ''' the map is rebuilt from the database and switched to the new level.
    ''' </summary>
    Private Sub functionaddraster()
        Dim insertbefore As Boolean
        MsgBox2(getcontainerform, GetText(Me.Name, 12), vbInformation, "NORTEVIO Security", vbOKOnly)
        Dim levelform As New fNewLevel
        Dim maplevelname As String = String.Empty
        If levelform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            maplevelname = levelform.resultname
            insertbefore = levelform.resultbefore
        End If
        levelform.Dispose()
        If maplevelname = String.Empty Then Exit Sub
        If mastercloseflag Then Exit Sub
        If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim oldfilename, extension, newfilename, query, timeserial As String
        Dim mynewkey As Integer
        oldfilename = OpenFileDialog1.FileName
        timeserial = cConvert.ToString(Date.UtcNow.Ticks)
        extension = oldfilename.Substring(oldfilename.LastIndexOf("."c)).ToLowerInvariant
        newfilename = mappath + BACKGROUND + timeserial + extension
        Try
            IO.File.Copy(oldfilename, newfilename)
        Catch ex As Exception
            MsgBox2(getcontainerform, GetText(Me.Name, 17), vbCritical, "NORTEVIO Security", vbOKOnly)
            Exit Sub
        End Try
        ' The new level goes next to the checked one: it takes the checked id when resultbefore is
        ' set (the checked level and those above it move up one), one higher otherwise, never below
        ' 100. Example: checked level 105 gives 105 or 106; with no level checked the new one gets
        ' 100.
        mynewkey = 100
        If checkednode IsNot Nothing Then
            mynewkey = cConvert.ToInteger(checkednode.Name)
            mynewkey += IIf(insertbefore, 0, 1)
            If mynewkey < 100 Then mynewkey = 100
        End If
        observerdata.EnsureAtomicStart()
        shiftlevelidentification(mynewkey)
        observerdata.RunOnce("INSERT INTO MAPLEVELS(id,usertext,visible) VALUES(" + cConvert.ToString(mynewkey) + ",'" + maplevelname.Replace("'", "''") + "',0)")

        ' The new layer gets layerid 100, DEFAULT rendering, visible 1, no zoom threshold and
        ' locator 1, so the image shows in both maps; 'empty' is the placeholder initmap reads as
        ' no rotation field.
        query = "INSERT INTO MAPLAYERS(levelid,layerid,type,name,defaultcolor,textcolor,textsize,textflags,textrotationfield,outline,outlinecolor,rendertype,sfield,usertext,visible,zoomfactor,locator) VALUES(" & _
             cConvert.ToString(mynewkey) & "," & _
             "100," & _
             "'RASTER'," & _
             "'background_" + timeserial + extension.Replace("'", "''") + "'," & _
             "16777215," & _
             "0,0,0,'empty'," & _
             "0,0,'DEFAULT','empty'," & _
             "'" + GetText(Me.Name, 19).Replace("'", "''") & "',1,0,1)"

        observerdata.RunOnce(query)

        ' The database marks the highest id visible, while ChangeMapLevel below selects the new
        ' level on screen.
        updatelevelvisibility()
        observerdata.EnsureAtomicStop()

        ' resetmap empties maplevels, layers and tree so loadmap and initmap start clean;
        ' ChangeMapLevel runs before initnodes so the new level's node is the one expanded.
        resetmap()
        loadmap()
        initmap()
        ChangeMapLevel(mynewkey)
        initnodes()

        RaiseEvent MapLevelChanged(mynewkey)

    End Sub

    ''' <summary>
    ''' Frees an id by moving it and every following consecutive id up one in all three tables. It
    ''' recurses first so the highest id moves before the one below it, avoiding duplicate ids.
    ''' Example: ids 105, 106 and 108 with id 105: 106 is tested, 107 is absent, so 106 becomes 107,
    ''' then 105 becomes 106, and 108 stays.
    ''' </summary>
    Private Sub shiftlevelidentification(ByVal id As Integer)
        Dim exists As Boolean
        Dim newlevelid As Integer
        exists = observerdata.RunResult("SELECT id FROM MAPLEVELS WHERE id=" + cConvert.ToString(id)).Read
        If Not exists Then Exit Sub
        newlevelid = id + 1
        shiftlevelidentification(newlevelid)
        observerdata.RunOnce("UPDATE MAPLEVELS SET id=" + cConvert.ToString(newlevelid) + " WHERE id=" + cConvert.ToString(id))
        observerdata.RunOnce("UPDATE MAPLAYERS SET levelid=" + cConvert.ToString(newlevelid) + " WHERE levelid=" + cConvert.ToString(id))
        observerdata.RunOnce("UPDATE MAPRENDERVALUES SET levelid=" + cConvert.ToString(newlevelid) + " WHERE levelid=" + cConvert.ToString(id))

    End Sub

    ''' <summary>
    ''' Deletes the checked level after confirmation: its layer files, then its rows in the three
    ''' tables, then reloads. The map is reset first so the controls drop their layers and the data
    ''' connection is closed before the files are deleted. Vector layers remove every file in
    ''' mappath with the layer name and any extension, raster layers their one image file; files
    ''' that fail to delete are skipped.
    ''' </summary>
    Private Sub functionremoveraster()
        Dim levelid As Integer
        Dim filenames() As String = Nothing
        If checkednode IsNot Nothing Then levelid = cConvert.ToInteger(checkednode.Name)
        If levelid = 0 Then Exit Sub
        If MsgBox2(getcontainerform, GetText(Me.Name, 13), vbQuestion Or vbYesNo, "NORTEVIO Security", vbOKOnly) = vbNo Then Exit Sub
        resetmap()
        Dim levels As cASQLResultSet = observerdata.RunResult("SELECT type,name FROM MAPLAYERS WHERE levelid=" + cConvert.ToString(levelid))
        Do While levels.Read
            Select Case levels.Item(0)
                Case "VECTOR"
                    Try
                        filenames = IO.Directory.GetFiles(mappath, levels.Item(1) + ".*")
                    Catch ex As Exception
                        filenames = Nothing
                    End Try
                Case "RASTER"
                    ReDim filenames(0)
                    filenames(0) = mappath + levels.Item(1)
            End Select
            If Not filenames Is Nothing Then
                For i As Integer = 0 To UBound(filenames)
                    Try
                        IO.File.Delete(filenames(i))
                    Catch ex As Exception
                        Continue For
                    End Try

                Next i
            End If
        Loop
        observerdata.EnsureAtomicStart()
        observerdata.RunOnce("DELETE FROM MAPLEVELS WHERE id=" + cConvert.ToString(levelid))
        observerdata.RunOnce("DELETE FROM MAPLAYERS WHERE levelid=" + cConvert.ToString(levelid))
        observerdata.RunOnce("DELETE FROM MAPRENDERVALUES WHERE levelid=" + cConvert.ToString(levelid))
        updatelevelvisibility()
        observerdata.EnsureAtomicStop()

        ' No explicit level switch follows; initmap checks the level marked visible, the highest
        ' id, and raises MapLevelChanged for it.
        loadmap()
        initmap()
        initnodes()

    End Sub

    ''' <summary>
    ''' Marks only the highest level id visible in MAPLEVELS, for example 105 among 100, 101 and
    ''' 105; with no rows mylastkey stays 0 and nothing changes.
    ''' </summary>
    Private Sub updatelevelvisibility()
        Dim mylastkey As Integer
        With observerdata.RunResult("SELECT MAX(id) FROM MAPLEVELS")
            If .Read Then mylastkey = cConvert.ToInteger(.Item(0))
        End With
        If mylastkey > 0 Then
            observerdata.RunOnce("UPDATE MAPLEVELS SET visible=0")
            observerdata.RunOnce("UPDATE MAPLEVELS SET visible=1 WHERE id=" + cConvert.ToString(mylastkey))
        End If
    End Sub

#End Region

#Region " Legend "

    Private Sub IcImageBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox3.Click
        hidelegend()
    End Sub

    Private Sub IcImageBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox4.Click
        showlegend()
    End Sub

    ''' <summary>
    ''' Each toggle swaps the two images and sets legendvisible, which UpdatePin reads.
    ''' </summary>
    Private Sub hidelegend()
        IcImageBox3.Visible = False
        IcImageBox4.Visible = True
        Panel2.Visible = False
        legendvisible = False
    End Sub

    Private Sub showlegend()
        IcImageBox3.Visible = True
        IcImageBox4.Visible = False
        Panel2.Visible = True
        legendvisible = True
    End Sub

    ''' <summary>
    ''' Reacts only to user checks; programmatic changes come with an unknown action and are
    ''' ignored, which stops the unchecking below and the checks made in initmap from re-entering.
    ''' Checking a root node switches the level exclusively and reports it; checking a child node
    ''' only changes that layer's flag. Both maps are then redrawn with the new visibility.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck

        Dim maplevel As cMapLevel
        Dim maplevelid As String
        Dim newextent As New Rectangle

        If e.Action = TreeViewAction.Unknown Then Exit Sub


        If e.Node.Level = 0 Then
            If checkednode IsNot Nothing Then
                checkednode.Checked = False
                maplevels(checkednode.Name).visible = False
            End If
            maplevel = maplevels(e.Node.Name)
            maplevel.visible = True
            checkednode = e.Node
            For i As Integer = 0 To MAXVIEW - 1
                closeliveviewer(i)
            Next i
            updateextent(maplevel)

            RaiseEvent MapLevelChanged(cConvert.ToInteger(checkednode.Name))

        End If

        If e.Node.Level = 1 Then
            'aangevinkt is a maplayer
            maplevelid = e.Node.Parent.Name
            maplevels(maplevelid).maplayers(e.Node.Name).visible = e.Node.Checked
        End If
        mapcontrolvisibility()

        Me.AxMap1.Refresh()
        Me.AxMap2.Refresh()

    End Sub

    ''' <summary>
    ''' Stops the user from unchecking the checked level, so one level always stays selected and
    ''' switching happens only by checking another.
    ''' </summary>
    Private Sub TreeView1_BeforeCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCheck

        If e.Action = TreeViewAction.Unknown Then Exit Sub
        If e.Node.Level = 0 Then
            If e.Node.Checked Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Owner-draws each row: background filled to the control width less 9 pixels, level nodes in a
    ''' bold font created here and disposed after drawing, layer nodes in the tree's own font, which
    ''' is left undisposed.
    ''' </summary>
    Private Sub TreeView1_DrawNode(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles TreeView1.DrawNode

        Dim nodebounds As System.Drawing.Rectangle
        Dim nodefont As Font
        Dim boldcreated As Boolean
        Dim sf As StringFormat

        nodebounds = e.Bounds
        If Not e.Node.IsVisible Then Exit Sub
        nodebounds.Width = TreeView1.Width - nodebounds.X - 9
        nodebounds.X += 1
        e.Graphics.FillRectangle(Brushes.WhiteSmoke, nodebounds)
        sf = New StringFormat
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center

        If e.Node.Level = 0 Then
            nodefont = New Font(TreeView1.Font, FontStyle.Bold)
            boldcreated = True
        Else
            nodefont = TreeView1.Font
        End If

        e.Graphics.DrawString(e.Node.Text, nodefont, Brushes.DimGray, nodebounds, sf)
        If boldcreated Then nodefont.Dispose()

        sf.Dispose()

    End Sub

#End Region

#Region " Locator "

    Private Sub IcImageBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox1.Click
        hidelocator()
    End Sub

    Private Sub IcImageBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox2.Click
        showlocator()
    End Sub

    ''' <summary>
    ''' Each toggle swaps the two images and sets locatorvisible, which UpdatePin reads.
    ''' </summary>
    Private Sub hidelocator()
        IcImageBox1.Visible = False
        IcImageBox2.Visible = True
        Panel4.Visible = False
        locatorvisible = False
    End Sub

    Private Sub showlocator()
        IcImageBox1.Visible = True
        IcImageBox2.Visible = False
        Panel4.Visible = True
        locatorvisible = True
    End Sub

#End Region

#End Region

#Region " Locator Map Events "

    ''' <summary>
    ''' After the locator's tracking layer draws, outlines AxMap1's current extent in red with a
    ''' transparent fill, and keeps that extent for the drag hit test.
    ''' </summary>
    Private Sub AxMap2_AfterTrackingLayerDraw(ByVal sender As System.Object, ByVal e As AxMapObjects2._DMapEvents_AfterTrackingLayerDrawEvent) Handles AxMap2.AfterTrackingLayerDraw
        Dim mysymbol As New Symbol

        If Not mapdataflag Then Exit Sub
        If Me.AxMap1.Layers.Count = 0 Then Exit Sub
        mysymbol.SymbolType = SymbolTypeConstants.moFillSymbol
        mysymbol.Outline = True
        mysymbol.OutlineColor = &HFF&  'rood
        mysymbol.Style = FillStyleConstants.moTransparentFill

        actualextent = Me.AxMap1.Extent
        Me.AxMap2.DrawShape(actualextent, mysymbol)
    End Sub

    ''' <summary>
    ''' Applies layer visibility on the first locator draw after a reset, only if that first event
    ''' is for the highest layer index.
    ''' </summary>
    Private Sub AxMap2_BeforeLayerDraw(ByVal sender As System.Object, ByVal e As AxMapObjects2._DMapEvents_BeforeLayerDrawEvent) Handles AxMap2.BeforeLayerDraw
        If Not firstflag Then
            firstflag = True
            If e.index = Me.AxMap2.Layers.Count - 1 Then mapcontrolvisibility()
        End If
    End Sub

    ''' <summary>
    ''' A locator drag starts only when the press falls inside the outlined main extent; before the
    ''' first outline there is nothing to test.
    ''' </summary>
    Private Sub AxMap2_MouseDownEvent(ByVal sender As System.Object, ByVal e As AxMapObjects2._DMapEvents_MouseDownEvent) Handles AxMap2.MouseDownEvent
        Dim coorpoint As New Point

        If Not mapdataflag Or actualextent Is Nothing Then Exit Sub

        coorpoint = Me.AxMap2.ToMapPoint(e.x, e.y)
        If actualextent.IsPointIn(coorpoint) Then
            moveflag = True
            movex = e.x
            movey = e.y
        End If

    End Sub

    ''' <summary>
    ''' Moves the main extent by the cursor movement converted with the locator's own scale, Y
    ''' flipped, so the red box follows the cursor; example: 5 pixels right at 20 map units per
    ''' locator pixel moves the main view 100 units right.
    ''' </summary>
    Private Sub AxMap2_MouseMoveEvent(ByVal sender As System.Object, ByVal e As AxMapObjects2._DMapEvents_MouseMoveEvent) Handles AxMap2.MouseMoveEvent
        Dim sx, sy As Integer
        Dim checkrect As Rectangle

        If moveflag Then
            sx = -movex + e.x
            sy = -e.y + movey
            checkrect = Me.AxMap1.Extent
            checkrect.Offset(Me.AxMap2.ToMapDistance(sx), Me.AxMap2.ToMapDistance(sy))
            Me.AxMap1.Extent = checkrect
            movex = e.x
            movey = e.y
        End If

    End Sub

    Private Sub AxMap2_MouseUpEvent(ByVal sender As Object, ByVal e As AxMapObjects2._DMapEvents_MouseUpEvent) Handles AxMap2.MouseUpEvent

        moveflag = False

    End Sub

#End Region

    ''' <summary>
    ''' Classifies an event by its age in minutes against cumulative thresholds. Example with
    ''' mapeventtime1..3 = 5, 10, 15: age 3 gives 0, age 12 gives 1, age 25 gives 2, age 30 or more
    ''' gives −1, which refreshevents removes. Ticks in the future give a negative age and so 0.
    ''' </summary>
    Private Function getcolorindex(ByVal ticks As Long) As Integer
        Dim currenticks As Long = Date.UtcNow.Ticks
        ' One minute in 100-nanosecond ticks.
        Dim ticksperminute As Long = 600000000L
        Dim usedticks As Long = currenticks - ticks
        If usedticks < atslocal.mapeventtime1 * ticksperminute Then Return 0
        If usedticks < (atslocal.mapeventtime1 + atslocal.mapeventtime2) * ticksperminute Then Return 1
        If usedticks < (atslocal.mapeventtime1 + atslocal.mapeventtime2 + atslocal.mapeventtime3) * ticksperminute Then Return 2
        Return -1
    End Function

    ''' <summary>
    ''' Periodically re-ages event markers on the checked level so their colors change and expired
    ''' ones vanish without new data.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim levelid As Integer
        If Not mapdataflag Or checkednode Is Nothing Then Exit Sub
        levelid = cConvert.ToInteger(checkednode.Name)
        refreshevents(levelid)
    End Sub

    ''' <summary>
    ''' Fires once after the mouse rests on AxMap1. It looks for the first device symbol whose 20 ×
    ''' 20 pixel box around its screen position contains the cursor, splits its tag (fields 2 and 3
    ''' are server and device) and shows that device's text above and to the right of the symbol,
    ''' shifted by Panel1's position. With the live view button checked it also opens a viewer for
    ''' that device.
    ''' </summary>
    Private Sub tiptimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tiptimer.Tick
        Dim serverid, deviceid As Short
        Dim splitvalue() As String
        Dim viewpoint As System.Drawing.PointF
        Dim mypoint As New Point
        Dim areahits As System.Drawing.Rectangle

        Dim checkevent As GeoEvent
        Dim screenx, screeny As Single

        tiptimer.Enabled = False
        tooltiplabel.Visible = False

        If Not mapdataflag Then Exit Sub

        For i As Integer = 0 To Me.AxMap1.TrackingLayer.EventCount - 1
            checkevent = Me.AxMap1.TrackingLayer.[Event](i)
            mypoint.X = checkevent.X
            mypoint.Y = checkevent.Y
            Me.AxMap1.FromMapPoint(mypoint, screenx, screeny)
            If checkevent.Tag.StartsWith("dev ") Then
                areahits.X = screenx - 10
                areahits.Width = 20
                areahits.Y = screeny - 10
                areahits.Height = 20
                If areahits.Contains(hoverpoint) Then
                    splitvalue = checkevent.Tag.Split(" "c)
                    serverid = cConvert.ToShort(splitvalue(2))
                    deviceid = cConvert.ToShort(splitvalue(3))
                    ' Servers are numbered from 1 in the tag and from 0 in the lookup, hence the −
                    ' 1.
                    tooltiplabel.Text = GetDeviceTextSimple(CShort(serverid - 1), deviceid)

                    tooltiplabel.Location = New System.Drawing.Point(Panel1.Left + screenx + 10, Panel1.Top + screeny - 10 - tooltiplabel.Height)
                    tooltiplabel.Visible = True
                    hoverblockmove += 1
                    If Me.UcPanelButton2.Checked Then
                        viewpoint = New PointF(mypoint.X, mypoint.Y)
                        openliveviewer(serverid, deviceid, viewpoint, screenx, screeny)
                        hoverblockmove += 1
                    End If

                    Exit For
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Reuses the slot already showing this server and device; otherwise takes the round-robin
    ''' slot, replacing whatever it showed. Example: with activeview 4 a new device goes to slot 4
    ''' and activeview wraps to 0. The viewer is closed and reopened before the media is opened, and
    ''' the map point is stored so AxMap1_AfterLayerDraw can keep it in place.
    ''' </summary>
    Private Sub openliveviewer(ByVal serverid As Short, ByVal deviceid As Short, ByVal mappoint As System.Drawing.PointF, ByVal x As Integer, ByVal y As Integer)
        Dim selectindex As Integer = -1
        For i As Integer = 0 To MAXVIEW - 1
            If liveviewservers(i) = serverid And liveviewdevices(i) = deviceid Then
                selectindex = i
                Exit For
            End If
        Next i
        If selectindex = -1 Then
            selectindex = activeview
            activeview += 1
            If activeview = MAXVIEW Then activeview = 0
        End If
        liveviewers(selectindex).Location = New System.Drawing.Point(x + LAUNCHPAN, y + LAUNCHPAN)
        liveviewers(selectindex).BringToFront()
        liveviewers(selectindex).Visible = True
        liveviewers(selectindex).Close()
        liveviewers(selectindex).Open()
        liveviewers(selectindex).OpenMedia(serverid - 1, -1, deviceid, 1, -1, -1)
        liveviewservers(selectindex) = serverid
        liveviewdevices(selectindex) = deviceid
        liveviewmappoints(selectindex) = mappoint
    End Sub

    ''' <summary>
    ''' Closes and hides the viewer in a slot and marks the slot free with server and device 0.
    ''' </summary>
    Private Sub closeliveviewer(ByVal index As Integer)
        With liveviewers(index)
            .Close()
            .Visible = False
            liveviewservers(index) = 0
            liveviewdevices(index) = 0
        End With
    End Sub

    ''' <summary>
    ''' Same as the index overload, but finds the slot from the viewer's Tag, which must hold its
    ''' position in liveviewers.
    ''' </summary>
    Private Sub closeliveviewer(ByVal sender As Object)
        Dim index As Integer
        With CType(sender, ucLiveViewer2)
            .Close()
            .Visible = False
            index = CInt(.Tag)
            liveviewservers(index) = 0
            liveviewdevices(index) = 0
        End With
    End Sub

    ''' <summary>
    ''' Clicking a viewer closes it.
    ''' </summary>
    Private Sub liveviewerclickhandler(ByVal sender As Object) Handles UcLiveViewer21.Click, UcLiveViewer22.Click, UcLiveViewer23.Click, UcLiveViewer24.Click, UcLiveViewer25.Click
        closeliveviewer(sender)
    End Sub

    ''' <summary>
    ''' Turning live view off closes all viewers; ignored while setup is still running.
    ''' </summary>
    Private Sub UcPanelButton2_CheckedChanged(ByVal sender As Object) Handles UcPanelButton2.CheckedChanged
        If activefunction = -1 Then Exit Sub
        If Not UcPanelButton2.Checked Then
            For i As Integer = 0 To MAXVIEW - 1
                closeliveviewer(i)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Reads the map definition into maplevels: levels by descending id keyed by id, each level's
    ''' layers by descending layerid keyed by layer name, and render values only for layers rendered
    ''' by VALUES. Columns are read by position, so they must stay in the order the SELECT *
    ''' returns. Nothing is cleared here; callers run resetmap first when reloading.
    ''' </summary>
    Private Sub loadmap()
        Dim maplevel As cMapLevel
        Dim maplayer As cMapLayer
        Dim rendervalue As cRenderValue

        observerset = observerdata.RunResult("SELECT * FROM MAPLEVELS ORDER BY id DESC")
        Do While observerset.Read
            maplevel = New cMapLevel
            maplevel.id = cConvert.ToInteger(observerset.Item(0))
            maplevel.usertext = observerset.Item(1)
            maplevel.visible = cConvert.ToInteger(observerset.Item(2)) > 0
            maplevels.Add(cConvert.ToString(maplevel.id), maplevel)
        Loop

        For i As Integer = 0 To maplevels.Count - 1

            observerset = observerdata.RunResult("SELECT * FROM MAPLAYERS WHERE levelid=" + cConvert.ToString(maplevels(i).id) + " ORDER BY layerid DESC")
            Do While observerset.Read
                maplayer = New cMapLayer
                maplayer.levelid = cConvert.ToInteger(observerset.Item(0))
                maplayer.layerid = cConvert.ToInteger(observerset.Item(1))
                maplayer.type = observerset.Item(2)
                maplayer.name = observerset.Item(3)
                maplayer.defaultcolor = cConvert.ToInteger(observerset.Item(4))
                maplayer.textcolor = cConvert.ToInteger(observerset.Item(5))
                maplayer.textsize = cConvert.ToInteger(observerset.Item(6))
                maplayer.textflags = cConvert.ToInteger(observerset.Item(7))
                maplayer.textrotationfield = observerset.Item(8)
                maplayer.outline = cConvert.ToInteger(observerset.Item(9))
                maplayer.outlinecolor = cConvert.ToInteger(observerset.Item(10))
                maplayer.rendertype = observerset.Item(11)
                maplayer.sfield = observerset.Item(12)
                maplayer.usertext = observerset.Item(13)
                maplayer.visible = cConvert.ToInteger(observerset.Item(14)) > 0
                maplayer.zoomfactor = cConvert.ToInteger(observerset.Item(15))
                maplayer.locator = cConvert.ToInteger(observerset.Item(16))
                maplevels(i).maplayers.Add(maplayer.name, maplayer)
            Loop

        Next i

        For i As Integer = 0 To maplevels.Count - 1
            For j As Integer = 0 To maplevels(i).maplayers.Count - 1
                If maplevels(i).maplayers(j).rendertype = "VALUES" Then
                    observerset = observerdata.RunResult("SELECT * FROM MAPRENDERVALUES WHERE levelid=" + cConvert.ToString(maplevels(i).maplayers(j).levelid) + " AND layerid=" + cConvert.ToString(maplevels(i).maplayers(j).layerid) + " ORDER BY valueid DESC")
                    Do While observerset.Read
                        rendervalue = New cRenderValue
                        rendervalue.levelid = cConvert.ToInteger(observerset.Item(0))
                        rendervalue.layerid = cConvert.ToInteger(observerset.Item(1))
                        rendervalue.valueid = cConvert.ToInteger(observerset.Item(2))
                        rendervalue.value = observerset.Item(3)
                        rendervalue.color = cConvert.ToInteger(observerset.Item(4))
                        rendervalue.outline = cConvert.ToInteger(observerset.Item(5))
                        rendervalue.outlinecolor = cConvert.ToInteger(observerset.Item(6))
                        maplevels(i).maplayers(j).rendervalues.Add(rendervalue)
                    Loop
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Builds the controls from maplevels. A failed connection to mappath leaves the map empty with
    ''' mapdataflag false. Each loadable layer is added as a twin to both controls with the same
    ''' symbols and renderer, and its extent widens the level's full bounds; layers that fail are
    ''' flagged loaderror and later dropped. Finally the tree is filled and the first level marked
    ''' visible is checked.
    ''' </summary>
    Private Sub initmap()
        Dim levelkey, emptylayer As String
        Dim datalayer As GeoDataset
        Dim imagelayer1, imagelayer2 As ImageLayer
        Dim maplayer1, maplayer2 As MapLayer
        Dim newlabeler As LabelRenderer
        Dim newvaluerenderer As ValueMapRenderer

        If maplevels.Count > 0 Then
            Label2.Visible = False
        Else
            Label2.Visible = True
        End If

        dataconnection = New DataConnection
        dataconnection.Database = mappath

        ' Without a connection no vector layer can be found, so loading stops here.
        If Not dataconnection.Connect Then
            dataconnection = Nothing
            Exit Sub
        End If

        For i As Integer = 0 To maplevels.Count - 1
            For j As Integer = 0 To maplevels(i).maplayers.Count - 1

                'Datalayer afhankelijk of vector of raster
                Select Case maplevels(i).maplayers(j).type

                    Case "VECTOR"
                        maplayer1 = New MapLayer
                        maplayer2 = New MapLayer

                        datalayer = Nothing
                        datalayer = dataconnection.FindGeoDataset(maplevels(i).maplayers(j).name)
                        If datalayer Is Nothing Then
                            maplevels(i).maplayers(j).loaderror = True
                            Continue For
                        End If

                        maplayer1.GeoDataset = datalayer
                        maplayer2.GeoDataset = datalayer

                        If Not maplayer1.Valid Then
                            maplevels(i).maplayers(j).loaderror = True
                            Continue For
                        Else

                            maplayer1.Symbol.Color = maplevels(i).maplayers(j).defaultcolor
                            If maplayer1.shapeType <> ShapeTypeConstants.moShapeTypeLine Then
                                maplayer1.Symbol.Outline = maplevels(i).maplayers(j).outline > 0
                                maplayer1.Symbol.OutlineColor = maplevels(i).maplayers(j).outlinecolor
                            End If

                            maplayer2.Symbol.Color = maplevels(i).maplayers(j).defaultcolor
                            If maplayer2.shapeType <> ShapeTypeConstants.moShapeTypeLine Then
                                maplayer2.Symbol.Outline = maplevels(i).maplayers(j).outline > 0
                                maplayer2.Symbol.OutlineColor = maplevels(i).maplayers(j).outlinecolor
                            End If

                            'Rendertype 
                            Select Case maplevels(i).maplayers(j).rendertype

                                Case "DEFAULT"

                                Case "TEXT"
                                    newlabeler = New LabelRenderer
                                    newlabeler.Field = maplevels(i).maplayers(j).sfield

                                    If maplevels(i).maplayers(j).textrotationfield <> "empty" Then
                                        newlabeler.RotationField = maplevels(i).maplayers(j).textrotationfield
                                    End If

                                    newlabeler.AllowDuplicates = True
                                    newlabeler.DrawBackground = True

                                    newlabeler.Symbol(0).Color = maplevels(i).maplayers(j).textcolor
                                    newlabeler.Symbol(0).Font.Size = maplevels(i).maplayers(j).textsize
                                    ' textflags is a bit set: 1 bold, 2 italic; example 3 gives
                                    ' bold italic text.
                                    newlabeler.Symbol(0).Font.Bold = ((maplevels(i).maplayers(j).textflags And 1) = 1)
                                    newlabeler.Symbol(0).Font.Italic = ((maplevels(i).maplayers(j).textflags And 2) = 2)

                                    newlabeler.Symbol(0).VerticalAlignment = AlignmentConstants.moAlignCenter
                                    newlabeler.Symbol(0).HorizontalAlignment = AlignmentConstants.moAlignRight

                                    maplayer1.Renderer = newlabeler
                                    maplayer2.Renderer = newlabeler

                                Case "VALUES"
                                    newvaluerenderer = New ValueMapRenderer
                                    Select Case maplayer1.shapeType
                                        Case ShapeTypeConstants.moShapeTypePolygon
                                            newvaluerenderer.SymbolType = SymbolTypeConstants.moFillSymbol
                                        Case ShapeTypeConstants.moShapeTypeLine
                                            newvaluerenderer.SymbolType = SymbolTypeConstants.moLineSymbol
                                        Case ShapeTypeConstants.moShapeTypePoint, ShapeTypeConstants.moShapeTypeMultipoint
                                            newvaluerenderer.SymbolType = SymbolTypeConstants.moPointSymbol
                                    End Select

                                    ' Features whose field value matches no render value still
                                    ' draw with the default symbol.
                                    newvaluerenderer.UseDefault = True

                                    newvaluerenderer.DefaultSymbol.Color = maplevels(i).maplayers(j).defaultcolor
                                    If newvaluerenderer.SymbolType <> SymbolTypeConstants.moLineSymbol Then
                                        newvaluerenderer.DefaultSymbol.Outline = maplevels(i).maplayers(j).outline > 0
                                        newvaluerenderer.DefaultSymbol.OutlineColor = maplevels(i).maplayers(j).outlinecolor
                                    End If

                                    newvaluerenderer.Field = maplevels(i).maplayers(j).sfield
                                    newvaluerenderer.ValueCount = maplevels(i).maplayers(j).rendervalues.Count

                                    For k As Integer = 0 To maplevels(i).maplayers(j).rendervalues.Count - 1
                                        newvaluerenderer.Value(k) = maplevels(i).maplayers(j).rendervalues(k).value
                                        newvaluerenderer.Symbol(k).Color = maplevels(i).maplayers(j).rendervalues(k).color
                                        If newvaluerenderer.SymbolType <> SymbolTypeConstants.moLineSymbol Then
                                            newvaluerenderer.Symbol(k).Outline = maplevels(i).maplayers(j).rendervalues(k).outline > 0
                                            newvaluerenderer.Symbol(k).OutlineColor = maplevels(i).maplayers(j).rendervalues(k).outlinecolor
                                        End If
                                    Next k

                                    maplayer1.Renderer = newvaluerenderer
                                    maplayer2.Renderer = newvaluerenderer

                            End Select

                            Me.AxMap1.Layers.Add(maplayer1)
                            Me.AxMap2.Layers.Add(maplayer2)

                            If maplayer1.Extent.Left < maplevels(i).fullleft Then
                                maplevels(i).fullleft = maplayer1.Extent.Left
                            End If
                            If maplayer1.Extent.Right > maplevels(i).fullright Then
                                maplevels(i).fullright = maplayer1.Extent.Right
                            End If
                            If maplayer1.Extent.Bottom < maplevels(i).fullbottom Then
                                maplevels(i).fullbottom = maplayer1.Extent.Bottom
                            End If
                            If maplayer1.Extent.Top > maplevels(i).fulltop Then
                                maplevels(i).fulltop = maplayer1.Extent.Top
                            End If

                            mapdataflag = True
                        End If

                    Case "RASTER"
                        imagelayer1 = New ImageLayer
                        imagelayer1.UpdateWhileDrawing = False
                        imagelayer1.File = mappath + maplevels(i).maplayers(j).name
                        imagelayer2 = New ImageLayer
                        imagelayer2.UpdateWhileDrawing = False
                        imagelayer2.File = mappath + maplevels(i).maplayers(j).name
                        If Not imagelayer1.Valid Then
                            maplevels(i).maplayers(j).loaderror = True
                            Continue For
                        Else
                            Me.AxMap1.Layers.Add(imagelayer1)
                            Me.AxMap2.Layers.Add(imagelayer2)

                            If imagelayer1.Extent.Left < maplevels(i).fullleft Then
                                maplevels(i).fullleft = imagelayer1.Extent.Left
                            End If
                            If imagelayer1.Extent.Right > maplevels(i).fullright Then
                                maplevels(i).fullright = imagelayer1.Extent.Right
                            End If
                            If imagelayer1.Extent.Bottom < maplevels(i).fullbottom Then
                                maplevels(i).fullbottom = imagelayer1.Extent.Bottom
                            End If
                            If imagelayer1.Extent.Top > maplevels(i).fulltop Then
                                maplevels(i).fulltop = imagelayer1.Extent.Top
                            End If

                            mapdataflag = True

                        End If

                End Select

            Next j
        Next i

        'lege layers eruit filteren
        For i As Integer = 0 To maplevels.Count - 1
            ' Removes one failed layer per pass and rescans, so no removal happens while the
            ' indexed loop is running. Failed layers must go because mapcontrolvisibility looks up
            ' every remaining layer by name in both controls and the tree must not list them.
            Do
                emptylayer = String.Empty
                For j As Integer = 0 To maplevels(i).maplayers.Count - 1
                    If maplevels(i).maplayers(j).loaderror Then
                        emptylayer = maplevels(i).maplayers(j).name
                        Exit For
                    End If
                Next j
                If emptylayer <> String.Empty Then maplevels(i).maplayers.Remove(emptylayer)
            Loop While emptylayer <> String.Empty
        Next i

        'treeview aanvullen met levels
        For i As Integer = 0 To maplevels.Count - 1
            ' Levels arrive by descending id and each is inserted at the top, so the tree lists
            ' ids ascending; example ids 102, 101, 100 show as 100, 101, 102. Nodes(0) is
            ' therefore the level just inserted, and the first visible one in descending order,
            ' the highest id, gets checked.
            TreeView1.Nodes.Insert(0, cConvert.ToString(maplevels(i).id), maplevels(i).usertext)
            If maplevels(i).visible And checkednode Is Nothing Then
                Me.TreeView1.Nodes(0).Checked = True
                checkednode = TreeView1.Nodes(0)
                RaiseEvent MapLevelChanged(cConvert.ToInteger(checkednode.Name))
                updateextent(maplevels(i))

            End If
        Next i

        'Treeview aanvullen met maplayers

        For i As Integer = 0 To maplevels.Count - 1
            levelkey = cConvert.ToString(maplevels(i).id)
            For j As Integer = 0 To maplevels(i).maplayers.Count - 1
                If maplevels(i).maplayers(j).type = "VECTOR" Then
                    emptylayer = " (V)"
                Else
                    emptylayer = " (R)"
                End If
                ' Layers are inserted at the top the same way, so within a level they show by
                ' ascending layerid; the name is the node key AfterCheck uses to find the layer.
                Me.TreeView1.Nodes(levelkey).Nodes.Insert(0, maplevels(i).maplayers(j).name, maplevels(i).maplayers(j).usertext + emptylayer)
                'vink ook maplayers aan
                If maplevels(i).maplayers(j).visible Then
                    Me.TreeView1.Nodes(levelkey).Nodes(0).Checked = True
                End If
            Next j
        Next i

    End Sub

    ''' <summary>
    ''' Collapses every node, then expands only the checked level so its layers show.
    ''' </summary>
    Private Sub initnodes()
        TreeView1.ExpandAll()
        TreeView1.CollapseAll()
        'Expand maplevels met checked

        For i As Integer = 0 To TreeView1.Nodes.Count - 1
            If TreeView1.Nodes(i).Checked Then
                TreeView1.Nodes(i).Expand()
                Exit For
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Tears the map down to an empty state: closes viewers, empties the level model, tracking
    ''' events, both controls' layers and the tree, and disconnects the data source. firstflag and
    ''' mapdataflag are cleared so the next load reapplies visibility and public calls wait for
    ''' data.
    ''' </summary>
    Private Sub resetmap()

        For i As Integer = 0 To MAXVIEW - 1
            closeliveviewer(i)
        Next i
        maplevels.Clear()
        Me.AxMap1.TrackingLayer.ClearEvents()
        AxMap1.Layers.Clear()
        AxMap2.Layers.Clear()
        Me.TreeView1.Nodes.Clear()
        checkednode = Nothing

        If Not dataconnection Is Nothing Then
            dataconnection.Disconnect()
        End If

        firstflag = False
        mapdataflag = False
        Label2.Visible = True
    End Sub

    ''' <summary>
    ''' Pinning is only offered while the form is top-level; when it already has a parent only
    ''' unpinning (IcImageBox10) applies.
    ''' </summary>
    Private Sub IcImageBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox9.Click
        If Me.Parent IsNot Nothing Then Return
        MsgBox2(getcontainerform(), GetText(Me.Name, 22), vbInformation, "NORTEVIO Security", vbOKOnly)
        RaiseEvent PinMap(True)
    End Sub

    Private Sub IcImageBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox10.Click
        If Me.Parent Is Nothing Then Exit Sub
        RaiseEvent PinMap(False)
    End Sub

    ''' <summary>
    ''' Message boxes are owned by the form itself when floating and by the hosting form when
    ''' docked.
    ''' </summary>
    Private Function getcontainerform() As Form
        If Me.Parent Is Nothing Then Return Me
        Return Me.Parent.FindForm
    End Function

    ''' <summary>
    ''' Sets both the full and the current extent of both maps to the level's bounds, so the zoom
    ''' returns to 1 and the full extent command returns to this level.
    ''' </summary>
    Private Sub updateextent(ByVal maplevel As cMapLevel)
        Dim newextent As New Rectangle
        newextent.Left = maplevel.fullleft
        newextent.Right = maplevel.fullright
        newextent.Bottom = maplevel.fullbottom
        newextent.Top = maplevel.fulltop
        Me.AxMap1.FullExtent = newextent
        Me.AxMap1.Extent = newextent
        Me.AxMap2.FullExtent = newextent
        Me.AxMap2.Extent = newextent
    End Sub

#End Region

End Class
