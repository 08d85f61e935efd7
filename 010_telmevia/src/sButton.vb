' Draws a Windows Forms button entirely by hand in three looks (normal, hover and pressed) and can
' make it act as a toggle. The mouse overrides record the look in buttonstatus. OnPaint turns that
' value, plus the checked and frozen flags, into an index from 0 to 2, paints corner pixels and
' edge lines for that look, and stretches the matching slices from four image lists over the rest.
' It then places the icon, text and focus rectangle. When CheckBoxStyle is above 0, Click is
' raised from the mouse-down path with checkedflag set, and OnClick drops every other click, so
' Click fires on press, not on release.
Imports System.Drawing.Imaging

Public Class sButton
    Inherits Button

    ''' <summary>
    ''' Holds the check style: 0 is a plain button, 1 flips Checked on each press, and 2 can only be
    ''' switched on by a click and ignores presses once checked.
    ''' </summary>
    Private checkboxstyleproperty As Integer
    Private checkedproperty As Boolean
    Private frozenproperty As Boolean
    Private drawimagewidth As Integer
    Private drawimageheight As Integer
    ''' <summary>
    ''' Is True only while this class raises OnClick itself. In the toggle styles, OnClick uses it
    ''' to tell those calls apart from the click Button raises on mouse release.
    ''' </summary>
    Private checkedflag As Boolean
    ''' <summary>
    ''' Holds the mouse look: 0 is normal, 1 is the pointer over the button, and 2 is pressed. It is
    ''' used directly as the image index in OnPaint, so it must stay within 0 to 2.
    ''' </summary>
    Private buttonstatus As Integer

    ''' <summary>
    ''' UserPaint with AllPaintingInWmPaint sends all drawing through OnPaint, and OnPaintBackground
    ''' is left empty. Each image list gets its three slices in look order, so position 0, 1 and 2
    ''' match buttonstatus 0, 1 and 2. The icon box starts at 16 by 16 and is scaled by the monitor
    ''' factors when they are positive; a factor of 2 gives 32 by 32.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ImageList1.Images.Add("1", My.Resources.button_left)
        ImageList1.Images.Add("2", My.Resources.button_lefthover)
        ImageList1.Images.Add("3", My.Resources.button_leftpressed)
        ImageList2.Images.Add("1", My.Resources.button_right)
        ImageList2.Images.Add("2", My.Resources.button_righthover)
        ImageList2.Images.Add("3", My.Resources.button_rightpressed)
        ImageList3.Images.Add("1", My.Resources.button_center1)
        ImageList3.Images.Add("2", My.Resources.button_centerhover1)
        ImageList3.Images.Add("3", My.Resources.button_centerpressed1)
        ImageList4.Images.Add("1", My.Resources.button_center2)
        ImageList4.Images.Add("2", My.Resources.button_centerhover2)
        ImageList4.Images.Add("3", My.Resources.button_centerpressed2)
        drawimagewidth = 16
        drawimageheight = 16
        ' Only the x factor is tested, but both sizes are scaled. A factor of 0 or below leaves
        ' the box at 16 by 16.
        If mMaster.monitordpixfactor > 0 Then
            drawimagewidth *= mMaster.monitordpixfactor
            drawimageheight *= mMaster.monitordpiyfactor
        End If
    End Sub

    Public Property CheckBoxStyle() As Integer
        Get
            Return checkboxstyleproperty
        End Get
        Set(ByVal value As Integer)
            checkboxstyleproperty = value
            ' Refresh repaints at once, so a new style shows without waiting for the next paint.
            Refresh()
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return checkedproperty
        End Get
        Set(ByVal value As Boolean)
            ' Sets the field and repaints. While True, OnPaint draws the pressed look whatever the
            ' mouse is doing, unless Frozen is also set.
            checkedproperty = value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Frozen is read only in OnPaint. It forces the normal look and hides the focus rectangle, but
    ''' nothing here stops the button from taking clicks.
    ''' </summary>
    Public Property Frozen() As Boolean
        Get
            Return frozenproperty
        End Get
        Set(ByVal value As Boolean)
            frozenproperty = value
        End Set
    End Property

    ''' <summary>
    ''' Clicks the button from code. Style 0 raises Click straight away. The toggle styles copy the
    ''' mouse-down path: they update checkedproperty, call the base OnMouseDown with a left-button
    ''' press at 0,0, and raise Click with checkedflag set so OnClick lets it through.
    ''' </summary>
    Public Sub PerformClick()
        If checkboxstyleproperty = sButtonCheckStyle.Skin Then
            OnClick(New EventArgs)
            Exit Sub
        End If
        ' Writes the field directly, so the Checked setter and its Refresh are not run here.
        If checkboxstyleproperty = sButtonCheckStyle.CheckBox Then checkedproperty = Not checkedproperty
        ' The Else belongs to the inner If. In style 2, an already checked button returns with no
        ' click, and an unchecked one becomes checked.
        If checkboxstyleproperty = 2 Then If checkedproperty = True Then Exit Sub Else checkedproperty = Not checkedproperty
        ' Calls the base handler, not this class's OnMouseDown, so buttonstatus keeps its value
        ' and the toggle above is not applied a second time.
        MyBase.OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        checkedflag = True
        OnClick(New EventArgs)
        checkedflag = False
    End Sub

    ''' <summary>
    ''' Paints the whole button. It picks the look index, draws the four corner blocks and the top
    ''' and bottom edge lines in that look's greys, and stretches the image slices over the sides
    ''' and middle. It then draws the icon and text (shifted down and right by one pixel when
    ''' pressed) and, when focused, a dotted inner rectangle.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        Dim iconrect As System.Drawing.Rectangle
        Dim stringf As New StringFormat
        Dim brushx As SolidBrush
        Dim frameattributes As ImageAttributes
        Dim focuspen As Pen
        Dim iconattributes As ImageAttributes
        Dim textrect As Rectangle
        Dim x As Integer
        Dim y As Integer
        Dim lookindex As Integer
        Dim iconx As Integer
        Dim icony As Integer
        Dim centeredtextx As Integer
        Dim penx As Pen
        Dim br As SolidBrush

        iconattributes = New ImageAttributes
        ' Returns before drawing anything if the first image list is empty, because every image
        ' lookup below indexes the lists by lookindex.
        If ImageList1.Images.Count = 0 Then Exit Sub
        lookindex = buttonstatus
        ' The order sets priority: checked overrides hover, and frozen overrides both. A frozen,
        ' checked button under the mouse still paints with index 0.
        If checkedproperty Then lookindex = 2
        If frozenproperty Then lookindex = 0
        ' Each case sets, pixel by pixel, the 3 by 2 blocks in all four corners. It then draws two
        ' lines along the top and two along the bottom from x 3 to Width minus 4, leaving the
        ' images to fill rows 2 to Height minus 3.
        Select Case lookindex
            Case 0
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, 0, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(56, 56, 56))
                pevent.Graphics.FillRectangle(brushx, 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, 0, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(121, 121, 121))
                pevent.Graphics.FillRectangle(brushx, 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(193, 193, 193))
                pevent.Graphics.FillRectangle(brushx, 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(27, 27, 27))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(42, 42, 42))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(27, 27, 27))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(8, 7, 3))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(56, 56, 56))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(184, 184, 184))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(102, 102, 102))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(80, 80, 80))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(42, 42, 42))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(27, 27, 27))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(8, 7, 3))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(27, 27, 27))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                penx = New Pen(Color.FromArgb(51, 51, 51))
                pevent.Graphics.DrawLine(penx, 3, 0, Me.Width - 4, 0)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(184, 184, 184))
                pevent.Graphics.DrawLine(penx, 3, 1, Me.Width - 4, 1)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(93, 93, 93))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 2, Me.Width - 4, Me.Height - 2)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(0, 0, 0))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 1, Me.Width - 4, Me.Height - 1)
                penx.Dispose()
            Case 1
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, 0, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(82, 82, 82))
                pevent.Graphics.FillRectangle(brushx, 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(82, 82, 82))
                pevent.Graphics.FillRectangle(brushx, 0, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(144, 144, 144))
                pevent.Graphics.FillRectangle(brushx, 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(218, 218, 218))
                pevent.Graphics.FillRectangle(brushx, 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(30, 30, 30))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(39, 39, 39))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(25, 25, 25))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(3, 3, 3))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(82, 82, 82))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(206, 206, 206))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(126, 126, 126))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(82, 82, 82))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(39, 39, 39))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(25, 25, 25))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(3, 3, 3))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(25, 25, 25))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(105, 105, 105))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                penx = New Pen(Color.FromArgb(58, 58, 58))
                pevent.Graphics.DrawLine(penx, 3, 0, Me.Width - 4, 0)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(218, 218, 218))
                pevent.Graphics.DrawLine(penx, 3, 1, Me.Width - 4, 1)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(58, 58, 58))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 2, Me.Width - 4, Me.Height - 2)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(3, 3, 3))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 1, Me.Width - 4, Me.Height - 1)
                penx.Dispose()
            Case 2
                brushx = New SolidBrush(Color.FromArgb(72, 72, 72))
                pevent.Graphics.FillRectangle(brushx, 0, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(62, 62, 62))
                pevent.Graphics.FillRectangle(brushx, 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(4, 4, 4))
                pevent.Graphics.FillRectangle(brushx, 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(62, 62, 62))
                pevent.Graphics.FillRectangle(brushx, 0, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(72, 72, 72))
                pevent.Graphics.FillRectangle(brushx, 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(0, 0, 0))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(0, 0, 0))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(62, 62, 62))
                pevent.Graphics.FillRectangle(brushx, 0, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(4, 4, 4))
                pevent.Graphics.FillRectangle(brushx, 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(4, 4, 4))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(72, 72, 72))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 0, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(70, 70, 70))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(0, 0, 0))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(0, 0, 0))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 2, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(4, 4, 4))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 3, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(29, 29, 29))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 2, Me.Height - 1, 1, 1)
                brushx.Dispose()
                brushx = New SolidBrush(Color.FromArgb(58, 58, 58))
                pevent.Graphics.FillRectangle(brushx, Me.Width - 1, Me.Height - 1, 1, 1)
                brushx.Dispose()
                penx = New Pen(Color.FromArgb(0, 0, 0))
                pevent.Graphics.DrawLine(penx, 3, 0, Me.Width - 4, 0)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(72, 72, 72))
                pevent.Graphics.DrawLine(penx, 3, 1, Me.Width - 4, 1)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(0, 0, 0))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 2, Me.Width - 4, Me.Height - 2)
                penx.Dispose()
                penx = New Pen(Color.FromArgb(0, 0, 0))
                pevent.Graphics.DrawLine(penx, 3, Me.Height - 1, Me.Width - 4, Me.Height - 1)
                penx.Dispose()
        End Select
        ' Bilinear filtering blends neighbouring source pixels when the slices are stretched. The
        ' TileFlipXY wrap mode makes sampling past a slice edge read mirrored edge pixels, not
        ' empty space, so the stretched edges do not fade.
        pevent.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        frameattributes = New ImageAttributes
        frameattributes.SetWrapMode(Drawing2D.WrapMode.TileFlipXY)
        ' The left and right slices are 3 pixels wide and fill from y 2 to Height minus 3. The top
        ' middle slice covers the upper half and the bottom one the lower half. With Height 24,
        ' the sides span y 2 to 21, the upper middle starts at y 2 with height 10, and the lower
        ' middle starts at y 12 with height 10.
        pevent.Graphics.DrawImage(ImageList1.Images.Item(lookindex), New System.Drawing.Rectangle(0, 2, 3, Me.Height - 4), 0, 0, ImageList1.Images(lookindex).Width, ImageList1.Images(lookindex).Height, GraphicsUnit.Pixel, frameattributes)
        pevent.Graphics.DrawImage(ImageList2.Images.Item(lookindex), New System.Drawing.Rectangle(Me.Width - 3, 2, 3, Me.Height - 4), 0, 0, ImageList2.Images(lookindex).Width, ImageList2.Images(lookindex).Height, GraphicsUnit.Pixel, frameattributes)
        pevent.Graphics.DrawImage(ImageList3.Images.Item(lookindex), New System.Drawing.Rectangle(3, 2, Me.Width - 6, (Me.Height - 4) / 2), 0, 0, ImageList3.Images(lookindex).Width, ImageList3.Images(lookindex).Height, GraphicsUnit.Pixel, frameattributes)
        pevent.Graphics.DrawImage(ImageList4.Images.Item(lookindex), New System.Drawing.Rectangle(3, Me.Height / 2, Me.Width - 6, (Me.Height - 4) / 2), 0, 0, ImageList4.Images(lookindex).Width, ImageList4.Images(lookindex).Height, GraphicsUnit.Pixel, frameattributes)
        frameattributes.Dispose()
        ' A disabled button draws its text in dark grey, not in ForeColor.
        If Me.Enabled Then br = New SolidBrush(Me.ForeColor) Else br = New SolidBrush(Color.DarkGray)
        ' With text, the icon sits 5 pixels from the left. Without text it is centred: width 72
        ' and a 16-pixel icon give iconx 28. It is centred vertically in both cases, so Height 24
        ' gives icony 4.
        If Me.Image IsNot Nothing Then
            If Me.Text <> String.Empty Then
                iconx = 5
            Else
                iconx = (Me.Width - drawimagewidth) / 2
            End If
            icony = (Me.Height - drawimageheight) / 2
        End If
        textrect.X = 0
        textrect.Y = 0
        textrect.Width = Me.Width
        textrect.Height = Me.Height
        ' The pressed look moves the icon and text one pixel right and down so the face looks
        ' pushed in. When there is no Image, iconx and icony are changed but not used.
        If lookindex = 2 Then iconx += 1 : icony += 1 : textrect.X += 1 : textrect.Y += 1
        stringf.Alignment = StringAlignment.Center
        stringf.LineAlignment = StringAlignment.Center
        If Me.Image IsNot Nothing Then
            pevent.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            iconrect = New Rectangle(iconx, icony, drawimagewidth, drawimageheight)
            ' Pixels that are exactly DimGray in the icon are drawn transparent.
            iconattributes.SetColorKey(Color.DimGray, Color.DimGray)
            pevent.Graphics.DrawImage(Me.Image, iconrect, 0, 0, Me.Image.Width, Me.Image.Height, GraphicsUnit.Pixel, iconattributes)
            ' centeredtextx is where the text would start if centred in the whole button. With width 72 and
            ' text 50 pixels wide that is 11.
            centeredtextx = textrect.X + CInt((textrect.Width - pevent.Graphics.MeasureString(Me.Text, Me.Font).Width) / 2)
            pevent.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            ' If the centred text would begin within 2 pixels of the icon's right edge, the text
            ' is moved to start right after the icon and aligned left. From the example above, 11
            ' is below 5 + 16 + 2 = 23, so the text starts at x 21, or at 22 when pressed.
            If centeredtextx < iconx + drawimagewidth + 2 Then textrect.X = iconx + drawimagewidth : stringf.Alignment = StringAlignment.Near
        End If
        pevent.Graphics.DrawString(Me.Text, Me.Font, br, textrect, stringf)
        ' The focus rectangle is inset by an eighth of the height on every side. Height 24 gives
        ' an inset of 3 and a rectangle at 3,3 that is Width minus 7 wide and 17 high.
        If Me.Focused And Not frozenproperty Then
            focuspen = New Pen(Color.Gainsboro)
            focuspen.DashStyle = Drawing2D.DashStyle.Dot
            x = Me.Height / 8
            y = Me.Height / 8
            pevent.Graphics.DrawRectangle(focuspen, x, y, Me.Width - 2 * x - 1, Me.Height - 2 * y - 1)
            focuspen.Dispose()
        End If
        iconattributes.Dispose()
        br.Dispose()
        stringf.Dispose()
    End Sub

    ''' <summary>
    ''' Left empty so the base class does not fill the background before OnPaint, which covers the
    ''' area itself.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        ' Windows' hit test passes a pointer over a disabled child window on to the window under
        ' it; Mono hands the click to the parent instead, so a disabled button goes under the
        ' controls that it covers, and back on top once enabled (fLiveView's disabled SButton2
        ' lies on its Custom buttons button).
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        If Enabled Then BringToFront() Else SendToBack()
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        ' These handlers only record the look. OnMouseUp is the one that calls Refresh explicitly.
        buttonstatus = 1
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        buttonstatus = 0
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Sets the pressed look and applies the toggle rule. For the toggle styles it raises Click
    ''' right away, with checkedflag set, because OnClick will drop the click Button raises on
    ''' release.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
        buttonstatus = 2
        If checkboxstyleproperty = sButtonCheckStyle.CheckBox Then checkedproperty = Not checkedproperty
        ' In style 2, pressing an already checked button returns before the base handler and
        ' before any Click. buttonstatus still stays 2 until the mouse comes up.
        If checkboxstyleproperty = 2 Then If checkedproperty = True Then Exit Sub Else checkedproperty = Not checkedproperty
        MyBase.OnMouseDown(mevent)
        ' The flag is set only around this call, so this Click gets through while the later
        ' release click does not, and each press gives one Click.
        If checkboxstyleproperty > 0 Then checkedflag = True : OnClick(New EventArgs) : checkedflag = False
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
        ' Goes back to the hover look, since the pointer is still over the button when it is
        ' released there. Refresh then shows the change at once.
        buttonstatus = 1
        MyBase.OnMouseUp(mevent)
        Refresh()
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        ' In styles 1 and 2, only clicks raised while checkedflag is True reach the base OnClick
        ' and the Click event. Style 0 lets every click through.
        If checkboxstyleproperty > 0 AndAlso checkedflag = False Then Exit Sub
        MyBase.OnClick(e)
    End Sub

End Class

''' <summary>
''' Names for the CheckBoxStyle values: Skin is style 0, the plain skinned button; CheckBox is
''' style 1, the toggle.
''' </summary>
Public Enum sButtonCheckStyle
    ''' <summary>
    ''' Style 2 has no name here. The class checks against the literal 2 for the button that can
    ''' only be switched on.
    ''' </summary>
    Skin = 0
    CheckBox = 1
End Enum
