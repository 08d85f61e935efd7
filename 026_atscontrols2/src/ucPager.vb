''' <summary>
''' Pages through TotalItems items, ItemsPerPage at a time: a back arrow, "page / pages" and a
''' forward arrow. Setting the page, or an arrow that moves it, raises AfterChange.
''' </summary>
Public Class ucPager
    Inherits UserControl

    Public Event AfterChange()

    Private totalitemsproperty As Long
    ''' <summary>
    ''' Kept at 1 or more by its setter, so the page count below never divides by zero.
    ''' </summary>
    Private itemsperpageproperty As Integer = 1
    ''' <summary>
    ''' The page is held counted from 1 and kept between 1 and pages by clamp.
    ''' </summary>
    Private pageproperty As Integer = 1

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.DimGray
    End Sub

    ''' <summary>Changing the total keeps the page within the new number of pages, without AfterChange.</summary>
    Public Property TotalItems() As Long
        Get
            Return totalitemsproperty
        End Get
        Set(ByVal value As Long)
            totalitemsproperty = Math.Max(0, value)
            ' Fewer pages may now exist: at page 5 with 10 per page, setting 30 items leaves 3
            ' pages and moves the page to 3.
            pageproperty = clamp(pageproperty)
            Invalidate()
        End Set
    End Property

    Public Property ItemsPerPage() As Integer
        Get
            Return itemsperpageproperty
        End Get
        Set(ByVal value As Integer)
            itemsperpageproperty = Math.Max(1, value)
            ' Same re-clamp as in TotalItems, since a larger page size means fewer pages.
            pageproperty = clamp(pageproperty)
            Invalidate()
        End Set
    End Property

    ''' <summary>The current page, counted from 0 when zerobased, else from 1; setting it raises AfterChange.</summary>
    Public Property Page(ByVal zerobased As Boolean) As Integer
        Get
            Return If(zerobased, pageproperty - 1, pageproperty)
        End Get
        Set(ByVal value As Integer)
            ' A zero-based value is shifted to count from 1 before clamping, so 0 becomes page 1
            ' and anything past the end becomes the last page; AfterChange is raised even when the
            ' page stays the same.
            pageproperty = clamp(If(zerobased, value + 1, value))
            Invalidate()
            RaiseEvent AfterChange()
        End Set
    End Property

    ''' <summary>The number of pages; no items still make one (empty) page.</summary>
    Private ReadOnly Property pages() As Integer
        Get
            ' Rounds up: 25 items at 10 per page give (25 + 9) \ 10 = 3 pages; 0 items give 0,
            ' lifted to 1.
            Return CInt(Math.Max(1, (totalitemsproperty + itemsperpageproperty - 1) \ itemsperpageproperty))
        End Get
    End Property

    Private Function clamp(ByVal value As Integer) As Integer
        Return Math.Min(Math.Max(value, 1), pages)
    End Function

    Private ReadOnly Property backarrow() As Rectangle
        Get
            ' The arrows are squares as wide as the control is high at either end; they serve both
            ' for hit tests and for drawing, and the text goes in the band between them.
            Return New Rectangle(0, 0, Height, Height)
        End Get
    End Property

    Private ReadOnly Property forwardarrow() As Rectangle
        Get
            Return New Rectangle(Width - Height, 0, Height, Height)
        End Get
    End Property

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim target As Integer = pageproperty
        ' A click outside both arrows leaves target unchanged; on a control narrower than twice
        ' its height the squares overlap, and a click inside both cancels out.
        If backarrow.Contains(e.Location) Then target -= 1
        If forwardarrow.Contains(e.Location) Then target += 1
        ' Only a real move goes through the setter, so clicking the back arrow on page 1 raises no
        ' AfterChange.
        If clamp(target) <> pageproperty Then Page(False) = target
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        g.SmoothingMode = SmoothingMode.AntiAlias
        drawarrow(g, backarrow, -1, pageproperty > 1)
        drawarrow(g, forwardarrow, 1, pageproperty < pages)
        Dim middle As New Rectangle(Height, 0, Width - 2 * Height, Height)
        Using brush As New SolidBrush(ForeColor), format As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
            ' Shows "-" with no items, otherwise for example "3 / 7".
            g.DrawString(If(totalitemsproperty = 0, "-", pageproperty & " / " & pages), Font, brush, middle, format)
        End Using
    End Sub

    Private Sub drawarrow(ByVal g As Graphics, ByVal r As Rectangle, ByVal direction As Integer, ByVal active As Boolean)
        ' s is a quarter of the height: the tip sits s past the centre in direction and the base s
        ' behind it, 2s tall; in a 24 pixel square that puts the tip 6 pixels right of centre when
        ' direction is 1.
        Dim cx As Single = r.Left + r.Width / 2.0!, cy As Single = r.Top + r.Height / 2.0!, s As Single = r.Height / 4.0!
        Dim points() As PointF = {New PointF(cx + direction * s, cy), New PointF(cx - direction * s, cy - s), New PointF(cx - direction * s, cy + s)}
        Using brush As New SolidBrush(If(active, ForeColor, darkedge))
            g.FillPolygon(brush, points)
        End Using
    End Sub

End Class
