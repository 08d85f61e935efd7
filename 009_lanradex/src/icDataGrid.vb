Option Strict On
Option Explicit On 
Option Infer Off


''' <summary>
''' DataGrid that keeps its own list of selected view row indexes and re-marks those rows after
''' actions that disturb them. It also draws its own column headers and sort arrows.
''' </summary>
Public Class icDataGrid

	''' <summary>
	''' Reason is 0 for a row picked by a click, and 1 for a row added by dragging or by select-all.
	''' With select-all, row 0 gets 0 when nothing was selected before.
	''' </summary>
	Public Event RowSelected(ByVal row As Integer, ByVal reason As Integer)
	Public Event ColumnHeaderClicked(ByVal column As Integer)

	Private Const TEXTSPACER As Integer = 2	'the margin in pixels from the edge of cell and the text of the cell
	''' <summary>
	''' -1 means no row is selected.
	''' </summary>
	Private selectedrowproperty As Integer = -1	'row that is selected (or last so far on multi select grid)
	''' <summary>
	''' Indexes refer to the DataView in its current order, so a sort has to remap them, as
	''' OnMouseDown does.
	''' </summary>
	Private selectedrowsproperty As New List(Of Integer)	'rows that is selected (for multi select grid)
	Private allowcustomsortingproperty As Boolean	'allows custom sorting (different asc/desc arrow design to indicate sorting order as datagrid asc/desc sorting indication cannot be modified)
	Private multiselectproperty As Boolean	'multi select grid
	''' <summary>
	''' One-based column number; 0 turns the fitting off.
	''' </summary>
	Private adaptcolumnproperty As Integer	'number of the comumn to adapt in size so all is visible in its width
	Private activesortcolumn As Integer = -1	'current sort column of the grid
	Private activesortcolumnname As String	'current sort column of the grid as a string name of the column
	Private activesortmode As String	'current sort mode (asc/desc)
	Private view As DataView	'Current data view of this grid, stored here to make the custom sort faster
	Private mousemoveselectionflag As Boolean	'flag that the mouse is pressed on a cell and moving up/down so do support multiselection by dragging
	Private mousemovestartrow As Integer	'first row selected in a mouse down - mouse move - mouse up - operation
	''' <summary>
	''' Stays 0 until a paint manages to measure the header height.
	''' </summary>
	Private columnheaderheight As Integer	'height of each column header

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		'to disable flickering due to datagrid making its own drawing stuff. 
		DoubleBuffered = True
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: selectedRow
	'Desc: Getting returns which row is selected or 'last' selected (in a multi select grid)
	'-------------------------------------------------------------------------------------------------------------
	Public ReadOnly Property SelectedRow() As Integer
		Get
			Return selectedrowproperty
		End Get
	End Property
	'-------------------------------------------------------------------------------------------------------------
	'Name: selectedRows
	'Desc: Returns all selected rows
	'-------------------------------------------------------------------------------------------------------------
	Public ReadOnly Property SelectedRows() As List(Of Integer)
		Get
			' Returns the live list, so a caller changing it changes this grid's selection without
			' a redraw.
			Return selectedrowsproperty
		End Get
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: AllowCustomSorting
	'Desc: Getting returns wether custom sorting by clicking a column header is enabled or not
	'-------------------------------------------------------------------------------------------------------------
	Public Property AllowCustomSorting() As Boolean
		Get
			Return allowcustomsortingproperty
		End Get
		Set(ByVal value As Boolean)
			allowcustomsortingproperty = value
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: MultiSelect
	'Desc: Getting returns wether multi select support is there or not
	'-------------------------------------------------------------------------------------------------------------
	Public Property MultiSelect() As Boolean
		Get
			Return multiselectproperty
		End Get
		Set(ByVal value As Boolean)
			multiselectproperty = value
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: AdaptColumn
	'Desc: Getting returns the currently set adapt column number
	'-------------------------------------------------------------------------------------------------------------
	Public Property AdaptColumn() As Integer
		Get
			Return adaptcolumnproperty
		End Get
		Set(ByVal value As Integer)
			adaptcolumnproperty = value
			' Calling OnSizeChanged refits the column at once and also raises SizeChanged to
			' subscribers.
			OnSizeChanged(New EventArgs)	'to trigger new resize action and adapt the column width to the new situation
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: SetDataBindning
	'Desc: We replace the set databinding code of the base class to take over the sort column and sort mode
	'      of the data view and to keep the selection drawn.
	'-------------------------------------------------------------------------------------------------------------
	Public Overloads Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
		Dim wasdisabled As Boolean = False, sortedcolumn As String
		Dim lastsortposition As Integer
		Dim gridcolumnstyle As DataGridColumnStyle

		'set the scrollbar to the first item
		If MyBase.CurrentRowIndex > -1 Then
			' Rebinding starts at the top row.
			MyBase.CurrentRowIndex = 0
		End If
		If Not Me.Enabled Then
			' The grid is enabled for the binding call and disabled again afterwards, so a
			' disabled grid stays disabled.
			Me.Enabled = True
			wasdisabled = True
		End If

		'date view provides the sorting
		If Not dataSource Is Nothing Then
			' The data source must be a DataView; any other type makes this CType throw
			' InvalidCastException.
			sortedcolumn = CType(dataSource, DataView).Sort
			If sortedcolumn <> "" Then
				' The text after the last space is the mode. "Name DESC" gives column Name with
				' DESC, and "Name" alone gives ASC.
				lastsortposition = sortedcolumn.LastIndexOf(" "c)
				If lastsortposition = -1 Then
					activesortcolumnname = sortedcolumn
					activesortmode = "ASC"
				Else
					activesortcolumnname = sortedcolumn.Substring(0, lastsortposition)
					activesortmode = sortedcolumn.Substring(lastsortposition + 1)
				End If
				' The sort column number resolves only when table styles exist; otherwise the
				' previous value stays.
				If (Not MyBase.TableStyles Is Nothing) AndAlso MyBase.TableStyles.Count > 0 Then
					gridcolumnstyle = MyBase.TableStyles(0).GridColumnStyles(activesortcolumnname)
					activesortcolumn = MyBase.TableStyles(0).GridColumnStyles.IndexOf(gridcolumnstyle)
				End If
			End If
		End If
		MyBase.SetDataBinding(dataSource, dataMember)

		If wasdisabled Then Me.Enabled = False

		' Indexes past the end of the new binding are dropped; the rest stay selected.
		Dim rowcount As Integer = 0
		If Not dataSource Is Nothing Then rowcount = CType(dataSource, DataView).Count
		selectedrowsproperty.RemoveAll(Function(row As Integer) row >= rowcount)
		If selectedrowproperty >= rowcount Then selectedrowproperty = -1
		refreshselection()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: SelectRow
	'Desc: We select a row, if needed unselected others
	'-------------------------------------------------------------------------------------------------------------
	Public Sub SelectRow(ByVal row As Integer, ByVal refresh As Boolean)
		' In single-select mode the previous row is cleared first.
		If Not multiselectproperty Then UnselectRows()
		selectedrowproperty = row
		selectedrowsproperty.Add(row)
		MyBase.CurrentRowIndex = row
		' Passing False lets callers add many rows and redraw once, as select-all and dragging do.
		If refresh Then refreshselection()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: UnselectRow
	'Desc: We unselect a row, if needed other rows will stay selected
	'-------------------------------------------------------------------------------------------------------------
	Public Sub UnselectRow(ByVal row As Integer)
		Dim loopindex As Integer

		If Not IsSelected(row) Then Exit Sub
		UnSelect(row)
		selectedrowproperty = -1
		selectedrowsproperty.Remove(row)
		' After removal, SelectedRow falls back to the oldest remaining entry, not to a
		' neighbouring row.
		If selectedrowsproperty.Count > 0 Then selectedrowproperty = selectedrowsproperty(0)

		'due to the bug that an unselected remaining row will have fixed the back color after the row got unselected
		'we refresh all rows left to correct the bugged look (sometimes)
		For loopindex = 0 To selectedrowsproperty.Count - 1
			[Select](selectedrowsproperty(loopindex))
		Next loopindex
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: UnselectRows
	'Desc: We unselect all rows, True if some rows were selected
	'-------------------------------------------------------------------------------------------------------------
	Public Function UnselectRows() As Boolean
		Dim cnt As Integer

		' False tells the caller that nothing was selected; select-all uses this for the event
		' reason.
		If selectedrowsproperty.Count = 0 Then Return False
		For cnt = 0 To selectedrowsproperty.Count - 1
			UnSelect(selectedrowsproperty(cnt))
		Next cnt
		selectedrowsproperty.Clear()
		selectedrowproperty = -1
		Return True
	End Function

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnMouseDown
	'Desc: We override this to do our own row selection (single and multi select) when a cell is clicked and
	'      the custom sorting when a column header is clicked.
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
		Dim hti As DataGrid.HitTestInfo
		Dim row As Integer
		Dim selectrow As DataRow, selectedbefore As List(Of DataRow)
		Dim loopindex As Integer, searchindex As Integer, searchindex2 As Integer

		hti = HitTest(e.X, e.Y)
		Select Case hti.Type
			' The base grid never sees these clicks, so it neither selects through the row header
			' nor starts a column or row resize.
			Case HitTestType.RowHeader, HitTestType.ColumnResize, HitTestType.RowResize
				'clicks on row headers and resize borders are not passed on
			Case Else
				MyBase.OnMouseDown(e)
				Select Case hti.Type
					Case HitTestType.Cell
						' Ctrl must be the only modifier, so Ctrl+Shift behaves like a plain
						' click.
						If multiselectproperty And Control.ModifierKeys = Keys.Control Then
							If IsSelected(hti.Row) Then
								' The last selected row is kept, so a Ctrl-click never empties the
								' selection.
								If selectedrowsproperty.Count > 1 Then
									UnselectRow(hti.Row)
								Else
									'the last selected row cannot be unselected
								End If
							Else
								Me.SelectRow(hti.Row, True)
								' A Ctrl-click on an unselected row also starts a drag selection
								' from that row, added to the existing selection.
								mousemoveselectionflag = True
								mousemovestartrow = hti.Row
								RaiseEvent RowSelected(hti.Row, 0)
							End If
						Else
							UnselectRows()
							Me.SelectRow(hti.Row, True)
							' Drag selection is armed only in multi-select mode.
							If multiselectproperty Then
								mousemoveselectionflag = True
								mousemovestartrow = hti.Row
							End If
							RaiseEvent RowSelected(hti.Row, 0)
						End If

						'checks if custom sorting is enabled, sorts the view and reselects the rows that were selected
					Case HitTestType.ColumnHeader
						If allowcustomsortingproperty Then
							selectedbefore = New List(Of DataRow)
							selectrow = Nothing
							' Exit Select leaves the whole header case, so ColumnHeaderClicked is
							' not raised when there is no data source or no table style.
							If DataSource Is Nothing Then Exit Select
							view = CType(DataSource, DataView)
							If TableStyles Is Nothing OrElse TableStyles.Count = 0 Then Exit Select
							activesortcolumnname = TableStyles(0).GridColumnStyles(hti.Column).MappingName
							' A second click on the same column toggles the direction; a new
							' column always starts ascending.
							If activesortcolumn = hti.Column Then
								If activesortmode = "ASC" Then
									activesortmode = "DESC"
								Else
									activesortmode = "ASC"
								End If
							Else
								activesortmode = "ASC"
								activesortcolumn = hti.Column
							End If

							'backup the current selection to reselect the rows that where
							'selected before
							For loopindex = 0 To selectedrowsproperty.Count - 1
								row = selectedrowsproperty(loopindex)
								selectedbefore.Add(view(row).Row)
							Next loopindex
							If selectedrowproperty > -1 Then
								selectrow = view(selectedrowproperty).Row
							End If
							UnselectRows()
							' This gives a sort string such as "Name DESC".
							view.Sort = activesortcolumnname & " " & activesortmode
							'reselect rows that where selected before
							For searchindex = 0 To view.Count - 1
								' Rows are compared by reference. When no row was current,
								' selectrow is Nothing and matches no row.
								If view(searchindex).Row Is selectrow Then
									selectedrowproperty = searchindex
									MyBase.CurrentRowIndex = searchindex
								End If
								For searchindex2 = 0 To selectedbefore.Count - 1
									If view(searchindex).Row Is selectedbefore(searchindex2) Then
										' Rows are added in new view order, so the list ends up
										' ascending by index.
										selectedrowsproperty.Add(searchindex)
										Exit For
									End If
								Next searchindex2
							Next searchindex
							refreshselection()
						End If
						RaiseEvent ColumnHeaderClicked(hti.Column)
				End Select
		End Select
		' Runs after every mouse down, header clicks included, to restore the selection colors of
		' the current row.
		canceleditstate()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnMouseUp
	'Desc: We receive mouse up when mouse is not down.
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
		' Any mouse up ends a drag selection.
		mousemoveselectionflag = False
		MyBase.OnMouseUp(e)
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnMouseMove
	'Desc: This code checks if the mouse movement should generate a multi select movement selection
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
		Dim hti As DataGrid.HitTestInfo
		Dim rowselect, endrowselect, drawdirection As Integer

		MyBase.OnMouseMove(e)
		If Not mousemoveselectionflag Then Exit Sub

		hti = HitTest(e.X, e.Y)
		If hti.Type <> HitTestType.Cell Then Exit Sub
		rowselect = mousemovestartrow
		endrowselect = hti.Row
		' Each move walks from the start row to the row under the pointer in either direction, and
		' only adds rows. Starting at 3 and moving to 7 selects 3 to 7; moving on to 1 adds 2 and
		' 1, and rows 4 to 7 stay selected.
		drawdirection = CInt(IIf(hti.Row >= mousemovestartrow, 1, -1))
		For rowselect = mousemovestartrow To endrowselect Step drawdirection
			If Not IsSelected(rowselect) Then
				SelectRow(rowselect, False)
				RaiseEvent RowSelected(rowselect, 1)
			End If
			refreshselection()
		Next
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: IsSelected
	'Desc: Check if a certain row is in the seleted rows list.
	'-------------------------------------------------------------------------------------------------------------
	Protected Function IsSelected(ByVal row As Integer) As Boolean
		Return selectedrowsproperty.Contains(row)
	End Function

	'-------------------------------------------------------------------------------------------------------------
	'Name: ProcessCmdKey
	'Desc: We open the keyboard for some special keys of the datagrid.
	'      - ctrl + A = select all
	'part of atsdatagrid
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
		Dim controlisdown As Boolean, view As DataView, reason As Integer, unselectresult As Boolean, selectloop As Integer

		'see if a control key is used
		controlisdown = (keyData And Keys.Control) = Keys.Control

		'check if ctrl + a is pressed (select all) and do it for a multi select grid if view is set
		If multiselectproperty And controlisdown And (keyData And Keys.KeyCode) = Keys.A Then
			If Not DataSource Is Nothing Then
				view = CType(DataSource, DataView)
				unselectresult = UnselectRows()
				For selectloop = 0 To view.Count - 1
					SelectRow(selectloop, False)
					reason = 1
					If selectloop = 0 AndAlso Not unselectresult Then reason = 0
					RaiseEvent RowSelected(selectloop, reason)
				Next
				refreshselection()
			End If
			Return True
		End If
		' Other command keys go on to the base ProcessCmdKey.
		Return MyBase.ProcessCmdKey(msg, keyData)
	End Function

	'-------------------------------------------------------------------------------------------------------------
	'Name: WndProc
	'Desc: We override wndproc to capture scroll and cancel edit state and keep our own selection
	'supported skin. When you scroll and an edit state is active on a row, the edit state color
	'is not processed anylonger (so the highest selection has to stay).
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub WndProc(ByRef m As Message)
		' The scroll is done by the base first; the current row is re-marked afterwards.
		MyBase.WndProc(m)
		Select Case m.Msg
			' These are the horizontal and vertical scroll messages.
			Case &H114, &H115
				canceleditstate()
		End Select
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnMouseWheel
	'Desc: Cancel the edit state
	'supported skin. When you scroll and an edit state is active on a row, the edit state color
	'is not processed anylonger (so the highest selection has to stay).
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
		MyBase.OnMouseWheel(e)
		canceleditstate()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnPaint
	'Desc: we paint our own sort arrows in the column headers
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
		Dim iterator As Integer, tempimage As Image, columnwidth As Integer = 0	'the column width as Integer
		Dim startposition As Integer	'starting x position of the next column header
		Dim columnrectangle As Rectangle	'rectangle on screen of the column
		Dim result As DataGrid.HitTestInfo
		Dim headertext As String	'header text of the column
		Dim iter As Integer	'iterator
		Dim stringformat As StringFormat	'text format of the column header text
		Dim attributes As Imaging.ImageAttributes	'image attribute to make resized images fit the border color
		Dim imagesize As Size	'size of the sort arrow

		MyBase.OnPaint(pe)

		'if no tablestyles are assigned to the grid, no paint needs to be done so exit
		If MyBase.TableStyles Is Nothing Then Exit Sub
		If Me.TableStyles.Count = 0 Then Exit Sub

		'calculate the colum header heigt the first time when paint is called
		If columnheaderheight = 0 Then
			' Probes just right of the row header from y 0 downward. With header pixels at y 0 to
			' 17, the probe at 18 fails, iterator is 19 and the height is 18. If y 0 is not a
			' header, the height stays 0 and is measured again on the next paint.
			iter = RowHeaderWidth + 1	'search in the middle of a header column
			iterator = 0
			Do
				result = HitTest(iter, iterator)
				iterator += 1
			Loop While result.Type = HitTestType.ColumnHeader
			columnheaderheight = iterator - 1

		End If

		'loop through all tablestyles to create all custom colors and widths
		startposition = RowHeaderWidth - HorizScrollBar.Value
		stringformat = New StringFormat
		stringformat.Alignment = StringAlignment.Near
		stringformat.LineAlignment = StringAlignment.Center
		attributes = New Imaging.ImageAttributes
		' Mirrored edge pixels keep the scaled arrow from blending with transparent pixels outside
		' the image.
		attributes.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)

		'handle higher quality bicubic interpolaton to keep the sort sign clear when zoong in and out
		pe.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

		If columnheaderheight > 0 Then
			pe.Graphics.SetClip(New Rectangle(RowHeaderWidth, 0, Width - RowHeaderWidth, columnheaderheight), Drawing2D.CombineMode.Intersect)
			For iterator = 0 To Me.TableStyles(0).GridColumnStyles.Count - 1

				'get the relevant information of each column
				columnwidth = Me.TableStyles(0).GridColumnStyles(iterator).Width
				columnrectangle = New Rectangle(startposition, 0, columnwidth, columnheaderheight)
				' The base header is painted over, so header text is drawn from HeaderText here.
				pe.Graphics.FillRectangle(Brushes.Gray, columnrectangle)
				headertext = Me.TableStyles(0).GridColumnStyles(iterator).HeaderText
				pe.Graphics.DrawString(headertext, Font, Brushes.WhiteSmoke, columnrectangle, stringformat)
				' The position moves to the right edge of this column before the arrow is placed,
				' so the arrow ends 3 pixels left of that edge.
				startposition += columnwidth
				If iterator = activesortcolumn Then
					If activesortmode = "ASC" Then
						tempimage = My.Resources.sortasc
					Else
						tempimage = My.Resources.sortdesc
					End If
					' The unscaled arrow is 7 by 7 pixels. With a factor of 1.5 it becomes
					' CInt(10.5), which is 10, because CInt rounds half to even.
					imagesize.Width = TEXTSPACER * 2 + 3	'width of arrow
					imagesize.Height = TEXTSPACER * 2 + 3	'height of arrow
					' Scaling applies only when the x factor is above 0, and then both factors are
					' used.
					If ixleza.ats.monitordpixfactor > 0 Then
						imagesize.Width = CInt(imagesize.Width * ixleza.ats.monitordpixfactor)
						imagesize.Height = CInt(imagesize.Height * ixleza.ats.monitordpiyfactor)
					End If

					' Centered vertically: an 18 pixel header and a 7 pixel arrow give CInt(5.5),
					' which is 6.
					pe.Graphics.DrawImage(tempimage, New Rectangle(startposition - imagesize.Width - 3, CInt((columnheaderheight - imagesize.Height) / 2), imagesize.Width, imagesize.Height), _
					 0, 0, tempimage.Width, tempimage.Height, GraphicsUnit.Pixel, attributes)
					tempimage.Dispose()
				End If
			Next iterator

		End If
		stringformat.Dispose()
		attributes.Dispose()

	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnSizeChanged
	'Desc: On a col resize, the columns mapped to the column style should be resized as required, so they occupy
	'      specified space.
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
		Dim totalwidth As Integer, column As Integer

		MyBase.OnSizeChanged(e)
		' Nothing is fitted until a table style exists, so AdaptColumn set earlier applies only on
		' a later size change.
		If Not MyBase.TableStyles Is Nothing Then
			If MyBase.TableStyles.Count = 0 Then Exit Sub
			' The column number must lie between 1 and the number of column styles.
			If adaptcolumnproperty > 0 And MyBase.TableStyles(0).GridColumnStyles.Count >= adaptcolumnproperty Then
				' With width 500, other columns 300, scrollbar 17 and row header 20, the fitted
				' column gets 500 - 300 - 17 - 20 - 3 = 160. The scrollbar width is subtracted
				' whether a scrollbar shows or not.
				For column = 0 To MyBase.TableStyles(0).GridColumnStyles.Count - 1
					If column <> adaptcolumnproperty - 1 Then totalwidth += MyBase.TableStyles(0).GridColumnStyles(column).Width
				Next

				'set the fluid column size
				MyBase.TableStyles(0).GridColumnStyles(adaptcolumnproperty - 1).Width = Me.Width - totalwidth - SystemInformation.VerticalScrollBarWidth - MyBase.RowHeaderWidth - 3
			End If
		End If

	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: refreshselection
	'Desc: We refresh all selected rows
	'-------------------------------------------------------------------------------------------------------------
	Private Sub refreshselection()
		'refresh all the selected rows to show the selection points
		For loopindex As Integer = 0 To selectedrowsproperty.Count - 1
			' Select marks the row in the base grid, which the base loses on rebinding, sorting
			' and edit-state changes.
			[Select](selectedrowsproperty(loopindex))
		Next
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: canceleditstate
	'Desc: If the current row is in an edit state, the custom drawn selection colors are overwritten by it.
	'      We undo that by unselecting and selecting the current row again (or the other way around when
	'      the row is not selected).
	'-------------------------------------------------------------------------------------------------------------
	Private Sub canceleditstate()
		Dim currentrow As Integer

		'if the selected row was in edit state, undo that by unselecting the row and select the row again
		currentrow = MyBase.CurrentRowIndex
		If currentrow > -1 Then
			' The order of the two calls leaves the row marked exactly when it is in the selection
			' list.
			If IsSelected(currentrow) Then
				UnSelect(currentrow)
				[Select](currentrow)
			Else
				[Select](currentrow)
				UnSelect(currentrow)
			End If
		End If
	End Sub

End Class
