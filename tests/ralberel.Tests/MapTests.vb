Imports System.Drawing.Imaging
Imports ixleza
Imports solrenoron

''' <summary>
''' xUnit makes a new instance for each test, so the constructor and Dispose give every test its own
''' database and picture file.
''' </summary>
Public Class MapTests
    Implements IDisposable

    ''' <summary>
    ''' Matches the MAPLEVELS id inserted below and the geolevel given to each device.
    ''' </summary>
    Private Const LEVEL As Integer = 100
    Private ReadOnly db As New pelverex.cASQLData
    ''' <summary>
    ''' A unique name, because the map folder is shared by all tests.
    ''' </summary>
    Private ReadOnly picture As String = "plan" & Guid.NewGuid.ToString("N") & ".png"

    ' A local database with one level whose only layer is a 200 by 100 green picture (its pixels
    ' are map units), as the map folder and the MAP tables hold it.
    Public Sub New()
        ' The shared DPI factors are fixed at 1 before any map form is shown.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
        IO.Directory.CreateDirectory(ats.mappath)
        ' Every pixel is the same green, so a single pixel at the picture's middle shows whether
        ' the raster was drawn.
        Using plan As New Bitmap(200, 100), g = Graphics.FromImage(plan)
            g.Clear(Color.FromArgb(0, 128, 0))
            plan.Save(ats.mappath & picture, ImageFormat.Png)
        End Using
        Assert.True(db.Open(IO.Path.Combine(IO.Path.GetTempPath(), "ralberel" & Guid.NewGuid.ToString("N") & ".db")))
        db.RunOnce("CREATE TABLE MAPLAYERS(levelid INTEGER, layerid INTEGER, type TEXT, name TEXT, defaultcolor INTEGER DEFAULT 0, textcolor INTEGER DEFAULT 0, textsize INTEGER DEFAULT 0, textflags INTEGER DEFAULT 0, textrotationfield TEXT, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, rendertype TEXT, sfield TEXT, usertext TEXT, visible INTEGER DEFAULT 0, zoomfactor INTEGER DEFAULT 0, locator INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid))")
        db.RunOnce("CREATE TABLE MAPLEVELS(id INTEGER PRIMARY KEY, usertext TEXT, visible INTEGER DEFAULT 0)")
        db.RunOnce("CREATE TABLE MAPRENDERVALUES(levelid INTEGER, layerid INTEGER, valueid INTEGER, value TEXT, color INTEGER DEFAULT 0, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid,valueid))")
        db.RunOnce("INSERT INTO MAPLEVELS VALUES(100, 'Ground floor', 1)")
        ' Layer 1 of level 100 is a visible RASTER named after the picture file, with usertext
        ' Plan; the tree shows it as "Plan (R)".
        db.RunOnce("INSERT INTO MAPLAYERS VALUES(100, 1, 'RASTER', '" & picture & "', 0, 0, 0, 0, 'empty', 0, 0, 'DEFAULT', 'empty', 'Plan', 1, 0, 1)")
        ' The form reads its levels and layers through this shared reference, so Dispose clears it
        ' before closing the database.
        ats.observerdata = db
        ats.admin.group = "ADMINISTRATOR"
        ats.atslocal.mapsymbolsize = 14
        ats.atslocal.mapeventtime1 = 1
        ats.atslocal.mapeventtime2 = 1
        ats.atslocal.mapeventtime3 = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ats.observerdata = Nothing
        db.Close()
        IO.File.Delete(ats.mappath & picture)
    End Sub

    ''' <summary>
    ''' DoEvents after Show lets the form finish loading and laying out before a test looks up its
    ''' controls.
    ''' </summary>
    Private Shared Function show() As fMap
        Dim map As New fMap
        map.Show()
        Application.DoEvents()
        Return map
    End Function

    ''' <summary>
    ''' Searches all nested controls and takes the first match. A name that is not found throws on
    ''' the index.
    ''' </summary>
    Private Shared Function find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>
    ''' Adds a device row on LEVEL at the given map point, with the character M as its symbol and
    ''' &amp;HFF&amp; as its colour.
    ''' </summary>
    Private Shared Function device(ByVal table As cServerDataSet.DEVICESDataTable, ByVal id As Short, ByVal x As Double, ByVal y As Double) As cServerDataSet.DEVICESRow
        Dim row = table.NewDEVICESRow()
        row.id = id
        row.geolevel = LEVEL
        row.geocoorx = x
        row.geocoory = y
        row.geofontset = "Arial"
        row.geosymbol = AscW("M"c)
        row.geocolor = &HFF&
        table.AddDEVICESRow(row)
        Return row
    End Function

    ''' <summary>Where a map point is drawn on the map control.</summary>
    Private Shared Function screen(ByVal map As AxMapObjects2.AxMap, ByVal x As Double, ByVal y As Double) As Point
        Dim sx, sy As Single
        ' FromMapPoint turns map units into the control's pixel coordinates, and CInt then rounds
        ' them to whole pixels.
        map.FromMapPoint(New MapObjects2.Point With {.X = x, .Y = y}, sx, sy)
        Return New Point(CInt(sx), CInt(sy))
    End Function

    Private Shared Function drawn(ByVal map As AxMapObjects2.AxMap) As Bitmap
        Dim image As New Bitmap(map.Width, map.Height)
        map.DrawToBitmap(image, New Rectangle(0, 0, map.Width, map.Height))
        Return image
    End Function

    <Fact>
    Public Sub ALevelWithARasterLayerLoads()
        Using map = show()
            Dim tree = find(Of TreeView)(map, "TreeView1")
            ' The level node is keyed by its id and the layer node by the picture file name.
            Assert.True(tree.Nodes("100").Checked)
            Assert.Equal("Plan (R)", tree.Nodes("100").Nodes(picture).Text)
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            Assert.Equal(1, axmap.Layers.Count)
            ' The full extent is the picture's size in map units: 0 to 200 across and 0 to 100 up.
            Assert.Equal({0.0, 200.0, 0.0, 100.0}, {axmap.FullExtent.Left, axmap.FullExtent.Right, axmap.FullExtent.Bottom, axmap.FullExtent.Top})
            ' Label2 stays hidden while a level exists; it shows once the last level is removed.
            Assert.False(find(Of Label)(map, "Label2").Visible)
            Using image = drawn(axmap)
                Dim middle = screen(axmap, 100, 50)
                Assert.Equal(Color.FromArgb(0, 128, 0).ToArgb, image.GetPixel(middle.X, middle.Y).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ADeviceWithGeoCoordinatesGetsItsSymbolThere()
        Dim data As New cServerDataSet
        Dim camera = device(data.DEVICES, 5, 150, 25)
        Using map = show()
            ' The symbol's tag joins the level, the 1 from the first list and the device id,
            ' giving "dev 100 1 5".
            map.RefreshTrackingLayer(LEVEL, New List(Of Short) From {1S}, New List(Of cServerDataSet.DEVICESRow()) From {New cServerDataSet.DEVICESRow() {camera}})
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            Dim symbol = axmap.TrackingLayer.FindEvent("dev 100 1 5")
            Assert.Equal({150.0, 25.0}, {symbol.X, symbol.Y})
            ' The symbol is drawn in the device's colour (red) where the point lies on the picture.
            Dim at = screen(axmap, 150, 25)
            Using image = drawn(axmap)
                ' Counts strongly red pixels in the 17 by 17 square from -8 to +8 around the
                ' point. More than 5 are needed, so a stray pixel does not pass.
                Dim red = Enumerable.Range(-8, 17).SelectMany(Function(dx) Enumerable.Range(-8, 17).Select(Function(dy) image.GetPixel(at.X + dx, at.Y + dy))).Count(Function(c) c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80)
                Assert.True(red > 5, "red pixels at the device: " & red)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ARectangleSelectionReturnsTheTagsOfTheDevicesInIt()
        Dim data As New cServerDataSet
        Dim inside = device(data.DEVICES, 5, 150, 25)
        Dim outside = device(data.DEVICES, 6, 40, 80)
        Using map = show()
            map.RefreshTrackingLayer(LEVEL, New List(Of Short) From {1S}, New List(Of cServerDataSet.DEVICESRow()) From {New cServerDataSet.DEVICESRow() {inside, outside}})
            Dim selected As List(Of String) = Nothing
            AddHandler map.EventsSelected, Sub(events) selected = events
            ' With this tool checked, a drag selects the devices inside a rectangle.
            find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_2").Checked = True
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            ' The drag spans map x 120 to 180 and y 10 to 40, so (150, 25) is inside and (40, 80)
            ' is outside.
            Input.Drag(axmap, screen(axmap, 120, 40), screen(axmap, 180, 10))
            Assert.Equal({"dev 100 1 5"}, selected)
        End Using
    End Sub

    <Fact>
    Public Sub AnAlarmMarkerAgesAndExpires()
        Using map = show()
            ' Times of 1 minute each: an alarm is dropped 3 minutes after it came.
            map.AddEvent(LEVEL, 60, 60, 7, Date.UtcNow.Ticks)
            map.AddEvent(LEVEL, 90, 60, 8, Date.UtcNow.AddMinutes(-3).AddMilliseconds(300).Ticks)
            map.RefreshTrackingLayer(LEVEL, New List(Of Short), New List(Of cServerDataSet.DEVICESRow()))
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            ' With three one-minute stages, the new event shows symbol 0. Event 8, at 2 min 59.7
            ' s, is in the third stage and shows symbol 2.
            Assert.Equal(0, axmap.TrackingLayer.FindEvent("evn 7").SymbolIndex)
            Assert.Equal(2, axmap.TrackingLayer.FindEvent("evn 8").SymbolIndex)
            ' Sleeping 400 ms pushes event 8 past the 300 ms it had left, while event 7 is still
            ' under a second old.
            Threading.Thread.Sleep(400)
            map.RefreshTrackingLayer(LEVEL, New List(Of Short), New List(Of cServerDataSet.DEVICESRow()))
            Assert.NotNull(axmap.TrackingLayer.FindEvent("evn 7"))
            Assert.Null(axmap.TrackingLayer.FindEvent("evn 8"))
        End Using
    End Sub

    Private Shared Iterator Function descendants(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In descendants(child)
                Yield grandchild
            Next
        Next
    End Function

    ' Answers the dialogs of adding or removing a level as they come up: the message box with
    ' result, the new level's name and place, then the picture in the file dialog.
    Private Shared Function answer(ByVal map As fMap, ByVal result As MsgBoxResult, Optional ByVal name As String = "", Optional ByVal file As String = "", Optional ByVal before As Boolean = False) As Timer
        ' The form's file dialog is private, so it is reached by reflection to steer it from the
        ' timer.
        Dim dialog = DirectCast(GetType(fMap).GetProperty("OpenFileDialog1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(map), FileDialog)
        ' Mono's dialog opens on ~/Desktop and refuses any file while that folder is missing.
        If file <> "" Then dialog.InitialDirectory = IO.Path.GetDirectoryName(file)
        ' A Windows Forms timer ticks on the UI thread inside a modal dialog's message loop, so it
        ' can answer dialogs that the click is blocked on.
        Dim timer As New Timer With {.Interval = 50}
        Dim shown As Integer
        AddHandler timer.Tick,
            Sub()
                ' Each tick answers at most one dialog and returns, so the message box, the level
                ' dialog and the file dialog are answered in the order they appear.
                For Each form As Form In Application.OpenForms
                    If TypeOf form Is ats.fMsg Then
                        ' The button whose Tag equals the wanted MsgBoxResult is clicked.
                        descendants(form).OfType(Of Button)().First(Function(b) Equals(b.Tag, result)).PerformClick()
                        Return
                    ElseIf TypeOf form Is fNewLevel Then
                        find(Of TextBox)(form, "TextBox1").Text = name
                        find(Of CheckBox)(form, "CheckBox1").Checked = before
                        find(Of telmevia.sButton)(form, "SButton1").PerformClick()
                        Return
                    End If
                Next
                Dim fields = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                Dim dialogform = DirectCast(GetType(FileDialog).GetField("form", fields).GetValue(dialog), Form)
                ' Until the file dialog is up there is nothing to answer, and the tick simply
                ' waits.
                If dialogform Is Nothing OrElse Not dialogform.Visible Then Return
                ' Mono's dialog deadlocks when closed while it still makes the folder's thumbnails.
                shown += 1
                ' Ten ticks of 50 ms give the dialog about half a second before it is closed.
                If shown < 10 Then Return
                DirectCast(GetType(FileDialog).GetField("fileNameComboBox", fields).GetValue(dialog), ComboBox).Text = file
                DirectCast(GetType(FileDialog).GetField("openSaveButton", fields).GetValue(dialog), Button).PerformClick()
                ' Stopping after the file is chosen keeps later ticks from acting on dialogs of
                ' the next step.
                timer.Stop()
            End Sub
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub AddingABackgroundLevelAddsALevelRowAndCopiesThePicture()
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "cellar" & Guid.NewGuid.ToString("N"))).FullName
        Dim source = IO.Path.Combine(folder, "cellar.jpg")
        Using cellar As New Bitmap(50, 40)
            cellar.Save(source, ImageFormat.Jpeg)
        End Using
        Try
            ' Both the form and the timer are disposed when the block ends.
            Using map = show(), timer = answer(map, MsgBoxResult.Ok, "Cellar", source)
                Dim changed As Integer
                AddHandler map.MapLevelChanged, Sub(id) changed = id
                ' The click returns only after the dialogs it opened are answered, so the database
                ' can be checked right away.
                Input.Click(find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_20"))
                ' Next to the checked level 100, after it.
                Assert.Equal(101, changed)
                Dim level = db.RunResult("SELECT usertext, visible FROM MAPLEVELS WHERE id=101")
                Assert.True(level.Read)
                Assert.Equal({"Cellar", "1"}, {level.Item(0), level.Item(1)})
                Dim layer = db.RunResult("SELECT type, name FROM MAPLAYERS WHERE levelid=101")
                Assert.True(layer.Read)
                Assert.Equal("RASTER", layer.Item(0))
                Assert.StartsWith("background_", layer.Item(1))
                ' The picture is copied into the map folder under a new name, byte for byte.
                Assert.Equal(IO.File.ReadAllBytes(source), IO.File.ReadAllBytes(ats.mappath & layer.Item(1)))
                Assert.True(find(Of TreeView)(map, "TreeView1").Nodes("101").Checked)
            End Using
            ' Before the checked Cellar (101), whose neighbour below is 100: the new level takes
            ' 101 and the Cellar moves up to 102.
            Using map = show(), timer = answer(map, MsgBoxResult.Ok, "Attic", source, True)
                Input.Click(find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_20"))
                Dim levels = db.RunResult("SELECT id, usertext FROM MAPLEVELS ORDER BY id")
                Dim names As New List(Of String)
                While levels.Read
                    names.Add(levels.Item(0) & " " & levels.Item(1))
                End While
                Assert.Equal({"100 Ground floor", "101 Attic", "102 Cellar"}, names)
                ' The pictures of both added levels.
                Dim layers = db.RunResult("SELECT name FROM MAPLAYERS WHERE levelid IN (101,102)")
                Dim pictures As Integer
                While layers.Read
                    IO.File.Delete(ats.mappath & layers.Item(0))
                    pictures += 1
                End While
                Assert.Equal(2, pictures)
            End Using
        Finally
            ' The source folder is removed recursively even when an assertion fails.
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub RemovingALevelDeletesItsRowsAndItsPicture()
        Using map = show(), timer = answer(map, MsgBoxResult.Yes)
            ' The Yes answer confirms removing the checked level 100, the only one.
            Input.Click(find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_21"))
            Assert.False(db.RunResult("SELECT id FROM MAPLEVELS").Read)
            Assert.False(db.RunResult("SELECT levelid FROM MAPLAYERS").Read)
            Assert.False(IO.File.Exists(ats.mappath & picture))
            ' The tree and the tables are empty, and the picture file is gone.
            Assert.Equal(0, find(Of TreeView)(map, "TreeView1").Nodes.Count)
            Assert.True(find(Of Label)(map, "Label2").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AValuesLayerDrawsEachListedValueInItsColourAndAMissingLayerIsLeftOut()
        Dim rooms = "rooms" & Guid.NewGuid.ToString("N")
        ' The .geo text gives the type, the tab-separated field names, then each feature's name
        ' and kind followed by its corners. Hall covers x 0 to 100 and Office covers 100 to 200.
        IO.File.WriteAllText(ats.mappath & rooms & ".geo", String.Join(vbLf, "type polygon", "fields name" & vbTab & "kind",
            "feature Hall" & vbTab & "A", "0 0", "100 0", "100 100", "0 100",
            "feature Office" & vbTab & "B", "100 0", "200 0", "200 100", "100 100"))
        ' On top of the picture (a lower layer id), grey by default, kind B in yellow.
        db.RunOnce("INSERT INTO MAPLAYERS VALUES(100, 0, 'VECTOR', '" & rooms & "', 12632256, 0, 0, 0, 'empty', 0, 0, 'VALUES', 'kind', 'Rooms', 1, 0, 0)")
        ' A render value for layer 0 gives features of kind B their own colour.
        db.RunOnce("INSERT INTO MAPRENDERVALUES VALUES(100, 0, 1, 'B', 65535, 0, 0)")
        ' This layer points at a file that does not exist, so it must be left out of the tree.
        db.RunOnce("INSERT INTO MAPLAYERS VALUES(100, 2, 'VECTOR', 'nowhere', 0, 0, 0, 0, 'empty', 0, 0, 'DEFAULT', 'empty', 'Gone', 1, 0, 0)")
        Try
            Using map = show()
                Dim level = find(Of TreeView)(map, "TreeView1").Nodes("100")
                ' Sorting descending makes the check independent of node order: "Rooms (V)" comes
                ' before "Plan (R)".
                Assert.Equal({"Rooms (V)", "Plan (R)"}, level.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).OrderByDescending(Function(t) t))
                Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
                Using image = drawn(axmap)
                    Dim hall = screen(axmap, 50, 50), office = screen(axmap, 150, 50)
                    ' Hall is kind A, which has no render value, so it gets the layer's default
                    ' grey; Office gets the colour for B.
                    Assert.Equal(Color.FromArgb(192, 192, 192).ToArgb, image.GetPixel(hall.X, hall.Y).ToArgb)
                    Assert.Equal(Color.Yellow.ToArgb, image.GetPixel(office.X, office.Y).ToArgb)
                End Using
            End Using
        Finally
            ' The .geo file is removed even when an assertion fails.
            IO.File.Delete(ats.mappath & rooms & ".geo")
        End Try
    End Sub

    <Fact>
    Public Sub OneWheelNotchOutAndOneInGiveTheSameView()
        Const WM_MOUSEWHEEL As Integer = &H20A
        Using map = show()
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            Dim width = axmap.Extent.Width
            ' The high word of wParam holds the wheel delta, -120 for one notch back. lParam packs
            ' the point (50, 50) as 50 << 16 Or 50.
            Win.Send(axmap.Handle, WM_MOUSEWHEEL, New IntPtr(-120 << 16), New IntPtr(50 << 16 Or 50))
            ' One notch out widens the extent by 1.25, so a width of 200 becomes 250 (compared to
            ' 6 decimals).
            Assert.Equal(width * 1.25, axmap.Extent.Width, 6)
            Win.Send(axmap.Handle, WM_MOUSEWHEEL, New IntPtr(120 << 16), New IntPtr(50 << 16 Or 50))
            ' One notch in divides by 1.25, so 250 returns to 200. Multiplying by 0.75 would give
            ' 187.5 and fail.
            Assert.Equal(width, axmap.Extent.Width, 6)
        End Using
    End Sub

    <Fact>
    Public Sub RestingTheMouseOnADeviceShowsItsNameAndItsPreview()
        Const WM_MOUSEMOVE As Integer = &H200
        ' Id 1 matches the 1S in the list passed to RefreshTrackingLayer. The shared slot is
        ' cleared in the Finally block.
        Dim server As New ats.cServer With {.id = 1}
        Dim camera = device(server.serverdataset.DEVICES, 5, 150, 25)
        camera.name = "Gate"
        ats.servers(0) = server
        Try
            Using map = show()
                map.RefreshTrackingLayer(LEVEL, New List(Of Short) From {1S}, New List(Of cServerDataSet.DEVICESRow()) From {New cServerDataSet.DEVICESRow() {camera}})
                ' With this button checked, resting the pointer on a device shows its tooltip.
                find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton2").Checked = True
                Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
                Dim at = screen(axmap, 150, 25)
                Win.Send(axmap.Handle, WM_MOUSEMOVE, IntPtr.Zero, New IntPtr(at.Y << 16 Or at.X))
                Dim tip = find(Of Label)(map, "tooltiplabel")
                Dim until = Date.UtcNow.AddSeconds(3)
                ' The tooltip appears after the move has been handled, so messages are pumped for
                ' up to 3 seconds while waiting for it.
                Do While Not tip.Visible AndAlso Date.UtcNow < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(10)
                Loop
                Assert.True(tip.Visible)
                ' The tooltip text is the device id, a dash, and the name.
                Assert.Equal("5 - Gate", tip.Text)
                ' The first of the floating viewers opens beside the device.
                Dim preview = find(Of atscontrols2.ucLiveViewer2)(map, "UcLiveViewer21")
                Assert.True(preview.Visible)
                ' The preview is placed 10 pixels right and 10 pixels down from the pointer.
                Assert.Equal(New Point(at.X + 10, at.Y + 10), preview.Location)
            End Using
        Finally
            ats.servers(0) = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub PlacingADeviceReportsTheLevelAndThePointClicked()
        Const WM_LBUTTONDOWN As Integer = &H201
        Const WM_LBUTTONUP As Integer = &H202
        Using map = show()
            Dim placed As Double() = Nothing
            AddHandler map.SymbolLocated, Sub(levelid, x, y) placed = {levelid, x, y}
            ' The place tool is enabled first, and is then selected by checking its button.
            map.EnableFunction(10, True)
            Dim place = find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_10")
            place.Checked = True
            Dim axmap = find(Of AxMapObjects2.AxMap)(map, "AxMap1")
            Dim at = screen(axmap, 40, 70)
            ' wParam 1 marks the left button held during the press.
            Win.Send(axmap.Handle, WM_LBUTTONDOWN, New IntPtr(1), New IntPtr(at.Y << 16 Or at.X))
            Win.Send(axmap.Handle, WM_LBUTTONUP, IntPtr.Zero, New IntPtr(at.Y << 16 Or at.X))
            Assert.Equal(100.0, placed(0))
            ' Zero decimal places allows for the rounding of map units to whole pixels done in
            ' screen.
            Assert.Equal(40.0, placed(1), 0)
            Assert.Equal(70.0, placed(2), 0)
            ' Placing is one-shot: the move tool is back and the button is off.
            Assert.True(find(Of atscontrols2.ucPanelButton)(map, "UcPanelButton1_0").Checked)
            Assert.False(place.Enabled)
        End Using
    End Sub

End Class
