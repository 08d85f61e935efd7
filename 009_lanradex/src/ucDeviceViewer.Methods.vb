' Lays out and drives a grid of device cells for one server at a time. updateviewmode arranges the
' labels of Panel1 and Panel2 into two 16-by-4 blocks, either side by side or stacked, and builds
' the labels array that every other method indexes. OpenServer and CloseServer fill and clear that
' grid from the server's DEVICES table, filtered by a restriction string. offset picks which ids
' appear: when it is 0, ids from 1 go to label id-1; when it is 100, ids from 100 go to label
' id-100. State shared across calls includes markedlist (device ids, shown with a SteelBlue back
' colour), selectiondevice (one device id, gold text) and selectionindices (label indices, gold
' text). Mouse handlers on every cell show hover details, apply the selection mode and report
' clicks, fills and drags through events.
Imports ixleza
Imports ixleza.ats
Imports solrenoron.cServerDataSet
Imports solrenor

Partial Public Class ucDeviceViewer
    Inherits UserControl

#Region "Events"

#End Region

#Region "Properties"

    Public Property ViewMode() As DisplayModeEnum
        Get
            Return viewmodeproperty
        End Get
        Set(ByVal Value As DisplayModeEnum)
            viewmodeproperty = Value
            ' The setter re-lays out the grid at once and rebuilds the labels array, so any index
            ' held from before the change may point to a different cell afterwards.
            updateviewmode()
        End Set
    End Property
    ''' <summary>
    ''' Compared against SelectionModeEnum values in labelmousedownhandler; a value matching none of
    ''' them makes presses do nothing.
    ''' </summary>
    Public Property SelectionMode() As Integer
        Get
            Return selectionmodeproperty
        End Get
        Set(ByVal Value As Integer)
            selectionmodeproperty = Value
        End Set
    End Property
    ''' <summary>
    ''' When true, hovering shows IcImageBox9 at the cell's right edge, and releasing over that
    ''' corner raises DeviceFill instead of DeviceSelected.
    ''' </summary>
    Public Property EnableAutoFill() As Boolean
        Get
            Return enableautofillproperty
        End Get
        Set(ByVal Value As Boolean)
            enableautofillproperty = Value
        End Set
    End Property

#End Region

