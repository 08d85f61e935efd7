''' <summary>
''' A list view that paints its own headers and cells, with configurable selection colours, rows
''' marked by item name, and a centred icon in the first cell. Sorting uses a private comparer built
''' from one type character per column, installed by header clicks or CustomSort. The RefreshItem
''' methods update cells or images by key and clear the row Tag, which the mouse-move handler reads
''' to decide when to repaint a hovered row. Key and wheel input start a short burst of timer-driven
''' repaints, and one column can be stretched to fill the remaining width.
''' </summary>
Public Class sListView
    ''' <summary>
    ''' Raised after every horizontal or vertical scroll message, once the base control has handled
    ''' it.
    ''' </summary>
    Public Event Scrolled(ByVal sender As Object)
    Private Const WM_HSCROLL As Integer = &H114
    Private Const WM_VSCROLL As Integer = &H115
    Private selectionbackcolorproperty As Color = Color.SteelBlue
    Private selectionforecolorproperty As Color = Color.WhiteSmoke
    ''' <summary>
    ''' One-based index of the column that is stretched in OnSizeChanged; zero or less turns
    ''' stretching off.
    ''' </summary>
    Private adaptcolumnproperty As Integer
    Private adaptcolumnminimumproperty As Integer
    Private customsortingproperty As Boolean
    ''' <summary>
    ''' One character per column, where position i gives the sort type of column i; the comparer
    ''' knows T, I, L and D.
    ''' </summary>
    Private customsortingtypesproperty As String
    Private resetselectionproperty As Boolean
    ''' <summary>
    ''' Filled from CustomSortingTypes and indexed by column number when a sort comparer is built.
    ''' </summary>
    Private sortingtypes() As Char
    ''' <summary>
    ''' Column of the current custom sort; -1 means no sort, so the first header click always sorts
    ''' ascending.
    ''' </summary>
    Private sortcolumn As Integer = -1
    Private sortascending As Boolean
    ''' <summary>
    ''' Number of timer ticks left in the current repaint burst.
    ''' </summary>
    Private refreshcounter As Integer
    ''' <summary>
    ''' True while Ctrl+A selects every item, so the per-item selection events are swallowed.
    ''' </summary>
    Private selectingflag As Boolean
    Private markbackcolor As Color = Color.LightSteelBlue
    ''' <summary>
    ''' Keys are item Names; only the key is read when drawing, and the stored value is not used.
    ''' </summary>
    Private markdictionary As New Dictionary(Of String, Integer)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.DoubleBuffered = True
        
    End Sub
    ''' <summary>
    ''' Restarting sets the counter back to 10, so a burst always ends ten ticks after the last key
    ''' or wheel input.
    ''' </summary>
    Private Sub startrefresh()
        Me.refreshcounter = 10
        Me.Timer1.Enabled = True
    End Sub
    Public Property AdaptColumn() As Integer
        Get
            AdaptColumn = Me.adaptcolumnproperty
        End Get
        Set(ByVal Value As Integer)
            Me.adaptcolumnproperty = Value
            ' Runs the resize logic at once, so the chosen column is stretched without waiting for
            ' a real resize.
            Me.OnSizeChanged(New EventArgs)
        End Set
    End Property
    Public Property AdaptColumnMinimum As Integer
        Get
            AdaptColumnMinimum = Me.adaptcolumnminimumproperty
        End Get
        Set(Value As Integer)
            Me.adaptcolumnminimumproperty = Value
        End Set
    End Property
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' The column must exist: with AdaptColumn 3, at least three columns are needed.
        If Me.adaptcolumnproperty > 0 And Me.Columns.Count >= Me.adaptcolumnproperty Then
            Dim columnwidthsum As Integer
            For i As Integer = 0 To Me.Columns.Count - 1
                If i <> Me.adaptcolumnproperty - 1 Then
                    columnwidthsum += Me.Columns(i).Width
                End If
            Next
            ' Example: width 500, other columns 100 and 150, scroll bar width 17 gives
            ' 500-250-17-10 = 223, unless AdaptColumnMinimum is larger.
            Me.Columns(Me.adaptcolumnproperty - 1).Width = Math.Max(Me.Width - columnwidthsum - SystemInformation.VerticalScrollBarWidth - 10, Me.adaptcolumnminimumproperty)
        End If
    End Sub
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
        ' Gridlines are redrawn in full after a scroll, because scrolling moves the painted lines.
        If (m.Msg = WM_VSCROLL Or m.Msg = WM_HSCROLL) Then
            If Gridlines = True Then
                Refresh()
            End If
            RaiseEvent Scrolled(Me)
        End If
    End Sub
    Protected Overrides Sub OnColumnClick(ByVal e As System.Windows.Forms.ColumnClickEventArgs)
        MyBase.OnColumnClick(e)
        If Me.customsortingproperty = True Then
            ' Clicking the same header again reverses the direction; a new column always starts
            ' ascending.
            If e.Column = Me.sortcolumn Then
                Me.sortascending = Not Me.sortascending
            Else
                Me.sortascending = True
            End If
            Me.sortcolumn = e.Column
            ' CustomSortingTypes must hold a character for every column that can be clicked, since
            ' its entry is read by column index here.
            Me.ListViewItemSorter = New cListViewItemComparer(e.Column, Me.sortingtypes(e.Column), Me.sortascending)
        End If
    End Sub
    ''' <summary>
    ''' The first move over a row with no Tag repaints that row. Once the pointer is over any cell
    ''' except the first, the row is tagged and later moves skip the repaint. The RefreshItem
    ''' methods clear the Tag again.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim rowitem As ListViewItem = Me.GetItemAt(e.X, e.Y)
        If rowitem IsNot Nothing Then
            Dim subrowitem As ListViewItem.ListViewSubItem = rowitem.GetSubItemAt(e.X, e.Y)
            If rowitem.Tag Is Nothing Then
                Me.Invalidate(rowitem.Bounds)
            End If
            If subrowitem IsNot Nothing AndAlso Not ReferenceEquals(rowitem.SubItems(0), subrowitem) Then
                rowitem.Tag = "tagged"
            End If
        End If
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
        Me.startrefresh()
    End Sub
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Me.startrefresh()
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Dim control As Boolean = (keyData And Keys.Control) = Keys.Control
        ' Ctrl+A with MultiSelect selects every item and returns True, so the key is not handled
        ' again; other keys go to the base handling.
        If Me.MultiSelect = True And control = True And (keyData And Keys.KeyCode) = Keys.A Then
            Me.selectingflag = True
            For i As Integer = 0 To Me.Items.Count - 1
                Me.Items(i).Selected = True
            Next
            Me.selectingflag = False
            ' One selection-changed notification is raised for the whole Ctrl+A selection, instead
            ' of one per item.
            Me.OnSelectedIndexChanged(New EventArgs)
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        ' With ResetSelection set, every selection is cleared whenever the control loses focus.
        If Me.resetselectionproperty = True Then
            Me.SelectedIndices.Clear()
        End If
    End Sub
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        ' Stays silent while Ctrl+A is selecting items; ProcessCmdKey raises the event itself
        ' afterwards.
        If Me.selectingflag = True Then
            Return
        End If
        MyBase.OnSelectedIndexChanged(e)
    End Sub
    Public Property SelectionBackColor() As Color
        Get
            SelectionBackColor = Me.selectionbackcolorproperty
        End Get
        Set(ByVal Value As Color)
            Me.selectionbackcolorproperty = Value
        End Set
    End Property
    Public Property SelectionForeColor() As Color
        Get
            SelectionForeColor = Me.selectionforecolorproperty
        End Get
        Set(ByVal Value As Color)
            Me.selectionforecolorproperty = Value
        End Set
    End Property
    Public Property CustomSorting() As Boolean
        Get
            CustomSorting = Me.customsortingproperty
        End Get
        Set(ByVal Value As Boolean)
            Me.customsortingproperty = Value
        End Set
    End Property
    Public Property CustomSortingTypes() As String
        Get
            CustomSortingTypes = Me.customsortingtypesproperty
        End Get
        Set(ByVal Value As String)
            Me.customsortingtypesproperty = Value
            ' A Nothing value is stored but leaves the existing type array as it was.
            If Value Is Nothing Then Return
            Dim maxcolumn As Integer = Value.Length
            ' Example: "TID" gives three entries, so column 1 sorts by an Integer tag and column 2
            ' by a DateTime tag.
            ReDim Me.sortingtypes(maxcolumn - 1)
            For i As Integer = 0 To maxcolumn - 1
                Me.sortingtypes(i) = Value.Chars(i)
            Next
        End Set
    End Property
    Public Property ResetSelection As Boolean
        Get
            ResetSelection = Me.resetselectionproperty
        End Get
        Set(value As Boolean)
            Me.resetselectionproperty = value
        End Set
    End Property
    Public Sub CustomSort(ByVal column As Integer, Optional ByVal ascending As Boolean = True)
        ' Does nothing unless CustomSorting is on; a column of -1 removes the sorter and resets
        ' the click state.
        If Not Me.customsortingproperty Then Return
        If column = -1 Then
            Me.sortcolumn = -1
            Me.ListViewItemSorter = Nothing
            Return
        End If
        Me.sortcolumn = column
        Me.sortascending = ascending
        ' Sets the same state a header click would, so the next click on this column reverses it.
        Me.ListViewItemSorter = New cListViewItemComparer(column, Me.sortingtypes(column), Me.sortascending)
    End Sub
    Public Sub RefreshItemText(ByVal item As ListViewItem, ByVal column As Integer, ByVal value As String)
        If item Is Nothing Then Return
        item.SubItems(column).Text = value
        ' Clearing the row Tag lets the next mouse move over the row repaint it.
        item.Tag = Nothing
    End Sub
    Public Sub RefreshItemText(ByVal key As String, ByVal column As Integer, ByVal value As String)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        rowitem.SubItems(column).Text = value
        rowitem.Tag = Nothing
    End Sub
    Public Sub RefreshItemText(ByVal key As String, ByVal column As Integer, ByVal value As String, ByVal tag As Integer)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        rowitem.SubItems(column).Text = value
        rowitem.SubItems(column).Tag = tag
        rowitem.Tag = Nothing
    End Sub
    Public Sub RefreshItemText(ByVal key As String, ByVal column As Integer, ByVal value As String, ByVal tag As Long)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        rowitem.SubItems(column).Text = value
        rowitem.SubItems(column).Tag = tag
        rowitem.Tag = Nothing
    End Sub
    Public Sub RefreshItemText(ByVal key As String, ByVal column As Integer, ByVal value As String, ByVal tag As DateTime)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        rowitem.SubItems(column).Text = value
        rowitem.SubItems(column).Tag = tag
        rowitem.Tag = Nothing
    End Sub
    ''' <summary>
    ''' Missing keys are ignored. Clearing the Tag makes the next hover repaint the row with its new
    ''' image.
    ''' </summary>
    Public Sub RefreshItemImage(ByVal key As String, ByVal imageindex As Integer)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        rowitem.ImageIndex = imageindex
        rowitem.Tag = Nothing
    End Sub
    Public Sub RefreshItemImage(ByVal itemindex As Integer, ByVal imageindex As Integer)
        ' An index at or past the end of the list is ignored.
        If Me.Items.Count <= itemindex Then Return
        Dim rowitem As ListViewItem = Me.Items(itemindex)
        rowitem.ImageIndex = imageindex
        rowitem.Tag = Nothing
    End Sub
    Public Sub EnsureVisible(ByVal key As String)
        Dim rowitem As ListViewItem = Me.Items(key)
        If rowitem Is Nothing Then Return
        MyBase.EnsureVisible(rowitem.Index)
    End Sub
    Public Function GetItemIndex(ByVal key As String) As Integer
        Dim rowitem As ListViewItem = Me.Items(key)
        ' A key with no matching item gives -1.
        If rowitem Is Nothing Then Return -1
        Return rowitem.Index
    End Function
    Public Sub MarkItem(ByVal key As String, Optional ByVal forcerefresh As Boolean = False)
        ' Only a key that names an existing item can be marked, and a second mark of the same key
        ' is ignored. Without forcerefresh, the mark shows at the next repaint.
        If Me.Items.ContainsKey(key) AndAlso Me.markdictionary.ContainsKey(key) = False Then
            Me.markdictionary.Add(key, 0)
            If forcerefresh Then Me.Refresh()
        End If
    End Sub
    Public Sub UnmarkItem(ByVal key As String, Optional ByVal forcerefresh As Boolean = False)
        ' Removing a key that is not marked does nothing.
        Me.markdictionary.Remove(key)
        If forcerefresh Then Me.Refresh()
    End Sub
    Public Sub UnmarkAllItems(Optional ByVal forcerefresh As Boolean = False)
        Me.markdictionary.Clear()
        If forcerefresh Then Me.Refresh()
    End Sub


    ''' <summary>
    ''' This handler and the sub-item handler run only when OwnerDraw is on. Headers get a dark grey
    ''' fill and centred, single-line text trimmed with an ellipsis.
    ''' </summary>
    Private Sub sListView_DrawColumnHeader(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewColumnHeaderEventArgs) Handles Me.DrawColumnHeader
        Dim stringformat As New StringFormat
        stringformat.Alignment = StringAlignment.Center
        stringformat.LineAlignment = StringAlignment.Center
        stringformat.FormatFlags = stringformat.FormatFlags Or StringFormatFlags.NoWrap
        stringformat.Trimming = StringTrimming.EllipsisCharacter
        e.Graphics.FillRectangle(Brushes.DarkGray, e.Bounds)
        e.Graphics.DrawString(e.Header.Text, Me.Font, Brushes.DimGray, e.Bounds, stringformat)
        stringformat.Dispose()
    End Sub
    Private Sub sListView_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewItemEventArgs) Handles Me.DrawItem

    End Sub
    ''' <summary>
    ''' Paints one cell. The first cell of a row also paints the background of the whole row, and
    ''' every cell then draws its own text over it.
    ''' </summary>
    Private Sub sListView_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles Me.DrawSubItem
        Dim cellbounds As Rectangle = e.Bounds
        Dim stringformat As New StringFormat
        stringformat.Alignment = StringAlignment.Near
        Dim brushselectionback As New SolidBrush(Me.selectionbackcolorproperty)
        Dim brushselectionfore As New SolidBrush(Me.selectionforecolorproperty)
        Dim brushmarkback As New SolidBrush(Me.markbackcolor)
        Dim brushback As New SolidBrush(Me.BackColor)
        If Me.Columns.Count > e.ColumnIndex Then
            ' Maps the column alignment to string alignment, so right-aligned columns draw their
            ' text at the far edge.
            Select Case Me.Columns(e.ColumnIndex).TextAlign
                Case HorizontalAlignment.Left : stringformat.Alignment = StringAlignment.Near
                Case HorizontalAlignment.Right : stringformat.Alignment = StringAlignment.Far
                Case HorizontalAlignment.Center : stringformat.Alignment = StringAlignment.Center
            End Select
        End If
        stringformat.LineAlignment = System.Drawing.StringAlignment.Center
        stringformat.FormatFlags = stringformat.FormatFlags Or StringFormatFlags.NoWrap
        stringformat.Trimming = StringTrimming.EllipsisCharacter
        ' A two-pixel left inset keeps the text off the cell border.
        cellbounds.X += 2
        cellbounds.Width -= 2
        If e.ColumnIndex = 0 Then 'only for the first cell in the row
            Dim brushcells As SolidBrush
            If e.Item.Selected = True Then 'handle row background
                brushcells = brushselectionback
            ElseIf e.Item.Name <> "" AndAlso Me.markdictionary.ContainsKey(e.Item.Name) Then
                brushcells = brushmarkback
            Else
                brushcells = brushback
            End If
            e.Graphics.FillRectangle(brushcells, e.Bounds)
            'handle row separators
            For col As Integer = 0 To e.Item.SubItems.Count - 1
                ' Fills every sub-item of the row with the same brush, covering the gaps between
                ' cells.
                e.Graphics.FillRectangle(brushcells, e.Item.SubItems(col).Bounds)
            Next
        End If
        ' With an image, the first cell is filled light grey and the image is centred in it. This
        ' assumes SmallImageList is set whenever ImageIndex is zero or more.
        If e.ColumnIndex = 0 And e.Item.ImageIndex > -1 Then
            Dim image As System.Drawing.Image = Me.SmallImageList.Images.Item(e.Item.ImageIndex)
            ' Subtracting 0.01 makes an exact half round down: widths 21 and 16 give 2.49, rounded
            ' to 2, while 20 and 16 give 1.99, rounded to 2.
            Dim picX As Integer = e.Bounds.X + Math.Round((e.Bounds.Width - image.Width) / 2 - 0.01, MidpointRounding.AwayFromZero)
            Dim picY As Integer = e.Bounds.Y + Math.Round((e.Bounds.Height - image.Height) / 2 - 0.01, MidpointRounding.AwayFromZero)
            e.Graphics.FillRectangle(Brushes.LightGray, e.Bounds)
            e.Graphics.DrawImage(image, picX, picY)

        End If
        If e.Item.Selected = True Then
            e.Graphics.DrawString(e.SubItem.Text, Me.Font, brushselectionfore, cellbounds, stringformat)
        Else
            ' Text in unselected cells is always dim grey; the control's ForeColor is not used.
            e.Graphics.DrawString(e.SubItem.Text, Me.Font, Brushes.DimGray, cellbounds, stringformat)
        End If
        ' All brushes are created fresh for each cell and disposed here, including the ones this
        ' cell did not use.
        brushselectionback.Dispose()
        brushselectionfore.Dispose()
        brushmarkback.Dispose()
        brushback.Dispose()
        stringformat.Dispose()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Refresh()
        Me.refreshcounter -= 1
        ' Each tick repaints the whole control, and the timer stops after the tenth.
        If Me.refreshcounter = 0 Then Me.Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Orders ListViewItems by one column. T compares the text; I, L and D cast the sub-item Tag to
    ''' Integer, Long or DateTime.
    ''' </summary>
    Private Class cListViewItemComparer
        Implements IComparer
        Private sortcolumn As Integer
        Private sortdatatype As Char
        Private sortascending As Boolean
        Public Sub New(ByVal column As Integer, ByVal datatype As Char, ByVal ascending As Boolean)
            Me.sortcolumn = column
            Me.sortdatatype = datatype
            Me.sortascending = ascending
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim ix As ListViewItem = CType(x, ListViewItem), iy As ListViewItem = CType(y, ListViewItem), i As Integer
            ' A type character other than T, I, L or D leaves i at 0, so every pair compares as
            ' equal.
            Select Case Me.sortdatatype
                Case "T"c
                    i = String.Compare(ix.SubItems(Me.sortcolumn).Text, iy.SubItems(Me.sortcolumn).Text)
                Case "I"c
                    Dim i1 As Integer = CType(ix.SubItems(Me.sortcolumn).Tag, Integer)
                    Dim i2 As Integer = CType(iy.SubItems(Me.sortcolumn).Tag, Integer)
                    If i1 > i2 Then
                        i = 1
                    ElseIf i1 < i2 Then
                        i = -1
                    Else
                        i = 0
                    End If
                Case "L"c
                    Dim i1 As Long = CType(ix.SubItems(Me.sortcolumn).Tag, Long)
                    Dim i2 As Long = CType(iy.SubItems(Me.sortcolumn).Tag, Long)
                    If i1 > i2 Then
                        i = 1
                    ElseIf i1 < i2 Then
                        i = -1
                    Else
                        i = 0
                    End If
                Case "D"c
                    Dim i1 As DateTime = CType(ix.SubItems(Me.sortcolumn).Tag, DateTime)
                    Dim i2 As DateTime = CType(iy.SubItems(Me.sortcolumn).Tag, DateTime)
                    If i1 > i2 Then
                        i = 1
                    ElseIf i1 < i2 Then
                        i = -1
                    Else
                        i = 0
                    End If
            End Select
            ' A descending sort just negates the result: 1 becomes -1, and 0 stays 0.
            If Not Me.sortascending Then i *= -1
            Return i
        End Function
    End Class

End Class
