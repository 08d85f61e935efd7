' Draws a resizable rectangle outline on a container control out of four thin line controls, one
' per edge, which the user drags to move single edges. The rectangle is held in two forms.
' memoryrectangle is in pixels relative to the clipping rectangle, and sourcerectangle is in
' caller-chosen range units; rectangletransform converts between them once a range is set. A
' caller sets the clipping rectangle and a range, calls AddToControl, then places the rectangle
' with SetRectangle and reads it back with GetRectangle. Edge drags, MoveRelative and container
' resizes rewrite memoryrectangle and redraw the lines through drawrectangle, and only drags raise
' Resize.
Option Explicit On
Option Strict On
Imports solrenor
Partial Public Class cDrawRectangle
    ''' <summary>
    ''' MINSIZE is both the thickness of each line and the smallest width or height that a drag or a
    ''' range-to-pixel transform leaves the rectangle.
    ''' </summary>
    Private Const MINSIZE As Integer = 2
    Private tagproperty As Integer
    Private visibleproperty As Boolean
    Private enabledproperty As Boolean
    Private forecolorproperty As Color
    ''' <summary>
    ''' 0 while no range is set, 1 after SetAbsoluteRange (separate x and y ranges), 2 after
    ''' SetRelativeRange (one range for both axes); with 0, SetRectangle only stores its argument
    ''' and GetRectangle returns an empty rectangle.
    ''' </summary>
    Public rangetype As Integer
    ''' <summary>
    ''' line0 is the top edge, line1 the bottom, line2 the left and line3 the right;
    ''' mousemovehandler picks the edge from the line's Tag, which setcommonproperties sets to these
    ''' same numbers.
    ''' </summary>
    Private line0, line1, line2, line3 As icDrawRectangleBase
    ''' <summary>
    ''' Holds the same four controls as line0 to line3 so loops can treat them alike.
    ''' </summary>
    Private lines(3) As icDrawRectangleBase
    Private container As Control
    ''' <summary>
    ''' Container client size at the last handled resize, used as the old size when the clipping
    ''' rectangle is scaled.
    ''' </summary>
    Private containersize As Size
    ''' <summary>
    ''' Area of the container the rectangle lives in: its X and Y offset the lines on the container,
    ''' and its Width and Height bound drags and scale the range transform.
    ''' </summary>
    Private cliprectangle As Rectangle
    ''' <summary>
    ''' The rectangle in pixels relative to the clipping rectangle's origin; this is what
    ''' drawrectangle draws and what Contains tests.
    ''' </summary>
    Private memoryrectangle As Rectangle
    ''' <summary>
    ''' The rectangle in range units as last passed to SetRectangle or computed by GetRectangle.
    ''' </summary>
    Private sourcerectangle As Rectangle
    Private absoluterangex, absoluterangey As Integer
    Private relativerange As Integer
    ''' <summary>
    ''' True from a press on an enabled line until the button is released; mousemovehandler ignores
    ''' moves otherwise.
    ''' </summary>
    Private drawresize As Boolean
    ''' <summary>
    ''' Pointer position at the press, in the pressed line's own client coordinates.
    ''' </summary>
    Private drawx, drawy As Integer
    ''' <summary>
    ''' Raised only by edge drags that change the rectangle, carrying Tag so one handler shared by
    ''' several rectangles can tell them apart.
    ''' </summary>
    Public Event Resize(ByVal tag As Integer)

    ''' <summary>
    ''' The lines start hidden and MINSIZE square; they only take the rectangle's shape once
    ''' drawrectangle positions them.
    ''' </summary>
    Public Sub New(ByVal color As Color)
        Me.forecolorproperty = color
        Me.line0 = New icDrawRectangleBase
        Me.line1 = New icDrawRectangleBase
        Me.line2 = New icDrawRectangleBase
        Me.line3 = New icDrawRectangleBase
        Me.lines(0) = Me.line0
        Me.lines(1) = Me.line1
        Me.lines(2) = Me.line2
        Me.lines(3) = Me.line3
        setcommonproperties(Me.line0, 0)
        setcommonproperties(Me.line1, 1)
        setcommonproperties(Me.line2, 2)
        setcommonproperties(Me.line3, 3)
    End Sub

    Public Property Tag() As Integer
        Get
            Tag = Me.tagproperty
        End Get
        Set(ByVal value As Integer)
            Me.tagproperty = value
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Visible = Me.visibleproperty
        End Get
        Set(ByVal value As Boolean)
            Me.visibleproperty = value
            ' The lines are shown or hidden where they stand, without being repositioned;
            ' drawrectangle later keeps them matching this value.
            Dim index As Integer
            For index = 0 To 3
                Me.lines(index).Visible = value
            Next index
        End Set
    End Property

    Public Property ForeColor() As System.Drawing.Color
        Get
            ForeColor = Me.forecolorproperty
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.forecolorproperty = value
            Dim index As Integer
            For index = 0 To 3
                Me.lines(index).BackColor = value
            Next index
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = Me.enabledproperty
        End Get
        Set(ByVal value As Boolean)
            Me.enabledproperty = value
            Dim index As Integer
            For index = 0 To 3
                Me.lines(index).Enabled = value
            Next index
        End Set
    End Property

    Public Sub Dispose()
        Dim index As Integer
        For index = 0 To 3
            Me.lines(index).Dispose()
        Next index
    End Sub

    Public Sub SetClippingRectangle(ByVal clip As Rectangle)
        Me.cliprectangle = clip
    End Sub

    ''' <summary>
    ''' With update True, the pixel rectangle is recomputed from the stored range rectangle under
    ''' the new range, but the lines are not moved until the next drawrectangle call.
    ''' </summary>
    Public Sub SetAbsoluteRange(ByVal rangex As Integer, ByVal rangey As Integer, ByVal update As Boolean)
        Me.rangetype = 1
        Me.absoluterangex = rangex
        Me.absoluterangey = rangey
        If update = True Then
            Me.memoryrectangle = rectangletransform(Me.sourcerectangle, 0, Me.absoluterangex, Me.absoluterangey)
        End If
    End Sub

    ''' <summary>
    ''' Unlike SetAbsoluteRange, memoryrectangle is not recomputed here; the new range takes effect
    ''' at the next SetRectangle.
    ''' </summary>
    Public Sub SetRelativeRange(ByVal range As Integer)
        Me.rangetype = 2
        Me.relativerange = range
    End Sub

    ''' <summary>
    ''' Puts the four lines on the container, with the mouse handlers that drag its edges, and
    ''' follows the container's size. RemoveFromControl takes them off again.
    ''' </summary>
    Public Sub AddToControl(ByVal container As Control)
        Dim index As Integer

        Me.container = container
        ' The size is captured before the handler is attached so that the first resize has an old
        ' size to scale from.
        Me.containersize = container.ClientSize
        AddHandler Me.container.SizeChanged, AddressOf sizechangedhandler

        For index = 0 To 3
            AddHandler Me.lines(index).MouseDown, AddressOf mousedownhandler
            AddHandler Me.lines(index).MouseUp, AddressOf mouseuphandler
            AddHandler Me.lines(index).MouseMove, AddressOf mousemovehandler
            Me.container.Controls.Add(Me.lines(index))
        Next index
        ' Raises the lines above the container's other children so the edges stay visible and can
        ' be clicked.
        BringToFront()
    End Sub

    ''' <summary>
    ''' The clipping rectangle scales with the container, and the rectangle is drawn again at the
    ''' same place in range units. A container shrunk to nothing (minimized) changes nothing.
    ''' </summary>
    Private Sub sizechangedhandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim newsize As Size = Me.container.ClientSize
        Dim source As Rectangle

        If newsize.Width = 0 Or newsize.Height = 0 Or Me.containersize.Width = 0 Or Me.containersize.Height = 0 Then Exit Sub
        ' The range-unit rectangle must be read while the clipping rectangle still has its old
        ' size; with no range set, nothing is redrawn and memoryrectangle stays in the old pixels.
        If Me.rangetype <> 0 Then source = GetRectangle()
        ' Each coordinate scales by the new-to-old size ratio, e.g. clip (10,10,400,300) in a
        ' 500x400 container becoming 1000x800 gives clip (20,20,800,600).
        Me.cliprectangle = New Rectangle(CInt(Me.cliprectangle.X * newsize.Width / Me.containersize.Width), _
                                         CInt(Me.cliprectangle.Y * newsize.Height / Me.containersize.Height), _
                                         CInt(Me.cliprectangle.Width * newsize.Width / Me.containersize.Width), _
                                         CInt(Me.cliprectangle.Height * newsize.Height / Me.containersize.Height))
        Me.containersize = newsize
        ' SetRectangle converts the saved range rectangle into the new pixel size and redraws, so
        ' the outline keeps its place relative to the clipping area.
        If Me.rangetype <> 0 Then SetRectangle(source)
    End Sub

    Public Sub RemoveFromControl()
        Dim index As Integer

        ' Does nothing if AddToControl was never called.
        If Me.container Is Nothing Then Exit Sub

        RemoveHandler Me.container.SizeChanged, AddressOf sizechangedhandler

        For index = 0 To 3
            RemoveHandler Me.lines(index).MouseDown, AddressOf mousedownhandler
            RemoveHandler Me.lines(index).MouseUp, AddressOf mouseuphandler
            RemoveHandler Me.lines(index).MouseMove, AddressOf mousemovehandler
            ' The lines are only taken off the container here; Dispose releases them.
            Me.container.Controls.Remove(Me.lines(index))
        Next index
    End Sub

    ''' <summary>
    ''' Stores the range-unit rectangle, converts it to pixels for the current range and clipping
    ''' size, and redraws; e.g. relative range 100 and clip width 400 turn X 25, width 50 into pixel
    ''' X 100, width 200. The range must be nonzero, since CInt cannot convert the infinite or NaN
    ''' quotient.
    ''' </summary>
    Public Sub SetRectangle(ByVal rectangle As Rectangle)
        Me.sourcerectangle = rectangle
        If Me.rangetype = 0 Then Exit Sub
        Select Case Me.rangetype
            Case 1
                Me.memoryrectangle = rectangletransform(rectangle, 0, Me.absoluterangex, Me.absoluterangey)
            Case 2
                Me.memoryrectangle = rectangletransform(rectangle, 0, Me.relativerange, Me.relativerange)
        End Select
        drawrectangle()
    End Sub

    ''' <summary>
    ''' Converts the pixel rectangle back to range units and also stores the result as
    ''' sourcerectangle, so a later SetAbsoluteRange with update starts from the dragged position;
    ''' e.g. pixel X 100 in a 400-wide clip with range 100 gives 25.
    ''' </summary>
    Public Function GetRectangle() As Rectangle
        Select Case Me.rangetype
            Case 1
                GetRectangle = rectangletransform(Me.memoryrectangle, 1, Me.absoluterangex, Me.absoluterangey)
            Case 2
                GetRectangle = rectangletransform(Me.memoryrectangle, 1, Me.relativerange, Me.relativerange)
        End Select
        If Me.rangetype <> 0 Then sourcerectangle = GetRectangle
    End Function

    ''' <summary>
    ''' x and y are relative to the clipping rectangle's origin, not the container's; a hidden or
    ''' disabled rectangle returns False.
    ''' </summary>
    Public Function Contains(ByVal x As Integer, ByVal y As Integer) As Boolean
        If Me.visibleproperty = False Then Exit Function
        If Me.enabledproperty = False Then Exit Function
        Return memoryrectangle.Contains(x, y)
    End Function

    ''' <summary>
    ''' Moves without resizing, clamped inside the clipping area; e.g. X 280, width 100, dx 50 in a
    ''' 400-wide clip gives 330, which is pulled back to 300. No Resize event is raised.
    ''' </summary>
    Public Sub MoveRelative(ByVal dx As Integer, ByVal dy As Integer)
        Dim newx As Integer
        Dim newy As Integer

        newx = Me.memoryrectangle.X + dx
        newy = Me.memoryrectangle.Y + dy
        If newx < 0 Then newx = 0
        If newx + Me.memoryrectangle.Width > Me.cliprectangle.Width Then newx = Me.cliprectangle.Width - Me.memoryrectangle.Width
        If newy < 0 Then newy = 0
        If newy + Me.memoryrectangle.Height > Me.cliprectangle.Height Then newy = Me.cliprectangle.Height - Me.memoryrectangle.Height

        If newx <> Me.memoryrectangle.X Or newy <> Me.memoryrectangle.Y Then
            Me.memoryrectangle.X = newx
            Me.memoryrectangle.Y = newy
            drawrectangle()
        End If
    End Sub

    Public Sub BringToFront()
        Dim index As Integer

        For index = 0 To 3
            Me.lines(index).BringToFront()
        Next index
    End Sub

    ''' <summary>
    ''' The index becomes the line's Tag, which mousemovehandler reads back to know which edge is
    ''' dragged; top and bottom get the up-down cursor, left and right the left-right cursor.
    ''' </summary>
    Private Sub setcommonproperties(ByVal line As icDrawRectangleBase, ByVal index As Integer)
        line.Name = "line" + cConvert.ToString(index)
        line.Tag = index
        line.Location = New Point(0, 0)
        line.Size = New Size(MINSIZE, MINSIZE)
        line.BackColor = Me.forecolorproperty
        line.Text = String.Empty
        line.Visible = False
        Select Case index
            Case 0, 1
                line.Cursor = Cursors.SizeNS
            Case 2, 3
                line.Cursor = Cursors.SizeWE
        End Select
    End Sub

    Private Sub mousedownhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A press while disabled starts no drag.
        If Me.enabledproperty = False Then Exit Sub
        Me.drawresize = True
        Me.drawx = e.X
        Me.drawy = e.Y
    End Sub

    Private Sub mouseuphandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.drawresize = False
    End Sub

    ''' <summary>
    ''' Each redraw moves the pressed line along with its edge, so the pointer returns to
    ''' drawx/drawy relative to the line. e.X - drawx and e.Y - drawy are therefore the movement
    ''' since the last redraw, not since the press. E.g. with a press at y 1, moving 5 down gives
    ''' e.Y 6; the top edge moves 5 and the line moves 5 with it.
    ''' </summary>
    Private Sub mousemovehandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim line As icDrawRectangleBase
        Dim moveorigin As Point
        Dim moveheight As Integer
        Dim movewidth As Integer

        If Me.drawresize = False Then Exit Sub
        line = DirectCast(sender, icDrawRectangleBase)

        Select Case CInt(line.Tag)
            ' Top edge moves and the bottom stays fixed: Y 50, height 40 dragged up 10 gives Y 40,
            ' height 50. The top stops at 0 and at MINSIZE above the bottom.
            Case 0
                moveorigin.X = Me.memoryrectangle.X
                moveorigin.Y = Me.memoryrectangle.Y + e.Y - Me.drawy
                If moveorigin.Y < 0 Then moveorigin.Y = 0
                movewidth = Me.memoryrectangle.Width
                moveheight = Me.memoryrectangle.Height + Me.memoryrectangle.Top - moveorigin.Y
                If moveheight < MINSIZE Then
                    moveorigin.Y = Me.memoryrectangle.Y + Me.memoryrectangle.Height - MINSIZE
                    moveheight = MINSIZE
                End If
            ' Bottom edge moves with the top fixed; the bottom stops at the clipping height and
            ' the height at MINSIZE.
            Case 1
                moveorigin.X = Me.memoryrectangle.X
                moveorigin.Y = Me.memoryrectangle.Y
                movewidth = Me.memoryrectangle.Width
                moveheight = Me.memoryrectangle.Height + e.Y - Me.drawy
                If moveorigin.Y + moveheight > Me.cliprectangle.Height Then moveheight = Me.cliprectangle.Height - moveorigin.Y
                If moveheight < MINSIZE Then moveheight = MINSIZE
            ' Left edge, mirroring the top edge: the right side stays fixed, X stops at 0 and at
            ' MINSIZE left of the right side.
            Case 2
                moveorigin.X = Me.memoryrectangle.X + e.X - Me.drawx
                moveorigin.Y = Me.memoryrectangle.Y
                If moveorigin.X < 0 Then moveorigin.X = 0
                movewidth = Me.memoryrectangle.Width + Me.memoryrectangle.X - moveorigin.X
                moveheight = Me.memoryrectangle.Height
                If movewidth < MINSIZE Then
                    moveorigin.X = Me.memoryrectangle.X + Me.memoryrectangle.Width - MINSIZE
                    movewidth = MINSIZE
                End If
            ' Right edge, mirroring the bottom edge: the right side stops at the clipping width
            ' and the width at MINSIZE.
            Case 3
                moveorigin.X = Me.memoryrectangle.X
                moveorigin.Y = Me.memoryrectangle.Y
                movewidth = Me.memoryrectangle.Width + e.X - Me.drawx
                moveheight = Me.memoryrectangle.Height
                If moveorigin.X + movewidth > Me.cliprectangle.Width Then movewidth = Me.cliprectangle.Width - moveorigin.X
                If movewidth < MINSIZE Then movewidth = MINSIZE
        End Select

        ' Only a real change redraws, retakes capture and raises Resize, so moves that hit a limit
        ' cause no events.
        If moveorigin.X <> Me.memoryrectangle.X Or moveorigin.Y <> Me.memoryrectangle.Y Or movewidth <> Me.memoryrectangle.Width Or moveheight <> Me.memoryrectangle.Height Then
            Me.memoryrectangle.X = moveorigin.X
            Me.memoryrectangle.Y = moveorigin.Y
            Me.memoryrectangle.Width = movewidth
            Me.memoryrectangle.Height = moveheight
            drawrectangle()
            ' Hiding the line ended its hold on the pointer (under Mono) while the line still counts itself
            ' captured: the capture is taken anew, so the drag goes on until the button is up.
            line.Capture = False
            line.Capture = True
            RaiseEvent Resize(Me.tagproperty)
        End If
    End Sub

    ''' <summary>
    ''' Places the lines in container coordinates by adding the clipping offset. Top and bottom take
    ''' the rectangle's width and left and right its height, while their thickness stays MINSIZE
    ''' from setcommonproperties. Refresh paints them at once, so a drag shows each step.
    ''' </summary>
    Private Sub drawrectangle()
        Dim index As Integer

        ' Hiding the lines here is what drops the pointer capture that mousemovehandler takes
        ' back.
        For index = 0 To 3
            Me.lines(index).Visible = False
        Next index
        Me.line0.Left = Me.memoryrectangle.X + Me.cliprectangle.X
        Me.line0.Top = Me.memoryrectangle.Y + Me.cliprectangle.Y
        Me.line0.Width = Me.memoryrectangle.Width
        Me.line1.Left = Me.memoryrectangle.X + Me.cliprectangle.X
        ' MINSIZE is the line thickness. It puts the bottom and right lines inside the rectangle.
        Me.line1.Top = Me.memoryrectangle.Y + Me.memoryrectangle.Height - MINSIZE + Me.cliprectangle.Y
        Me.line1.Width = Me.memoryrectangle.Width
        Me.line2.Left = Me.memoryrectangle.X + Me.cliprectangle.X
        Me.line2.Top = Me.memoryrectangle.Y + Me.cliprectangle.Y
        Me.line2.Height = Me.memoryrectangle.Height
        Me.line3.Left = Me.memoryrectangle.X + Me.memoryrectangle.Width - MINSIZE + Me.cliprectangle.X
        Me.line3.Top = Me.memoryrectangle.Y + Me.cliprectangle.Y
        Me.line3.Height = Me.memoryrectangle.Height

        For index = 0 To 3
            Me.lines(index).Visible = Me.visibleproperty
        Next index
        If Me.visibleproperty = True Then
            For index = 0 To 3
                Me.lines(index).Refresh()
            Next index
        End If
    End Sub

#Region " rectangletransform "

    ''' <summary>
    ''' targetmode 0 converts range units to pixels within the clipping size, and 1 converts pixels
    ''' back to range units.
    ''' </summary>
    Private Function rectangletransform(ByVal source As Rectangle, ByVal targetmode As Integer, ByVal rangex As Integer, ByVal rangey As Integer) As Rectangle
        Dim target As Rectangle

        Select Case targetmode
            Case 0
                target.X = CInt(source.X / rangex * Me.cliprectangle.Width)
                target.Width = CInt(source.Width / rangex * Me.cliprectangle.Width)
                target.Y = CInt(source.Y / rangey * Me.cliprectangle.Height)
                target.Height = CInt(source.Height / rangey * Me.cliprectangle.Height)
                ' A coordinate equal to the full range would land just outside, so it is pulled
                ' in. E.g. clip width 400, range 100, X 100, width 0 gives X 400, then 399; the
                ' width is raised to MINSIZE, making Right 401, so X shifts to 398.
                If target.X = Me.cliprectangle.Width Then target.X -= 1
                If target.Y = Me.cliprectangle.Height Then target.Y -= 1
                If target.Right > Me.cliprectangle.Width Then target.Width -= target.Right - Me.cliprectangle.Width
                If target.Bottom > Me.cliprectangle.Height Then target.Height -= target.Bottom - Me.cliprectangle.Height
                If target.Width < MINSIZE Then
                    target.Width = MINSIZE
                    If target.Right > Me.cliprectangle.Width Then
                        target.X -= target.Right - Me.cliprectangle.Width
                        target.Width -= target.Right - Me.cliprectangle.Width
                    End If
                End If
                If target.Height < MINSIZE Then
                    target.Height = MINSIZE
                    If target.Bottom > Me.cliprectangle.Height Then
                        target.Y -= target.Bottom - Me.cliprectangle.Height
                        target.Height -= target.Bottom - Me.cliprectangle.Height
                    End If
                End If
            Case 1
                ' In range units the largest allowed coordinate is range minus 1; e.g. pixel X 0,
                ' width 400 in a 400-wide clip with range 100 gives width 100, which is trimmed to
                ' 99.
                target.X = CInt(source.X / Me.cliprectangle.Width * rangex)
                target.Width = CInt(source.Width / Me.cliprectangle.Width * rangex)
                target.Y = CInt(source.Y / Me.cliprectangle.Height * rangey)
                target.Height = CInt(source.Height / Me.cliprectangle.Height * rangey)
                If target.X = rangex Then target.X -= 1
                If target.Y = rangey Then target.Y -= 1
                If target.Right > rangex - 1 Then target.Width -= target.Right - rangex + 1
                If target.Bottom > rangey - 1 Then target.Height -= target.Bottom - rangey + 1
        End Select
        rectangletransform = target
    End Function

#End Region

End Class
