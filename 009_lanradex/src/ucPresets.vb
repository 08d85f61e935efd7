Imports telmevia.mMaster

Public Class ucPresets
    ' public events
    Public Event Preset(ByVal presetid As Integer, ByVal editmode As Boolean, ByVal button As MouseButtons)
    ' private properties
    Dim setuptextproperty As String
    ' private constants
    Private Const PRESETPAGE As Integer = 20
    ' private variables
    Dim statuseditmode As Boolean
    Dim statusopen As Boolean
    Dim statusoffset As Integer
    Dim labels(PRESETPAGE - 1) As Label
    ''' <summary>
    ''' Indexed by preset id minus 1, for ids 1 to 100.
    ''' </summary>
    Dim presetflags(99) As Boolean
    Dim presetnames(99) As String
    ' public properties
    Public Property SetupText() As String
        Set(ByVal value As String)
            setuptextproperty = value
        End Set
        Get
            Return setuptextproperty
        End Get
    End Property

    ' constructor
    Public Sub New()
        InitializeComponent()
        ' Fills the labels array that OnHandleCreated and Dispose rely on.
        installhandlers()
    End Sub

    ' public functions
    Public Sub Open(ByVal presetrows() As solrenoron.cServerDataSet.PRESETSRow)
        ' close first if open
        If statusopen Then Close(True)
        ' enable all presets
        For count As Integer = 0 To UBound(presetrows)
            ' Ids must lie in 1 to 100; a repeated id keeps the last name.
            Dim id As Integer = presetrows(count).id
            presetflags(id - 1) = True
            presetnames(id - 1) = presetrows(count).name
        Next
        ' enable setup
        IcImageBox1.Image = My.Resources.setupoff
        ' control open
        statusopen = True
        refreshpresets()
    End Sub
    ''' <summary>
    ''' Clears every flag and name; the page is kept unless resetpage is set, so a reopen shows the
    ''' same page.
    ''' </summary>
    Public Sub Close(ByVal resetpage As Boolean)
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' reset headers
        Label21.Text = String.Empty
        ' make sure edit mode is off
        statuseditmode = False
        ' disable setup
        IcImageBox1.Image = Nothing
        ' disable all presets
        ReDim presetflags(99)
        ' ReDim without Preserve leaves every flag False and every name Nothing.
        ReDim presetnames(99)
        ' reset page if requested
        If resetpage Then statusoffset = 0
        ' control closed
        statusopen = False
        refreshpresets()
    End Sub
    ''' <summary>
    ''' presetid is 1-based and must lie in 1 to 100 even in edit mode, because And evaluates the
    ''' flag lookup either way.
    ''' </summary>
    Public Sub TrySelectPreset(ByVal presetid As Integer)
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' invalid preset
        If Not statuseditmode And Not presetflags(presetid - 1) Then Exit Sub
        ' raise event
        RaiseEvent Preset(presetid, statuseditmode, MouseButtons.Left)
    End Sub

    ' control event intercepts
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' arrange sizes and locations
        Dim boxwidth As Integer = Me.Width
        Dim boxheight As Integer = Me.Height - Label21.Height - 2
        ' Seven columns by three rows, with the last cell left for the setup button. At the
        ' designed 174 by 84 size, xwidth = Int(168 / 7) = 24, boxheight = 84 - 20 - 2 = 62 and
        ' xheight = Int(60 / 3) = 20, so columns sit 25 pixels apart.
        Dim xwidth As Integer = Int((boxwidth - 6) / 7)
        Dim xheight As Integer = Int((boxheight - 2) / 3)
        Dim count As Integer
        For row As Integer = 0 To 2
            For col As Integer = 0 To 6
                labels(count).Left = (1 + xwidth) * col
                labels(count).Top = (1 + xheight) * row
                labels(count).Width = xwidth
                labels(count).Height = xheight
                count += 1
                ' Exit For leaves only the column loop; count reaches 20 on the last row, so the
                ' row loop ends there too.
                If count = PRESETPAGE Then Exit For
            Next
        Next
        ' set setup button location
        IcImageBox1.Left = Label1_13.Left
        ' Label1_13 ends the second row, so the setup button takes the seventh cell of the third
        ' row.
        IcImageBox1.Top = Label1_19.Top
        ' The page arrows sit right-aligned under the setup button, and the name line fills the
        ' rest of the bottom row.
        IcImageBox3.Left = IcImageBox1.Left + IcImageBox1.Width - IcImageBox3.Width
        IcImageBox2.Left = IcImageBox3.Left - IcImageBox2.Width - 1
        Label21.Width = IcImageBox2.Left - 1
        IcImageBox3.Top = Label1_14.Top + Label1_14.Height + 1
        IcImageBox2.Top = IcImageBox3.Top
        Label21.Top = IcImageBox3.Top
    End Sub


    ' private functions
    Private Sub installhandlers()
        ' build label array
        Dim alabels As Label() = {Label1_0, Label1_1, Label1_2, Label1_3, Label1_4, Label1_5, Label1_6, Label1_7, Label1_8, Label1_9, Label1_10, Label1_11, _
        Label1_12, Label1_13, Label1_14, Label1_15, Label1_16, Label1_17, Label1_18, Label1_19}
        ' Order must match the Tag values, since the handlers index this array by Tag.
        labels = alabels
        ' create handlers
        For count As Integer = 0 To PRESETPAGE - 1
            AddHandler labels(count).MouseEnter, AddressOf mouseenterhandler
            AddHandler labels(count).MouseLeave, AddressOf mouseleavehandler
            AddHandler labels(count).MouseDown, AddressOf mousedownhandler
        Next
    End Sub
    Private Sub removehandlers()
        ' delete handlers
        For count As Integer = 0 To PRESETPAGE - 1
            RemoveHandler labels(count).MouseEnter, AddressOf mouseenterhandler
            RemoveHandler labels(count).MouseLeave, AddressOf mouseleavehandler
            RemoveHandler labels(count).MouseDown, AddressOf mousedownhandler
        Next
    End Sub
    Private Sub mouseenterhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' define sender as label
        Dim senderlabel As Label = sender
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' invalid if in edit mode
        If statuseditmode Then Exit Sub
        ' invalid if preset not enabled
        Dim index As Integer = senderlabel.Tag
        ' Tag holds the 0-based slot on the page, so statusoffset plus Tag is the 0-based preset
        ' index.
        If Not presetflags(statusoffset + index) Then Exit Sub
        ' invert label
        labels(index).BackColor = METALCOLORS.SILVERMETAL
        ' set preset name
        Label21.Text = presetnames(statusoffset + index)
    End Sub
    Private Sub mouseleavehandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' define sender as label
        Dim senderlabel As Label = sender
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' invalid if in edit mode
        If statuseditmode Then Exit Sub
        ' invalid if preset not enabled
        Dim index As Integer = senderlabel.Tag
        ' Same check as on enter, so only labels that were highlighted get their color reverted.
        If Not presetflags(statusoffset + index) Then Exit Sub
        ' revert color
        labels(index).BackColor = METALCOLORS.DARKMETAL
        ' clear preset name
        Label21.Text = String.Empty
    End Sub
    ''' <summary>
    ''' In edit mode a left click is raised for empty slots too, so a preset can be stored there. A
    ''' right click, and any click in normal mode, needs a stored preset. The raised id is 1-based.
    ''' </summary>
    Private Sub mousedownhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' define sender as label
        Dim senderlabel As Label = sender
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' define index from tag
        Dim index As Integer = senderlabel.Tag
        ' if in edit mode and rightclicked, allow event for disabled presets
        If statuseditmode Then
            ' if in edit mode and right clicked, make sure preset is not disabled
            If e.Button = MouseButtons.Right And Not presetflags(statusoffset + index) Then Exit Sub
        Else
            ' if in normal mode and preset is not enabled, exit
            If Not presetflags(statusoffset + index) Then Exit Sub
        End If
        ' raise preset event
        RaiseEvent Preset(statusoffset + index + 1, statuseditmode, e.Button)
    End Sub
    Private Sub IcImageBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox1.Click
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' toggle edit mode
        statuseditmode = Not statuseditmode
        ' show setup button status
        IcImageBox1.Image = IIf(statuseditmode, My.Resources.setupon, My.Resources.setupoff)
        ' A later change to SetupText shows only on the next toggle into edit mode.
        Label21.Text = IIf(statuseditmode, setuptextproperty, String.Empty)
    End Sub
    Private Sub IcImageBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox2.MouseDown
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' invalid if first page
        If statusoffset = 0 Then Exit Sub
        ' lower offset
        statusoffset -= PRESETPAGE
        ' refresh buttons
        refreshpresets()
    End Sub
    ''' <summary>
    ''' Offsets step by 20 from 0 to 80, so the last page shows presets 81 to 100.
    ''' </summary>
    Private Sub IcImageBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox3.MouseDown
        ' invalid if not open
        If Not statusopen Then Exit Sub
        ' invalid if last page
        If statusoffset = 80 Then Exit Sub
        ' raise offset
        statusoffset += PRESETPAGE
        ' refresh buttons
        refreshpresets()
    End Sub
    Private Sub refreshpresets()
        ' traverse array and set labels
        For count As Integer = 0 To PRESETPAGE - 1
            labels(count).Text = solrenor.cConvert.ToString(statusoffset + count + 1)
            If presetflags(statusoffset + count) Then
                labels(count).BackColor = METALCOLORS.DARKMETAL
                labels(count).ForeColor = Color.White
            Else
                labels(count).BackColor = METALCOLORS.METAL
                labels(count).ForeColor = METALCOLORS.DARKMETAL
            End If
        Next
    End Sub
End Class