#Region "Members"

    ''' <summary>
    ''' updateviewmode places 8 over 7, 6 over 4 and 5 over 3, so locking swaps which of two icon
    ''' sets fills the same three slots at the right of the bottom bar.
    ''' </summary>
    Public Sub LockServer(ByVal lock As Boolean)
        IcImageBox3.Visible = Not lock
        IcImageBox4.Visible = Not lock
        IcImageBox7.Visible = Not lock
        IcImageBox5.Visible = lock
        IcImageBox6.Visible = lock
        IcImageBox8.Visible = lock
    End Sub
    Public Sub AutoOpenServer()
        ' Closing first sets servercontext to -1, so getnextservercontext starts before the first
        ' entry and returns the first server in serverids.
        CloseServer()
        Dim context As Short = getnextservercontext(1)
        If context > -1 Then
            OpenServer(context)
        End If
    End Sub
    Public Sub OpenServer(ByVal context As Short, Optional ByVal silent As Boolean = False, Optional ByVal preservesection As Boolean = False)
        ' Computed before CloseServer because CloseServer resets offset to 0, which would lose
        ' whether the upper section was showing.
        Dim preserve As Boolean = preservesection And offset = 100
        CloseServer()
        servercontext = context
        opensectioncore()
        Label65.Text = galvefen.servers(servercontext).name
        ' Re-invokes the IcImageBox1 click handler, the box resetoffset makes visible at offset 0,
        ' to bring back the section that was open before.
        If preserve Then
            IcImageBox1_Click(IcImageBox1, New EventArgs)
        End If
        If silent = False Then
            RaiseEvent ServerChanged()
        End If
    End Sub
    Public Sub CloseServer()
        ' The simple selection must be cleared before resetoffset, because resetsimpleselection
        ' maps selectiondevice to a label using the current offset.
        resetsimpleselection()
        closesectioncore()
        markedlist.Clear()
        resetoffset()
        servercontext = -1
    End Sub
    ''' <summary>
    ''' Records the mark in markedlist even when the device lies outside the visible section, and
    ''' recolours its cell only when the cell is shown. Ids not among the server's permitted devices
    ''' are ignored.
    ''' </summary>
    Public Sub Mark(ByVal deviceid As Short, ByVal mark As Boolean)
        Dim index As Integer = Array.BinarySearch(deviceids, deviceid)
        If index < 0 Then
            Exit Sub
        End If
        If mark Then
            If Not markedlist.Contains(deviceid) Then markedlist.Add(deviceid)
        Else
            markedlist.Remove(deviceid)
        End If
        ' Maps the device id to its cell: at offset 0, id 5 goes to label 4; at offset 100, id 130
        ' goes to label 30. Ids outside the section leave the colours untouched.
        If offset = 0 Then
            If deviceid > MAXSECTIONDEVICES Then Exit Sub
            index = deviceid - 1
        Else
            If deviceid < 100 Then Exit Sub
            index = deviceid - 100
        End If
        If mark Then
            labels(index).BackColor = Color.SteelBlue
        Else
            labels(index).BackColor = Color.DarkGray
        End If
    End Sub
    Public Function IsMarked(ByVal deviceid As Short) As Boolean

        Return markedlist.Contains(deviceid)

    End Function
    ''' <summary>
    ''' Reads the device id back from the cell text, returning 0 for a blank cell.
    ''' </summary>
    Public Function GetDevice(ByVal index As Integer) As Short
        Dim result As String = labels(index).Text
        If result = "" Then
            Return 0
        Else
            Return CType(result, Short)
        End If
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Fonts are applied after updateviewmode because that call fills labels. The 0 To MAXSECTIONDEVICES - 1 loops
    ''' here and in closesectioncore assume 128 cells, two panels of 16 by 4.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        updateviewmode()
        Label66.Font = New Font(Font, FontStyle.Bold)
        For n As Integer = 0 To MAXSECTIONDEVICES - 1
            labels(n).Font = Label66.Font
        Next
    End Sub
    ''' <summary>
    ''' Fills deviceids with every permitted device of the server, in the order the Select call
    ''' returns them, but writes only the ids of the current section into cells, which then get the
    ''' unmarked colour.
    ''' </summary>
    Private Sub opensectioncore()
        Const includedisabled As Boolean = False
        Dim restriction As String = GetRestrictionString(includedisabled, servercontext, _
                                                         CameraPermissions.All)
        Dim devices() As DEVICESRow
        ' GetRestrictionString returns either "ALL" or a list usable inside an SQL-style IN clause
        ' on the id column.
        If restriction = "ALL" Then
            devices = CType(galvefen.servers(servercontext).serverdataset.DEVICES.Select(), DEVICESRow())
        Else
            devices = CType(galvefen.servers(servercontext).serverdataset.DEVICES.Select("id IN (" & restriction & ")"), DEVICESRow())
        End If
        Dim count As Integer = UBound(devices) + 1
        ReDim deviceids(0 To count - 1)
        For n As Integer = 0 To count - 1
            Dim deviceid As Short = devices(n).id
            deviceids(n) = deviceid
            If offset = 0 Then
                If deviceid <= MAXSECTIONDEVICES Then
                    labels(deviceid - 1).Text = deviceid
                    labels(deviceid - 1).BackColor = Color.DarkGray
                End If
            Else
                If deviceid >= 100 Then
                    labels(deviceid - 100).Text = deviceid
                    labels(deviceid - 100).BackColor = Color.DarkGray
                End If
            End If
        Next
        ' Re-applies marks still held in markedlist. Mark finds them already listed, so nothing is
        ' added twice and only the colours change.
        For n As Integer = 0 To markedlist.Count - 1
            Mark(markedlist(n), True)
        Next
        ' Restores the gold text of the single selection if its device lies in the section now
        ' shown, using the same offset mapping as Mark.
        If selectiondevice > 0 Then
            If offset = 0 And selectiondevice <= MAXSECTIONDEVICES Then
                labels(selectiondevice - 1).ForeColor = Color.Gold
            Else
                If offset = 100 And selectiondevice >= 100 Then
                    labels(selectiondevice - 100).ForeColor = Color.Gold
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the extended selection and blanks every cell, but keeps markedlist and
    ''' selectiondevice, so a later opensectioncore can show them again.
    ''' </summary>
    Private Sub closesectioncore()
        resetextendedselection()

        Label66.Text = ""
        Label67.Text = ""
        For n As Integer = 0 To MAXSECTIONDEVICES - 1
            labels(n).ForeColor = Color.White
            labels(n).BackColor = Color.Gray
            labels(n).Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Whites the selected cell only when its device is in the visible section, and always sets
    ''' selectiondevice back to 0 when one was set.
    ''' </summary>
    Private Sub resetsimpleselection()
        If selectiondevice > 0 Then
            If offset = 0 And selectiondevice <= MAXSECTIONDEVICES Then
                labels(selectiondevice - 1).ForeColor = Color.White
            Else
                If offset = 100 And selectiondevice >= 100 Then
                    labels(selectiondevice - 100).ForeColor = Color.White
                End If
            End If
            selectiondevice = 0
        End If
    End Sub
    ''' <summary>
    ''' selectionindices holds label indices, not device ids, so their gold text is whited directly
    ''' before the list is emptied.
    ''' </summary>
    Private Sub resetextendedselection()
        For n As Integer = 0 To selectionindices.Count - 1
            labels(selectionindices(n)).ForeColor = Color.White
        Next
        selectionindices.Clear()
    End Sub
    ''' <summary>
    ''' Switches back to the lower section and shows IcImageBox1 in place of IcImageBox2, the two
    ''' boxes that share one spot in the bottom bar.
    ''' </summary>
    Private Sub resetoffset()
        offset = 0
        IcImageBox2.Visible = False
        IcImageBox1.Visible = True
    End Sub
    ''' <summary>
    ''' Hooks every child of both panels to the same five handlers. The handlers cast sender to
    ''' Label, so each child must be a Label.
    ''' </summary>
    Private Sub installhandlers()
        For Each c As Control In Panel1.Controls
            AddHandler c.MouseEnter, AddressOf labelmouseenterhandler
            AddHandler c.MouseLeave, AddressOf labelmouseleavehandler
            AddHandler c.MouseDown, AddressOf labelmousedownhandler
            AddHandler c.MouseMove, AddressOf labelmousemovehandler
            AddHandler c.MouseUp, AddressOf labelmouseuphandler
        Next
        For Each c As Control In Panel2.Controls
            AddHandler c.MouseEnter, AddressOf labelmouseenterhandler
            AddHandler c.MouseLeave, AddressOf labelmouseleavehandler
            AddHandler c.MouseDown, AddressOf labelmousedownhandler
            AddHandler c.MouseMove, AddressOf labelmousemovehandler
            AddHandler c.MouseUp, AddressOf labelmouseuphandler
        Next
    End Sub
    Private Sub removehandlers()
        For Each c As Control In Panel1.Controls
            RemoveHandler c.MouseEnter, AddressOf labelmouseenterhandler
            RemoveHandler c.MouseLeave, AddressOf labelmouseleavehandler
            RemoveHandler c.MouseDown, AddressOf labelmousedownhandler
            RemoveHandler c.MouseMove, AddressOf labelmousemovehandler
            RemoveHandler c.MouseUp, AddressOf labelmouseuphandler
        Next
        For Each c As Control In Panel2.Controls
            RemoveHandler c.MouseEnter, AddressOf labelmouseenterhandler
            RemoveHandler c.MouseLeave, AddressOf labelmouseleavehandler
            RemoveHandler c.MouseDown, AddressOf labelmousedownhandler
            RemoveHandler c.MouseMove, AddressOf labelmousemovehandler
            RemoveHandler c.MouseUp, AddressOf labelmouseuphandler
        Next
    End Sub
    ''' <summary>
    ''' Sizes the cells from the control's current size, places them, shrinks the panels to fit
    ''' exactly and then resizes the control and its bottom bar around them.
    ''' </summary>
    Private Sub updateviewmode()

        SuspendLayout()

        Panel1.Location = New Point(1, 1)
        If viewmodeproperty = DisplayModeEnum.LARGE Then
            ' In LARGE mode the panels sit side by side, each taking half the width and the full
            ' height above Label66. Otherwise they are stacked, each taking the full width and
            ' half of that height.
            Panel1.Width = (Width - 1) / 2 - 1
            Panel1.Height = Height - 3 - Label66.Height
        Else
            Panel1.Width = Width - 2
            Panel1.Height = (Height - 4 - Label66.Height) / 2
        End If
        Panel2.Width = Panel1.Width
        Panel2.Height = Panel1.Height

        ' Each panel holds 16 columns and 4 rows with 1-pixel gaps. For example, a panel 348 wide
        ' gives Int(333 / 16) = 20 per cell, and the panel is later trimmed to 20 * 16 + 15 = 335.
        Dim s As New Size(Int((Panel1.Width - 15) / 16), Int((Panel1.Height - 3) / 4))

        Dim i As Integer
        Dim c As Control
        Dim row As Integer
        ' Cells are placed in Controls collection order, filling 16 per row, so that order decides
        ' which label becomes which grid position.
        For Each c In Panel1.Controls
            c.Left = (1 + s.Width) * i
            c.Top = (1 + s.Height) * row
            i += 1
            If i = 16 Then
                i = 0
                row += 1
            End If
        Next
        row = 0 : i = 0
        For Each c In Panel2.Controls
            c.Left = (1 + s.Width) * i
            c.Top = (1 + s.Height) * row
            i += 1
            If i = 16 Then
                i = 0
                row += 1
            End If
        Next

        Panel1.Width = s.Width * 16 + 15
        Panel1.Height = s.Height * 4 + 3
        Panel2.Width = Panel1.Width
        Panel2.Height = Panel1.Height

        ' Rebuilds labels from each cell's position rather than from collection order, and stores
        ' the index in Tag for the mouse handlers.
        ReDim labels(0 To MAXSECTIONDEVICES - 1)
        For Each c In Panel1.Controls
            row = Int(c.Top / (s.Height + 1))
            i = Int(c.Left / (s.Width + 1))
            ' In LARGE mode a row spans both panels, 32 cells wide, so Panel2 adds 16 to the
            ' column; row 1, column 2 of Panel2 becomes 1 * 32 + 18 = 50. When stacked, rows are
            ' 16 wide and Panel2 adds 4 rows, giving it indices 64 to 127.
            Dim mult As Integer = IIf(viewmodeproperty = DisplayModeEnum.LARGE, 16 * 2, 16)
            Dim index As Integer = row * mult + i
            labels(index) = c
            labels(index).Tag = index
        Next
        For Each c In Panel2.Controls
            row = Int(c.Top / (s.Height + 1))
            i = Int(c.Left / (s.Width + 1))
            Dim mult As Integer = IIf(viewmodeproperty = DisplayModeEnum.LARGE, 16 * 2, 16)
            If viewmodeproperty = DisplayModeEnum.LARGE Then
                i += 16
            Else
                row += 4
            End If
            Dim index As Integer = row * mult + i
            labels(index) = c
            labels(index).Tag = index
        Next

        ' The control's Size is set here to fit the trimmed panels exactly, which is why the panel
        ' sizes were recomputed first.
        If viewmodeproperty = DisplayModeEnum.LARGE Then
            Size = New Size(Panel1.Width * 2 + 3, Panel1.Height + Label66.Height + 3)
            Panel2.Location = New Point(Panel1.Width + 2, 1)
        Else
            Size = New Size(Panel1.Width + 2, Panel1.Height * 2 + Label66.Height + 4)
            Panel2.Location = New Point(1, Panel1.Height + 2)
        End If

        ' position controls layer 1
        Dim curheight As Integer = Panel2.Top + Panel2.Height + 1
        IcImageBox2.Top = curheight
        IcImageBox1.Top = curheight
        Label66.Top = curheight
        Label67.Top = curheight
        Label65.Top = curheight

        ' position controls layer 2 (end)
        IcImageBox7.Left = Width - 1 - IcImageBox7.Width : IcImageBox7.Top = curheight
        IcImageBox4.Left = IcImageBox7.Left - IcImageBox4.Width : IcImageBox4.Top = curheight
        IcImageBox3.Left = IcImageBox4.Left - IcImageBox3.Width : IcImageBox3.Top = curheight

        IcImageBox8.Left = IcImageBox7.Left : IcImageBox8.Top = curheight
        IcImageBox6.Left = IcImageBox4.Left : IcImageBox6.Top = curheight
        IcImageBox5.Left = IcImageBox3.Left : IcImageBox5.Top = curheight

        ' position controls layer 2 (middle)
        Label67.Left = Label66.Left + Label66.Width
        ' What is left of the bottom bar after the fixed-width boxes is split so that Label67 gets
        ' about 65 percent (1 / 1.55) and Label65 the rest.
        Dim colwidth As Integer = Width - 2 - IcImageBox1.Width - Label66.Width - IcImageBox3.Width - IcImageBox4.Width - IcImageBox7.Width
        Label67.Width = colwidth / 1.55F

        ' position controls layer 2 (start)
        Label65.Left = Label67.Left + Label67.Width
        Label65.Width = colwidth - Label67.Width

        ResumeLayout()

    End Sub
    ''' <summary>
    ''' Blank cells are ignored. A marked cell hovers in hovercolor2 and an unmarked one in
    ''' hovercolor, and the bar shows the device's id, name, address and port from the DEVICES
    ''' table.
    ''' </summary>
    Private Sub labelmouseenterhandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim label As Label = CType(sender, Label)
        Dim index As Integer = CType(label.Tag, Integer)
        If label.Text = "" Then Exit Sub
        Dim deviceid As Short = cConvert.ToShort(label.Text)
        If Not markedlist.Contains(deviceid) Then
            label.BackColor = hovercolor
        Else
            label.BackColor = hovercolor2
        End If
        If enableautofillproperty Then
            ' The cell's own coordinates are relative to its panel, so the panel offset is added
            ' to place IcImageBox9 in the control's coordinates over the cell's top-right corner.
            IcImageBox9.Location = New Point(label.Right - IcImageBox9.Width + label.Parent.Left, label.Top + label.Parent.Top)
            IcImageBox9.Visible = True
        End If
        ' If the id is not in the table the hover colour stays but the bar is not updated.
        Dim devices() As DEVICESRow = CType(galvefen.servers(servercontext).serverdataset.DEVICES.Select("id=" + cConvert.ToString(deviceid)), DEVICESRow())
        If UBound(devices) = -1 Then Exit Sub
        Dim devicename As String = devices(0).name
        Dim deviceaddress As String = devices(0).address
        Dim deviceport As Short = devices(0).port
        Label66.Text = deviceid
        Label67.Text = devicename & " (" & deviceaddress & " - port " & deviceport & ")"

    End Sub
    ''' <summary>
    ''' Restores the same SteelBlue or DarkGray that Mark uses, so leaving a cell returns it to its
    ''' marked state.
    ''' </summary>
    Private Sub labelmouseleavehandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim label As Label = CType(sender, Label)
        Dim index As Integer = CType(label.Tag, Integer)
        If label.Text = "" Then Exit Sub
        Dim deviceid As Short = cConvert.ToShort(label.Text)
        If Not markedlist.Contains(deviceid) Then
            label.BackColor = Color.DarkGray
        Else
            label.BackColor = Color.SteelBlue
        End If
        If enableautofillproperty Then
            IcImageBox9.Visible = False
        End If
        Label66.Text = ""
        Label67.Text = ""

    End Sub
    ''' <summary>
    ''' Disabled mode ignores presses. Single mode moves the gold selection to the pressed cell.
    ''' Multiple mode edits selectionindices with Shift or Ctrl, then starts a drag of the chosen
    ''' devices.
    ''' </summary>
    Private Sub labelmousedownhandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim label As Label = CType(sender, Label)
        Dim index As Integer = CType(label.Tag, Integer)
        Dim blank As Boolean = label.Text = ""
        Select Case selectionmodeproperty
            Case SelectionModeEnum.Disabled
                If blank Then Return
            Case SelectionModeEnum.Single
                If blank Then Return
                resetsimpleselection()
                ' Inverse of the cell mapping: label 4 stores device 5 at offset 0, and device 104
                ' at offset 100.
                selectiondevice = IIf(offset = 0, index + 1, index + 100)
                labels(index).ForeColor = Color.Gold
            Case SelectionModeEnum.Multiple
                Dim ctrlflag As Boolean = (ModifierKeys And Keys.Control) = Keys.Control
                Dim shiftflag As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift
                dragkeyflag = True
                Dim firstindex, lastindex As Integer
                ' The list is kept sorted, so its first and last entries bound the range. With
                ' cells 5 and 6 selected, Shift-pressing cell 2 adds the non-blank cells 2, 3 and
                ' 4. A press inside the range adds nothing.
                If shiftflag Then
                    If blank Then Exit Sub
                    If selectionindices.Count = 0 Then
                        selectionindices.Add(index)
                        labels(index).ForeColor = Color.Gold
                    Else
                        firstindex = selectionindices(0)
                        lastindex = selectionindices(selectionindices.Count - 1)
                        If index < firstindex Then
                            For m As Integer = index To firstindex - 1
                                If labels(m).Text <> "" Then
                                    selectionindices.Add(m)
                                    labels(m).ForeColor = Color.Gold
                                End If
                            Next
                        End If
                        If index > lastindex Then
                            For m As Integer = lastindex + 1 To index
                                If labels(m).Text <> "" Then
                                    selectionindices.Add(m)
                                    labels(m).ForeColor = Color.Gold
                                End If
                            Next
                        End If
                        selectionindices.Sort()
                    End If
                ElseIf ctrlflag Then
                    If blank Then Exit Sub
                    If selectionindices.Contains(index) Then
                        selectionindices.Remove(index)
                        labels(index).ForeColor = Color.White
                    Else
                        selectionindices.Add(index)
                        labels(index).ForeColor = Color.Gold
                        selectionindices.Sort()
                    End If
                Else
                    ' A plain press keeps the group when it lands inside it, so the whole group
                    ' can be dragged. dragkeyflag false makes mouse-up then clear the group and
                    ' report a single selection.
                    dragkeyflag = False
                    If Not selectionindices.Contains(index) Then resetextendedselection()
                    If blank Then Exit Sub
                End If
                ' With no extended selection only the pressed device is dragged; otherwise every
                ' selected cell is dragged, including after a Ctrl press that removed the pressed
                ' cell.
                Dim deviceids As New List(Of Short)
                If selectionindices.Count = 0 Then
                    deviceids.Add(GetDevice(index))
                Else
                    For n As Integer = 0 To selectionindices.Count - 1
                        deviceids.Add(GetDevice(selectionindices(n)))
                    Next
                End If
                RaiseEvent DragStarted(deviceids)
                dragflag = True
        End Select
    End Sub
    ''' <summary>
    ''' Reports drag positions in screen coordinates, since e is relative to the pressed label.
    ''' </summary>
    Private Sub labelmousemovehandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim label As Label = CType(sender, Label)
        If dragflag Then
            RaiseEvent DragMoved(label.PointToScreen((New Point(e.X, e.Y))))
        End If
    End Sub
    ''' <summary>
    ''' The release may land outside the pressed cell, so the rect test keeps DeviceSelected and
    ''' DeviceFill to releases over that cell. DragDropped is still raised for a drag started on it.
    ''' </summary>
    Private Sub labelmouseuphandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim label As Label = CType(sender, Label)
        Dim index As Integer = CType(label.Tag, Integer)
        Dim blank As Boolean = label.Text = ""
        Dim rect As New Rectangle(0, 0, label.Width, label.Height)
        ' Matches where labelmouseenterhandler places IcImageBox9: the icon-sized square at the
        ' cell's top-right corner.
        Dim autofillrect As New Rectangle(label.Width - IcImageBox9.Width, 0, IcImageBox9.Width, IcImageBox9.Height)
        If blank Then Return
        ' After a Shift or Ctrl press, dragkeyflag is true, so the extended selection survives
        ' release and no single selection is reported.
        If Not dragkeyflag Then
            resetextendedselection()
            If rect.Contains(e.X, e.Y) Then
                If enableautofillproperty Then
                    If autofillrect.Contains(e.X, e.Y) Then
                        RaiseEvent DeviceFill(index)
                    Else
                        RaiseEvent DeviceSelected(index)
                    End If
                Else
                    RaiseEvent DeviceSelected(index)
                End If
            End If
        End If
        ' DeviceFill and DeviceSelected pass the label index, not the device id, while DragDropped
        ' passes a screen point.
        If dragflag Then
            RaiseEvent DragDropped(label.PointToScreen((New Point(e.X, e.Y))))
        End If
        dragflag = False
    End Sub
    ''' <summary>
    ''' serverids holds context + 1, so the search looks for servercontext + 1 and the result
    ''' subtracts 1. For example, with {1, 3, 4} and context 2, 3 is found at index 1, the next is
    ''' index 2, and 4 - 1 = 3 is returned.
    ''' </summary>
    Private Function getnextservercontext(ByVal direction As Integer) As Short
        If UBound(serverids) = -1 Then Return -1
        Dim index As Integer
        If servercontext > -1 Then
            index = Array.BinarySearch(serverids, servercontext + 1S)
            If index < 0 Then index = -1
        Else
            index = -1
        End If
        Dim newindex As Integer = index + direction
        ' Steps past the last entry wrap to the first, so with {1, 3, 4} and context 3 the result
        ' is 0.
        If newindex = UBound(serverids) + 1 Then newindex = 0
        If newindex = -1 Then newindex = UBound(serverids)
        ' When the wrap lands back on the current index, as with a single open server, -1 is
        ' returned and no server is switched.
        If newindex <> index Then
            Return serverids(newindex) - 1S
        Else
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Opens the next server after the current one, wrapping around; nothing happens when no other
    ''' server is available.
    ''' </summary>
    Private Sub IcImageBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox4.MouseDown
        Dim context As Short = getnextservercontext(1)
        If context > -1 Then
            OpenServer(context)
        End If
    End Sub

#End Region

End Class
