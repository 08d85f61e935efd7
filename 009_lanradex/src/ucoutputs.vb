' Shows eight outputs through a window of four clickable labels, which two arrow images scroll one
' step at a time, and raises Activate when a configured output is clicked. Open fills in the names
' and configured flags and marks the control open, and Close clears them again. Every mouse
' handler ignores input while the control is closed or the output is unconfigured. refreshoutputs
' repaints the four labels from statusoffset, which Open, Close and the arrow handlers change. The
' label handlers turn a slot into an output by adding that offset.
Option Strict On
Option Explicit On

Imports System.Drawing

Imports System.Windows.Forms
Imports solrenor
Imports solrenor.languagehandler

Imports ixleza.ats
Imports ixleza.mMisc

Imports telmevia.mMaster

Imports solrenor.MCNControl
Imports solrenor.MBNUControl
Imports solrenor.MBNUcommunication
Imports solrenor.messagehandler

Public Class ucOutputs
    Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' output is the 1-based output number; a left click passes the spinner's pulse time with
	''' persistflag True, and a right click passes -1 with False.
	''' </summary>
	Public Event Activate(ByVal output As Integer, ByVal pulsetime As Integer, ByVal persistflag As Boolean)

    ''' <summary>
    ''' Window size used as the scroll limit, so the largest offset is OUTPUTS - OUTPUTPAGE = 4,
    ''' which shows outputs 5 to 8.
    ''' </summary>
    Const OUTPUTPAGE As Integer = 4

    ' Eight outputs, four label slots shown; one pixel between the labels and the arrows, and
    ' IMAGESEPARATION counts one such pixel per label, so the labels fill the gap exactly.
    Const OUTPUTS As Integer = 8
    Const LABELCOUNT As Integer = 4
    Const LABELSEPARATION As Integer = 1
    Const IMAGESEPARATION As Integer = LABELCOUNT * LABELSEPARATION

    Const DEFAULTPULSETIME As Integer = 5

    ''' <summary>
    ''' Four on-screen slots; slot n shows output statusoffset + n + 1.
    ''' </summary>
    Private labels(LABELCOUNT - 1) As Label

    Private outputnames(OUTPUTS - 1) As String

    ''' <summary>
    ''' True marks an output that Open configured; only these outputs are highlighted and clickable.
    ''' </summary>
    Private outputflags(OUTPUTS - 1) As Boolean

    Private statusopen As Boolean

    ''' <summary>
    ''' Index of the first shown output, kept between 0 and 4 by the arrow handlers.
    ''' </summary>
    Private statusoffset As Integer

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

        userinitialize()

    End Sub

    Public Sub Open(ByVal names() As String, ByVal ids() As Integer, ByVal time As Integer)
        ' Reopening first clears the previous names, flags and scroll position.
        If statusopen = True Then Me.Close()

        Dim idx, cnt As Integer

        ' Without ids the names go to outputs 1, 2, 3 and so on in order. With ids, each id is a
        ' 1-based output number: ids {3} with names {"X"} stores "X" at index 2, and ids outside 1
        ' to 8 are skipped.
        If ids Is Nothing Then
            For cnt = 0 To UBound(names)
                outputnames(cnt) = names(cnt)
                outputflags(cnt) = True
            Next
        Else
            For cnt = 0 To UBound(names)
                idx = ids(cnt) - 1
                If idx >= 0 And idx < OUTPUTS Then outputnames(idx) = names(cnt)
                If idx >= 0 And idx < OUTPUTS Then outputflags(idx) = True
            Next

        End If

        ' Setting Value throws if time lies outside the spinner's Minimum and Maximum.
        NumericUpDown1.Value = time

        statusopen = True

        Call refreshoutputs()

    End Sub

    Public Sub Close()
        Label21.Text = String.Empty
        'blank outputnames
        outputnames = New String(OUTPUTS - 1) {}
        'set flags to false
        outputflags = New Boolean(OUTPUTS - 1) {}
        'set statusoffset to 0
        statusoffset = 0
        statusopen = False
        ' Repaints with all flags False, so every slot shows as unconfigured.
        refreshoutputs()
        NumericUpDown1.Value = DEFAULTPULSETIME
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        Dim ctrlwidth, labelwidth As Integer
        'set font
        Dim cnt As Integer
        For cnt = 0 To LABELCOUNT - 1
            labels(cnt).Font = New Font(Me.Font, FontStyle.Bold)
        Next
        ' ctrlwidth is the gap between the two arrows; for example, a 207 pixel gap gives Int((207
        ' - 4 - 1) / 4) = 50 pixels per label.
        ctrlwidth = IcImageBox2.Left - IcImageBox1.Left - IcImageBox1.Width
        labelwidth = CInt(Int((ctrlwidth - IMAGESEPARATION - LABELSEPARATION) / LABELCOUNT))


        For cnt = 0 To LABELCOUNT - 1
            labels(cnt).Left = IcImageBox1.Left + IcImageBox1.Width + LABELSEPARATION + (LABELSEPARATION + labelwidth) * cnt
            labels(cnt).Width = labelwidth
        Next

        ' Moves the right arrow against the last label so that rounding leaves no extra space; in
        ' the 207 pixel example it lands 205 pixels after the left arrow.
        IcImageBox2.Left = labels(LABELCOUNT - 1).Left + labels(LABELCOUNT - 1).Width + LABELSEPARATION

    End Sub

    Private Sub refreshoutputs()
        Dim cnt As Integer
        For cnt = 0 To LABELCOUNT - 1
            ' Labels show 1-based output numbers, and configured outputs get a dark background
            ' with white text.
            labels(cnt).Text = cConvert.ToString(statusoffset + cnt + 1)
            If outputflags(statusoffset + cnt) = True Then
                labels(cnt).BackColor = METALCOLORS.DARKMETAL
                labels(cnt).ForeColor = Color.White
            Else
                labels(cnt).BackColor = METALCOLORS.METAL
                labels(cnt).ForeColor = METALCOLORS.DARKMETAL
            End If
        Next

    End Sub

    Private Sub mouseenterhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As Label
        Dim slot As Integer
        ctrl = CType(sender, Label)
        slot = CInt(ctrl.Tag)
        ' Tag holds the label's slot, 0 to 3; hovering highlights a configured output and shows
        ' its name in Label21.
        If statusopen = False Then Exit Sub

        If outputflags(statusoffset + slot) = False Then Exit Sub

        labels(slot).BackColor = METALCOLORS.SILVERMETAL

        Label21.Text = outputnames(statusoffset + slot)

    End Sub

    Private Sub mouseleavehandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ctrl As Label
        Dim slot As Integer
        ctrl = CType(sender, Label)
        slot = CInt(ctrl.Tag)
        If statusopen = False Then Exit Sub

        If outputflags(statusoffset + slot) = False Then Exit Sub

        ' Restores the configured colour that refreshoutputs set, since only configured outputs
        ' reach this line.
        labels(slot).BackColor = METALCOLORS.DARKMETAL
        Label21.Text = String.Empty

    End Sub

    Private Sub mousedownhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ctrl As Label
        Dim slot As Integer
        ctrl = CType(sender, Label)
        slot = CInt(ctrl.Tag)
        If statusopen = False Then Exit Sub

        If outputflags(statusoffset + slot) = False Then Exit Sub

        ' Left and right buttons map to the two forms of Activate; other buttons do nothing.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            RaiseEvent Activate(statusoffset + slot + 1, CInt(NumericUpDown1.Value), True)
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            RaiseEvent Activate(statusoffset + slot + 1, -1, False)
        End If

    End Sub


    Private Sub userinitialize()
        ' This must run after InitializeComponent creates the labels and before the handle is
        ' created, because OnHandleCreated and refreshoutputs index this array.
        labels = New Label() {Label1_0, Label1_1, Label1_2, Label1_3}
        Dim cnt As Integer
        For cnt = 0 To LABELCOUNT - 1
            AddHandler labels(cnt).MouseEnter, AddressOf Me.mouseenterhandler
            AddHandler labels(cnt).MouseLeave, AddressOf Me.mouseleavehandler
            AddHandler labels(cnt).MouseDown, AddressOf Me.mousedownhandler
        Next
    End Sub

    ''' <summary>
    ''' Detaches the same three handlers that userinitialize attached.
    ''' </summary>
    Private Sub userdispose()
        Dim cnt As Integer
        For cnt = 0 To LABELCOUNT - 1
            RemoveHandler labels(cnt).MouseEnter, AddressOf Me.mouseenterhandler
            RemoveHandler labels(cnt).MouseLeave, AddressOf Me.mouseleavehandler
            RemoveHandler labels(cnt).MouseDown, AddressOf Me.mousedownhandler
        Next

    End Sub

    Private Sub IcImageBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox1.MouseDown
        If statusopen = False Then Exit Sub

        ' Output 1 is already in the first slot; scrolling further back would index below zero.
        If statusoffset = 0 Then Exit Sub

        statusoffset -= 1
        Call refreshoutputs()

    End Sub

    Private Sub IcImageBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles IcImageBox2.MouseDown
        If statusopen = False Then Exit Sub

        ' Stops once output 8 is in the last slot, which keeps statusoffset + 3 within the arrays.
        If statusoffset = OUTPUTS - OUTPUTPAGE Then Exit Sub

        statusoffset += 1
        Call refreshoutputs()
    End Sub

End Class
