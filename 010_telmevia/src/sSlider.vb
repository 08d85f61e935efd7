' Custom-drawn horizontal slider control that keeps an integer value between Minimum and Maximum
' and shows it as a head image on a track. The value and the head's pixel position (mouseoffset)
' are kept in step. The property setters and resizing convert value to pixels through
' getmouseoffset, and a mouse drag converts pixels back to a value through getvalue. OnPaint draws
' the background, track, optional ticks, a coloured fill up to the head, and then the head image.
' Only a drag raises ValueScroll, and only when the integer value actually changes.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class sSlider
    ''' <summary>
    ''' Raised only from mouse dragging; setting Value in code does not raise it.
    ''' </summary>
    Public Event ValueScroll(ByVal sender As Object)
    Private darkcolor As Color = Color.FromArgb(68, 75, 94)
    Private lightcolor As Color = Color.FromArgb(101, 110, 134)
    Private fillcolor As Color = Color.FromArgb(92, 102, 127)
    Private activecolor1 As Color = Color.FromArgb(127, 185, 239)
    Private activecolor2 As Color = Color.FromArgb(24, 69, 195)
    Private activecolor3 As Color = Color.FromArgb(108, 144, 239)
    Private maximumproperty As Integer
    Private minimumproperty As Integer
    Private valueproperty As Integer
    Private metallookproperty As Boolean
    Private tickfrequencyproperty As Integer
    Private imagesize As Size
    Private mouseinflag As Boolean
    Private mousedownflag As Boolean
    ''' <summary>
    ''' Left edge of the head in pixels, kept within 0 to Width - imagesize.Width, so the head's
    ''' centre sits at indent + mouseoffset on the track.
    ''' </summary>
    Private mouseoffset As Integer
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
        imagesize.Width = 12
        imagesize.Height = 12
        ' The head size is scaled by the monitor factors only when they are positive; width uses
        ' the x factor and height uses the y factor.
        If monitordpixfactor > 0 Then
            imagesize.Width = imagesize.Width * monitordpixfactor
            imagesize.Height = imagesize.Height * monitordpiyfactor
        End If
    End Sub
    Public Property Maximum() As Integer
        Get
            Return maximumproperty
        End Get
        Set(ByVal Value As Integer)
            ' Pushes Minimum below the new Maximum so the range never collapses, for example
            ' Maximum = 5 with Minimum = 5 moves Minimum to 4.
            If Value <= minimumproperty Then minimumproperty = Value - 1
            maximumproperty = Value
            If valueproperty > maximumproperty Then valueproperty = maximumproperty
            mouseoffset = getmouseoffset(valueproperty)
            Me.Refresh()
        End Set
    End Property
    Public Property Minimum() As Integer
        Get
            Return minimumproperty
        End Get
        Set(ByVal Value As Integer)
            ' Mirrors the Maximum setter: the range stays at least one wide, and Value is pulled
            ' into it before the head position is recomputed.
            If Value >= maximumproperty Then maximumproperty = Value + 1
            minimumproperty = Value
            If valueproperty < minimumproperty Then valueproperty = minimumproperty
            mouseoffset = getmouseoffset(valueproperty)
            Me.Refresh()
        End Set
    End Property
    Public Property Value() As Integer
        Get
            Return valueproperty
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values throw instead of clamping, unlike the Minimum and Maximum
            ' setters.
            If Value < minimumproperty Or Value > maximumproperty Then Throw New ArgumentOutOfRangeException
            valueproperty = Value
            ' valueproperty is assigned first because getmouseoffset reads the stored field.
            mouseoffset = getmouseoffset(Value)
            Me.Refresh()
        End Set
    End Property
    Public Property MetalLook() As Boolean
        Get
            Return metallookproperty
        End Get
        Set(ByVal Value As Boolean)
            metallookproperty = Value
            Me.Refresh()
        End Set
    End Property
    Public Property TickFrequency() As Integer
        Get
            Return tickfrequencyproperty
        End Get
        Set(ByVal Value As Integer)
            tickfrequencyproperty = Value
            Me.Refresh()
        End Set
    End Property
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' An empty range (both 0 at creation) would divide by zero in getmouseoffset, so the head
        ' position is left alone.
        If maximumproperty = minimumproperty Then Exit Sub
        mouseoffset = getmouseoffset(valueproperty)
        Me.Invalidate()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Topmost level is one quarter of control height
        Dim topheight As Integer = Me.Height / 4
        Dim indent As Integer = imagesize.Width / 2
        Dim tracktop As Integer = (Me.Height - topheight) / 2
        Dim mypen As Pen
        Dim pixelfactor As Integer = 3
        If monitordpixfactor > 0 Then
            pixelfactor = pixelfactor * monitordpiyfactor
        End If
        ' Draw background
        If metallookproperty = True Then
            Dim newbrush As New SolidBrush(METALCOLORS.DIMMETAL)
            e.Graphics.FillRectangle(newbrush, 0, 0, Me.Width, Me.Height)
            newbrush.Dispose()
        Else
            e.Graphics.FillRectangle(Brushes.DimGray, 0, 0, Me.Width, Me.Height)
        End If
        ' Draw shadow
        mypen = New Pen(darkcolor)
        e.Graphics.DrawLine(mypen, indent, tracktop, Me.Width - indent - 1, tracktop)
        mypen.Dispose()
        ' Draw light lines
        mypen = New Pen(lightcolor)
        e.Graphics.DrawLine(mypen, indent, tracktop + topheight - 1, Me.Width - indent - 1, tracktop + topheight - 1)
        mypen.Dispose()
        ' Draw fill between shadow and light lines
        Dim fillbrush As New SolidBrush(fillcolor)
        ' The track spans from indent to Width - indent, so the head centre can reach both ends.
        e.Graphics.FillRectangle(fillbrush, indent, tracktop + 1, Me.Width - imagesize.Width, topheight - 2)
        fillbrush.Dispose()

        ' Ticks and fill need a non-zero range for their division, so only the plain track is
        ' drawn when the range is empty.
        If maximumproperty = minimumproperty Then Exit Sub
        ' If slider has user defined ticks, draw the ticks if visible
        Dim newpos As Integer
        Dim xperc As Double
        If tickfrequencyproperty > 0 Then
            Dim i As Integer = minimumproperty
            mypen = New Pen(CType(IIf(mouseinflag = True, Color.Gainsboro, Color.Gray), Color))
            ' Do...Loop Until runs at least once, so a tick is always drawn at Minimum, then one
            ' every TickFrequency units until the step passes Maximum. Ticks are pixelfactor
            ' pixels tall at the bottom edge.
            Do
                xperc = (i - minimumproperty) / (maximumproperty - minimumproperty)
                newpos = (Me.Width - imagesize.Width) * xperc
                e.Graphics.DrawLine(mypen, indent + newpos, Me.Height - pixelfactor, indent + newpos, Me.Height)
                i += tickfrequencyproperty
            Loop Until i > maximumproperty
            mypen.Dispose()
        End If
        ' The active fill is three bands from the track start to the head centre: a light top
        ' line, topheight - 4 middle rows, and a bottom line.
        If mouseoffset > 0 Then
            'Draw segments from Left end of slider to position of slider head
            mypen = New Pen(activecolor1)
            e.Graphics.DrawLine(mypen, indent, tracktop + 1, indent + mouseoffset - 1, tracktop + 1)
            mypen.Dispose()

            mypen = New Pen(activecolor2)
            For n As Integer = 0 To topheight - 4 - 1
                e.Graphics.DrawLine(mypen, indent, tracktop + 2 + n, indent + mouseoffset - 1, tracktop + 2 + n)
            Next
            mypen.Dispose()

            mypen = New Pen(activecolor3)
            e.Graphics.DrawLine(mypen, indent, tracktop + topheight - 2, indent + mouseoffset - 1, tracktop + topheight - 2)
            mypen.Dispose()
        End If
        Dim buttonimage As Image
        If metallookproperty = True Then
            If mouseinflag = False Then
                buttonimage = My.Resources.headmetalnormal
            Else
                buttonimage = My.Resources.headmetalhover
            End If
        Else
            If mouseinflag = False Then
                buttonimage = My.Resources.headgreynormal
            Else
                buttonimage = My.Resources.headgreyhover
            End If
        End If
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        Dim imgAttr As New ImageAttributes()
        imgAttr.SetWrapMode(WrapMode.TileFlipXY)
        ' The head is drawn at mouseoffset, centred vertically and stretched to imagesize from the
        ' full source image.
        e.Graphics.DrawImage(buttonimage, New Rectangle(mouseoffset, (Me.Height - imagesize.Height) / 2, imagesize.Width, imagesize.Height), 0, 0, buttonimage.Width, buttonimage.Height, GraphicsUnit.Pixel, imgAttr)
        imgAttr.Dispose()
        ' Each My.Resources access returns a new image, so it is disposed after every paint.
        buttonimage.Dispose()
    End Sub
    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        MyBase.OnMouseEnter(e)
        mouseinflag = True
        Me.Refresh()
    End Sub
    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        mouseinflag = False
        Me.Refresh()
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        mousedownflag = True
        ' Calling OnMouseMove right away makes a click jump the head to the cursor without needing
        ' a drag.
        OnMouseMove(e)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        mousedownflag = False
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If mousedownflag = False Then Exit Sub
        ' Subtracts half the head width so the cursor grabs the head's centre, then clamps to the
        ' same range that mouseoffset keeps.
        Dim mousepos As Integer = e.X - imagesize.Width / 2
        If mousepos < 0 Then mousepos = 0
        If mousepos > Me.Width - imagesize.Width Then mousepos = Me.Width - imagesize.Width
        ' Skips the repaint when the pixel position is unchanged.
        If mousepos = mouseoffset Then Exit Sub
        mouseoffset = mousepos
        Dim newvalue As Integer = getvalue(mousepos)
        Me.Refresh()
        ' Several pixels can round to the same value, so the event fires only when the integer
        ' value changes.
        If newvalue <> valueproperty Then
            valueproperty = newvalue
            RaiseEvent ValueScroll(Me)
        End If
    End Sub
    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        MyBase.OnEnabledChanged(e)
        If Me.Enabled = True Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Maps valueproperty (not the argument) to pixels. For example, with range 0 to 100, value 25,
    ''' Width 112 and a 12-pixel head, the result is (112 - 12) * 0.25 = 25.
    ''' </summary>
    Private Function getmouseoffset(ByVal value As Integer) As Integer
        Dim xperc As Double = (valueproperty - minimumproperty) / (maximumproperty - minimumproperty)
        Dim mouseoffset As Integer = (Me.Width - imagesize.Width) * xperc
        If mouseoffset < 0 Then mouseoffset = 0
        If mouseoffset > Me.Width - imagesize.Width Then mouseoffset = Me.Width - imagesize.Width
        Return mouseoffset
    End Function
    ''' <summary>
    ''' Inverse of getmouseoffset, with rounding on conversion. For example, with range 0 to 10,
    ''' offset 15 and a usable width of 100, the value is 10 * 0.15 = 1.5, which rounds to 2. The
    ''' result is clamped to the range.
    ''' </summary>
    Private Function getvalue(ByVal offset As Integer) As Integer
        Dim xperc As Double = offset / (Me.Width - imagesize.Width)
        Dim value As Integer = (maximumproperty - minimumproperty) * xperc + minimumproperty
        If value < minimumproperty Then value = minimumproperty
        If value > maximumproperty Then value = maximumproperty
        Return value
    End Function
End Class
