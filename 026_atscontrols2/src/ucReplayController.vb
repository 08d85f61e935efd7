''' <summary>
''' The replay buttons. The top row: skip back, play backwards, pause, play forwards, skip
''' forwards. The bottom row: slower, the speed, faster, and the skip span (its text set by
''' SetTexts; a click asks for a new span with SkipSetup). Direction is -1, 0 (paused) or 1.
''' </summary>
Public Class ucReplayController
    Inherits UserControl

    ''' <summary>
    ''' Raised with -1 or 1 by the skip cells; how far to skip is left to the handler.
    ''' </summary>
    Public Event Skip(ByVal direction As Integer)
    ''' <summary>
    ''' Carries one row of speeds, for example 1 and 4 for quarter speed, so the handler gets an
    ''' exact ratio.
    ''' </summary>
    Public Event SpeedChanged(ByVal numerator As Integer, ByVal denominator As Integer)
    Public Event DirectionChanged(ByVal direction As Integer)
    Public Event SkipSetup()

    ''' <summary>The speeds as numerator and denominator, slowest first; NORMALSPEED is 1/1.</summary>
    Private Shared ReadOnly speeds(,) As Integer = {{1, 16}, {1, 8}, {1, 4}, {1, 2}, {1, 1}, {2, 1}, {4, 1}, {8, 1}, {16, 1}}
    ''' <summary>
    ''' Index into speeds of the 1/1 row; speed starts here and the Speed cell returns to it.
    ''' </summary>
    Private Const NORMALSPEED As Integer = 4

    ''' <summary>
    ''' The members also serve as indexes into the array from cellbounds and as pressedcell values;
    ''' the first five are laid out left to right by their value, so reordering them moves the
    ''' buttons.
    ''' </summary>
    Private Enum Cells
        SkipBack
        Backward
        Pause
        Forward
        SkipForward
        Slower
        Speed
        Faster
        Span
    End Enum

    Private direction As Integer
    Private speed As Integer = NORMALSPEED
    Private spantext As String = ""
    ''' <summary>
    ''' -1 while no cell is held down.
    ''' </summary>
    Private pressedcell As Integer = -1

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>Back to paused, without DirectionChanged; the caller stops the media itself.</summary>
    Public Sub ResetDirection()
        direction = 0
        Invalidate()
    End Sub

    ''' <summary>The text of the skip span button.</summary>
    Public Sub SetTexts(ByVal text As String)
        spantext = text
        Invalidate()
    End Sub

    Public Function GetSpeed() As Double
        ' Floating division of the row's two values, for example index 2 gives 1 / 4 = 0.25.
        Return speeds(speed, 0) / speeds(speed, 1)
    End Function

    Public Function GetDirection() As Integer
        Return direction
    End Function

    ''' <summary>The cells: five across the top half, then slower, speed and faster in the left half of the bottom and the span in its right half.</summary>
    Private Function cellbounds() As Rectangle()
        ' With Width 200 and Height 60: top 30, w 40, half 100, third 33; SkipForward takes Width
        ' - 4w so rounding leftovers go to the last top cell, and Speed gets half - 2 * third = 34
        ' so the three bottom-left cells fill the left half.
        Dim top As Integer = Height \ 2, w As Integer = Width \ 5, half As Integer = Width \ 2, third As Integer = half \ 3
        Dim r(Cells.Span) As Rectangle
        For i As Integer = Cells.SkipBack To Cells.SkipForward
            r(i) = New Rectangle(i * w, 0, If(i = Cells.SkipForward, Width - 4 * w, w), top)
        Next
        r(Cells.Slower) = New Rectangle(0, top, third, Height - top)
        r(Cells.Speed) = New Rectangle(third, top, half - 2 * third, Height - top)
        r(Cells.Faster) = New Rectangle(half - third, top, third, Height - top)
        r(Cells.Span) = New Rectangle(half, top, Width - half, Height - top)
        Return r
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left Then Return
        ' Remembered so the release can be checked against the same cell.
        pressedcell = HitTest(cellbounds(), e.Location)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        Dim cell As Integer = pressedcell
        ' Cleared before the checks so the highlight goes away even when the release does nothing.
        pressedcell = -1
        Invalidate()
        ' A press that is dragged off its cell before release does nothing.
        If cell = -1 OrElse cell <> HitTest(cellbounds(), e.Location) Then Return
        Select Case CType(cell, Cells)
            Case Cells.SkipBack : RaiseEvent Skip(-1)
            Case Cells.SkipForward : RaiseEvent Skip(1)
            Case Cells.Backward : setdirection(-1)
            Case Cells.Pause : setdirection(0)
            Case Cells.Forward : setdirection(1)
            ' setspeed clamps, so Slower at the slowest row or Faster at the fastest raises
            ' nothing.
            Case Cells.Slower : setspeed(speed - 1)
            Case Cells.Faster : setspeed(speed + 1)
            Case Cells.Speed : setspeed(NORMALSPEED)
            Case Cells.Span : RaiseEvent SkipSetup()
        End Select
    End Sub

    Private Sub setdirection(ByVal value As Integer)
        ' Clicking the direction that is already active raises no DirectionChanged.
        If value = direction Then Return
        direction = value
        Invalidate()
        RaiseEvent DirectionChanged(value)
    End Sub

    Private Sub setspeed(ByVal index As Integer)
        ' Keeps the index within 0 to 8, the rows of speeds.
        index = Math.Max(0, Math.Min(speeds.GetUpperBound(0), index))
        If index = speed Then Return
        speed = index
        Invalidate()
        RaiseEvent SpeedChanged(speeds(index, 0), speeds(index, 1))
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        Dim r() As Rectangle = cellbounds()
        For i As Integer = 0 To r.Length - 1
            ' Besides the cell held down, the cell of the current direction stays lit.
            Dim active As Boolean = i = pressedcell OrElse (i = Cells.Backward And direction = -1) OrElse (i = Cells.Pause And direction = 0) OrElse (i = Cells.Forward And direction = 1)
            ' Shrunk by one pixel on each side, leaving a two pixel gap between neighbouring
            ' cells.
            DrawCell(g, Rectangle.Inflate(r(i), -1, -1), Nothing, Font, active, Enabled)
        Next
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' Whole speeds read "2x" (1/1 reads "1x"), slower ones "1/4".
        Dim speedtext As String = If(speeds(speed, 1) = 1, speeds(speed, 0) & "x", "1/" & speeds(speed, 1))
        DrawText(g, speedtext, Font, r(Cells.Speed), True, Enabled, StringAlignment.Center)
        DrawText(g, spantext, Font, r(Cells.Span), False, Enabled, StringAlignment.Center)
        DrawText(g, "-", Font, r(Cells.Slower), False, Enabled, StringAlignment.Center)
        DrawText(g, "+", Font, r(Cells.Faster), False, Enabled, StringAlignment.Center)
        Using glyph As New SolidBrush(If(Enabled, Color.WhiteSmoke, Color.DimGray))
            triangles(g, glyph, r(Cells.SkipBack), -1, 2)
            triangles(g, glyph, r(Cells.Backward), -1, 1)
            triangles(g, glyph, r(Cells.Forward), 1, 1)
            triangles(g, glyph, r(Cells.SkipForward), 1, 2)
            Dim p As Rectangle = r(Cells.Pause)
            ' Pause bars: with a cell height of 30, s is 7, and each bar is 4 wide and 14 tall,
            ' starting s down; the left bar starts 7 pixels left of centre and the right bar 2
            ' pixels right of it.
            Dim s As Integer = p.Height \ 4
            g.FillRectangle(glyph, p.Left + p.Width \ 2 - s, p.Top + s, s * 2 \ 3, s * 2)
            g.FillRectangle(glyph, p.Left + p.Width \ 2 + s \ 3, p.Top + s, s * 2 \ 3, s * 2)
        End Using
    End Sub

    ''' <summary>One or two triangles pointing left (-1) or right (1) in the middle of a cell.</summary>
    Private Shared Sub triangles(ByVal g As Graphics, ByVal brush As Brush, ByVal r As Rectangle, ByVal pointing As Integer, ByVal count As Integer)
        Dim s As Single = r.Height / 4.0!
        Dim cy As Single = r.Top + r.Height / 2.0!
        For i As Integer = 0 To count - 1
            ' Triangles are spaced 1.2s apart around the centre, so two of them sit 0.6s to either
            ' side and a single one sits on it.
            Dim cx As Single = r.Left + r.Width / 2.0! + (i - (count - 1) / 2.0!) * s * 1.2!
            ' Each triangle is 1.2s wide and 2s tall, with its tip toward pointing.
            g.FillPolygon(brush, {New PointF(cx + pointing * s * 0.6!, cy), New PointF(cx - pointing * s * 0.6!, cy - s), New PointF(cx - pointing * s * 0.6!, cy + s)})
        Next
    End Sub

End Class
