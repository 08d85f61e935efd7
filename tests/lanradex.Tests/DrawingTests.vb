Imports lanradex
Imports Xunit

''' <summary>The controls that no form uses yet: disks, charts, the grid and the drawing helpers.</summary>
Public Class DrawingTests

    ''' <summary>
    ''' Shot renders the control off screen at its own size so tests can read pixel colours from it.
    ''' The caller disposes the bitmap.
    ''' </summary>
    Private Shared Function Shot(ByVal c As Control) As Bitmap
        Dim picture As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(picture, New Rectangle(Point.Empty, c.Size))
        Return picture
    End Function

    <Fact>
    Public Sub DiskExplorerShowsTheDrivesThatHaveASize()
        Using explorer As New ucDiskExplorer, f = Shown(explorer)
            ' The three drives are C with 500 total and 125 free, D with size zero, and E with 2
            ' total and 2 free, each size a multiple of 1024^3.
            explorer.ShowDisks(New List(Of cDrive) From {
                New cDrive With {.letter = "C", .total = 500L * 1024 ^ 3, .free = 125L * 1024 ^ 3},
                New cDrive With {.letter = "D", .total = 0, .free = 0},
                New cDrive With {.letter = "E", .total = 2L * 1024 ^ 3, .free = 2L * 1024 ^ 3}})
            ' The label shows total, free and the free share: 125 / 500 = 25.00, with each figure
            ' given two decimals.
            Assert.Equal("500.00" & vbCrLf & "125.00" & vbCrLf & "25.00", Find(explorer, "Label2_0").Text)
            ' D, with a total of zero, gets no visible chart in its slot 1.
            Assert.False(Find(explorer, "ucPieChart1_1").Visible)
            ' E takes the second column, beside C.
            Assert.True(Find(explorer, "ucPieChart1_2").Visible)
            ' Charts sit with a 4-pixel gap between them. E, in slot 2, is placed right after C,
            ' so D leaves no hole.
            Assert.Equal(Find(explorer, "ucPieChart1_0").Right + 4, Find(explorer, "ucPieChart1_2").Left)
        End Using
    End Sub

    <Fact>
    Public Sub PieChartDrawsItsTwoShares()
        Using chart As New ucPieChart, f = Shown(chart)
            ' The values 1 and 3 split the pie into a quarter and three quarters.
            chart.ShowChart({1L, 3L}, {Color.Red, Color.Blue}, 0, "C")
            Using picture = Shot(chart)
                ' The first quarter runs clockwise from 3 o'clock, the rest is blue.
                Dim center As New Point(chart.Width \ 2, 18 + 54)
                ' With y growing downward, the point 30 pixels right of and below the centre lies
                ' between 3 and 6 o'clock, inside the red quarter. The point up and to the left
                ' lies in the blue part.
                Assert.Equal(Color.Red.ToArgb(), picture.GetPixel(center.X + 30, center.Y + 30).ToArgb())
                Assert.Equal(Color.Blue.ToArgb(), picture.GetPixel(center.X - 30, center.Y - 30).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LineChartDrawsItsValuesAtTheirHeight()
        Using chart As New ucDynamicLineChart With {.MinValue = 0, .MaxValue = 100}, f = Shown(chart)
            chart.Run(10)
            chart.ChangeValue(50)
            Dim watch = Stopwatch.StartNew()
            ' The wait pumps messages for 300 ms so the chart can take the value and repaint on
            ' this thread. Sleeping here would process nothing.
            Do While watch.ElapsedMilliseconds < 300
                Application.DoEvents()
            Loop
            Using picture = Shot(chart)
                ' 50 of 0..100 lies in the middle of the 96 drawable rows: y = 2 + 48.
                Dim green = Color.FromArgb(0, 255, 0).ToArgb()
                ' The check is made on the column 3 pixels inside the right edge. It must be green
                ' at row 50, where the value lies, and not green at row 20.
                Assert.Equal(green, picture.GetPixel(chart.Width - 3, 50).ToArgb())
                Assert.NotEqual(green, picture.GetPixel(chart.Width - 3, 20).ToArgb())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DrawTextDrawsItsTextAndFitsItsWidth()
        Using label As New icDrawText With {.Size = New Size(200, 20), .BackColor = Color.Black, .ForeColor = Color.White, .Text = "Camera"}, f = Shown(label)
            ' ConformWidth is turned on after construction, and Text is set again so the width is
            ' recomputed for "Camera". The width must shrink from 200 into the range 40 to 120.
            label.ConformWidth = True
            label.Text = "Camera"
            Assert.InRange(label.Width, 40, 120)
            Using picture = Shot(label)
                ' This counts the pixels brighter than 0.5 along the middle row, y 10 of 20. White
                ' text on black lights at least 5 of them but leaves more than 10 pixels of the
                ' width unlit.
                Dim lit = Enumerable.Range(0, picture.Width).Count(Function(x) picture.GetPixel(x, 10).GetBrightness() > 0.5)
                Assert.InRange(lit, 5, label.Width - 10)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DrawRectangleIsDraggedAndFollowsItsContainer()
        Using panel As New Panel With {.Size = New Size(200, 200)}, f = Shown(panel)
            ' The Tag value 3 is what the Resize event hands back.
            Dim rectangle As New cDrawRectangle(Color.Red) With {.Tag = 3, .Visible = True, .Enabled = True}
            Dim resized As New List(Of Integer)
            AddHandler rectangle.Resize, Sub(tag) resized.Add(tag)
            rectangle.AddToControl(panel)
            rectangle.SetClippingRectangle(New Rectangle(0, 0, 200, 200))
            ' A range of 1000 mapped onto the 200-pixel clip gives 5 units per pixel. The
            ' rectangle at 100,100 sized 500 therefore lands at pixel 20 with a height of 100. Its
            ' bottom edge is at 120, and the line is drawn 2 pixels above, at 118.
            rectangle.SetAbsoluteRange(1000, 1000, False)
            rectangle.SetRectangle(New Rectangle(100, 100, 500, 500))
            Dim bottom = Find(panel, "line1")
            Assert.Equal(118, bottom.Top)
            ' The bottom edge dragged 30 pixels down.
            Press(bottom, 5, 1)
            ' The press at y 1 and the drag to y 31 move the edge 30 pixels. At 5 units per pixel
            ' that adds 150 units, so the height grows from 500 to 650.
            Drag(bottom, 5, 31)
            Release(bottom, 5, 31)
            Assert.Equal({3}, resized)
            Assert.Equal(New Rectangle(100, 100, 500, 650), rectangle.GetRectangle())
            panel.Size = New Size(400, 400)
            ' At 400 pixels the scale is 0.4 per unit: top 100 * 0.4 = 40, height 650 * 0.4 = 260,
            ' and the line sits 2 pixels above the bottom.
            Assert.Equal(40 + 260 - 2, Find(panel, "line1").Top)
            ' Resizing the container only rescales the pixels. The rectangle in range units stays
            ' the same.
            Assert.Equal(New Rectangle(100, 100, 500, 650), rectangle.GetRectangle())
        End Using
    End Sub

    <Fact>
    Public Sub DrawRectangleEdgeFollowsThePointerUntilReleased()
        Using panel As New Panel With {.Size = New Size(200, 200)}, f = Shown(panel)
            Dim rectangle As New cDrawRectangle(Color.Red) With {.Visible = True, .Enabled = True}
            rectangle.AddToControl(panel)
            rectangle.SetClippingRectangle(New Rectangle(0, 0, 200, 200))
            rectangle.SetAbsoluteRange(1000, 1000, False)
            rectangle.SetRectangle(New Rectangle(100, 100, 500, 500))
            Dim bottom = Find(panel, "line1")
            Dim start = bottom.PointToScreen(New Point(5, 1))
            ' The real pointer is placed on the press point first, so the later moves are measured
            ' from where the edge was grabbed.
            Cursor.Position = start
            Application.DoEvents()
            ' The press captures the pointer; the moves come from the display, to the window that holds it.
            Press(bottom, 5, 1)
            ' Four steps of 10 pixels move the pointer 40 pixels in all. Each step pumps messages
            ' for 200 ms so the mouse moves reach the line that holds the capture.
            For steps = 1 To 4
                Cursor.Position = New Point(start.X, start.Y + steps * 10)
                Dim watch = Stopwatch.StartNew()
                Do While watch.ElapsedMilliseconds < 200
                    Application.DoEvents()
                Loop
            Next
            ' The release is sent at the press coordinates, yet the edge keeps the 40 pixels
            ' gained from the moves: 118 + 40.
            Release(bottom, 5, 1)
            Assert.Equal(118 + 40, bottom.Top)
        End Using
    End Sub

    ''' <summary>
    ''' Filled makes a 14×14 image in one colour, so any single pixel of a drawn icon shows which
    ''' image was used.
    ''' </summary>
    Private Shared Function Filled(ByVal color As Color) As Bitmap
        Dim picture As New Bitmap(14, 14)
        Using g = Graphics.FromImage(picture)
            g.Clear(color)
        End Using
        Return picture
    End Function

    <Fact>
    Public Sub DataGridSelectsRowsSortsByItsHeaderAndDrawsItsColumns()
        ' The table is named DEVICES because the DataGridTableStyle is matched to the data by that
        ' MappingName.
        Dim table As New DataTable("DEVICES")
        table.Columns.Add("name", GetType(String))
        table.Columns.Add("state", GetType(Integer))
        table.Columns.Add("flags", GetType(String))
        table.Rows.Add("Gate", 1, "x")
        table.Rows.Add("Atrium", 0, "xx")
        table.Rows.Add("Yard", 2, "")
        ' A null flags value draws no icon, like an empty one.
        table.Rows.Add("Zone", 0, DBNull.Value)
        Dim view As New DataView(table)
        Using grid As New icDataGrid With {.Size = New Size(300, 150), .AllowCustomSorting = True, .MultiSelect = True}, f = Shown(grid)
            Dim namecolumn As New icDataGridStatusTextBoxColumn With {.MappingName = "name", .HeaderText = "Name", .Width = 100, .StatusColumn = 2}
            namecolumn.SetColors(Brushes.Red, Brushes.Lime)
            Dim flagcolumn As New icDataGridImageColumn With {.MappingName = "flags", .HeaderText = "Flags", .Width = 40}
            flagcolumn.SetImages({Filled(Color.Red), Filled(Color.Blue)})
            Dim style As New DataGridTableStyle With {.MappingName = "DEVICES"}
            style.GridColumnStyles.AddRange({namecolumn, flagcolumn, New DataGridTextBoxColumn With {.MappingName = "state", .HeaderText = "State", .Width = 40}})
            grid.TableStyles.Add(style)
            grid.SetDataBinding(view, "")
            Dim selected As New List(Of Integer)
            AddHandler grid.RowSelected, Sub(row, reason) selected.Add(row)

            Dim gate = grid.GetCellBounds(0, 0)
            ' A press and release inside cell (0,0) selects row 0 and raises RowSelected once.
            Press(grid, gate.X + 5, gate.Y + 5)
            Release(grid, gate.X + 5, gate.Y + 5)
            Assert.Equal({0}, selected)
            ' Sorting by name moves Gate to the second row, and the selection follows it.
            Press(grid, gate.X + 5, gate.Y - 4)
            Release(grid, gate.X + 5, gate.Y - 4)
            Assert.Equal("name ASC", view.Sort)
            ' Sorted by name the rows run Atrium, Gate, Yard, Zone, so the selected Gate row now
            ' has index 1.
            Assert.Equal({1}, grid.SelectedRows)
            Assert.Equal(1, grid.SelectedRow)

            Using picture = Shot(grid)
                Dim name = grid.GetCellBounds(1, 0)
                ' Gate's name cell, now in row 1, has a pixel 4 inside its right edge in red, the
                ' first of the two brushes set.
                Assert.Equal(Color.Red.ToArgb(), picture.GetPixel(name.Right - 4, name.Top + 3).ToArgb())
                Dim flags = grid.GetCellBounds(0, 1)
                ' Atrium, with flags "xx", is now row 0, and the centre of its flags cell is blue,
                ' from the second image.
                Assert.Equal(Color.Blue.ToArgb(), picture.GetPixel(flags.X + flags.Width \ 2, flags.Y + flags.Height \ 2).ToArgb())
            End Using
        End Using
    End Sub

End Class
