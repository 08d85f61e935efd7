''' <summary>
''' Picks a time span as days, hours, minutes and seconds, one cell each. A click selects a cell;
''' the arrow keys up and down or the mouse wheel step it, digits type into it, left and right
''' move between the cells. The value stays between MinimumSeconds and MaximumDays days.
''' </summary>
Public Class ucTimeSpanPicker
    Inherits UserControl

    ''' <summary>
    ''' The current value; every assignment goes through the Value setter, so it always lies inside
    ''' the range that clamp computes from MaximumDays and MinimumSeconds.
    ''' </summary>
    Private valueproperty As TimeSpan
    Private maximumdaysproperty As Integer = 99
    Private minimumsecondsproperty As Integer
    ''' <summary>
    ''' Index of the selected cell, 0 for days to 3 for seconds; it is the index into units,
    ''' suffixes, part and cell.
    ''' </summary>
    Private field As Integer
    ''' <summary>
    ''' The digits typed into the selected cell so far; clearing it on arrow keys, clicks and loss
    ''' of focus makes the next digit start a new number.
    ''' </summary>
    Private typed As String = ""

    ''' <summary>
    ''' One step of each cell, in cell order, so units(field) is what the arrows and the wheel add
    ''' or take away.
    ''' </summary>
    Private Shared ReadOnly units() As TimeSpan = {TimeSpan.FromDays(1), TimeSpan.FromHours(1), TimeSpan.FromMinutes(1), TimeSpan.FromSeconds(1)}
    Private Shared ReadOnly suffixes() As String = {"d", "h", "m", "s"}

    Public Sub New()
        ' Selectable lets a click give the control focus, and ResizeRedraw repaints the cells when
        ' the width changes.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

    Public Property Value() As TimeSpan
        Get
            Return valueproperty
        End Get
        Set(ByVal value As TimeSpan)
            valueproperty = clamp(value)
            Invalidate()
        End Set
    End Property

    Public Property MaximumDays() As Integer
        Get
            Return maximumdaysproperty
        End Get
        Set(ByVal value As Integer)
            maximumdaysproperty = Math.Max(0, value)
            ' Assigning the value to itself runs it through clamp against the new bound and
            ' repaints; for example 5 days becomes 2 days when MaximumDays is set to 2.
            Me.Value = valueproperty
        End Set
    End Property

    Public Property MinimumSeconds() As Integer
        Get
            Return minimumsecondsproperty
        End Get
        Set(ByVal value As Integer)
            minimumsecondsproperty = Math.Max(0, value)
            Me.Value = valueproperty
        End Set
    End Property

    Private Function clamp(ByVal value As TimeSpan) As TimeSpan
        Dim maximum As TimeSpan = TimeSpan.FromDays(maximumdaysproperty)
        ' The minimum is capped at the maximum so the range never inverts; with MaximumDays 0 and
        ' MinimumSeconds 30 both bounds are zero.
        Dim minimum As TimeSpan = TimeSpan.FromSeconds(Math.Min(minimumsecondsproperty, maximum.TotalSeconds))
        If value < minimum Then Return minimum
        If value > maximum Then Return maximum
        Return value
    End Function

    Private Function part(ByVal index As Integer) As Integer
        Select Case index
            Case 0 : Return valueproperty.Days
            Case 1 : Return valueproperty.Hours
            Case 2 : Return valueproperty.Minutes
            Case Else : Return valueproperty.Seconds
        End Select
    End Function

    Private Function cell(ByVal index As Integer) As Rectangle
        ' The cells share the width equally and the last one takes the remainder; a width of 103
        ' gives w = 25, cells at 0, 25, 50 and 75, the last 28 wide.
        Dim w As Integer = Width \ 4
        Return New Rectangle(index * w, 0, If(index = 3, Width - 3 * w, w), Height)
    End Function

    ''' <summary>Replaces the selected part with a new number, the others kept.</summary>
    Private Sub setpart(ByVal number As Integer)
        Dim old As Integer = part(field)
        ' Adding the difference in units changes only this part unless clamp cuts the result; 1d
        ' 5h with 12 typed into hours adds 7 hours and gives 1d 12h.
        Value = valueproperty + TimeSpan.FromTicks(units(field).Ticks * (number - old))
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            ' The arrow keys are claimed as input keys so they reach OnKeyDown instead of moving
            ' focus to another control.
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right : Return True
        End Select
        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        Select Case e.KeyCode
            ' One step carries into the larger cells, so 0h 59m plus a minute becomes 1h 00m, and
            ' clamp stops the value at the bounds.
            Case Keys.Up : Value = valueproperty + units(field)
            Case Keys.Down : Value = valueproperty - units(field)
            Case Keys.Left : field = Math.Max(0, field - 1)
            Case Keys.Right : field = Math.Min(3, field + 1)
            ' Other keys leave before typed is cleared, so the digits that arrive in OnKeyPress
            ' keep building the number.
            Case Else : Return
        End Select
        typed = ""
        Invalidate()
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Not Char.IsDigit(e.KeyChar) Then Return
        ' Digits build the number of the cell; a hours, minutes or seconds cell holds two digits
        ' (up to its own limit) and the days cell as many as MaximumDays has.
        Dim limit As Integer = If(field = 0, maximumdaysproperty, If(field = 1, 23, 59))
        typed &= e.KeyChar
        ' The digits start over from this one when they outgrow the limit's length or exceed the
        ' limit; in the minutes cell "4" then "7" gives 47, and a further "3" starts again at 3.
        If typed.Length > limit.ToString.Length OrElse CInt(typed) > limit Then typed = e.KeyChar
        ' A single digit can still exceed a small limit, so it is capped; typing 7 into the days
        ' cell with MaximumDays 5 sets 5 days.
        setpart(Math.Min(CInt(typed), limit))
        e.Handled = True
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Taking focus lets the keys reach the control and turns on the highlight of the clicked
        ' cell.
        Focus()
        For i As Integer = 0 To 3
            If cell(i).Contains(e.Location) Then field = i
        Next
        typed = ""
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        ' Math.Sign makes each wheel message one step whatever the size of Delta.
        Value = valueproperty + TimeSpan.FromTicks(units(field).Ticks * Math.Sign(e.Delta))
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        MyBase.OnLostFocus(e)
        typed = ""
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(METALCOLORS.DIMMETAL)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        DrawBevel(g, ClientRectangle, True)
        For i As Integer = 0 To 3
            Dim r As Rectangle = cell(i)
            ' The selected cell is highlighted only while the control has focus.
            If i = field And Focused Then
                Using fill As New SolidBrush(METALCOLORS.METAL)
                    g.FillRectangle(fill, Rectangle.Inflate(r, -2, -2))
                End Using
            End If
            ' Days are shown unpadded and the other cells with two digits, as in 1d 05h 03m 09s.
            DrawText(g, part(i).ToString(If(i = 0, "0", "00")) & suffixes(i), Font, r, i = field And Focused, Enabled, StringAlignment.Center)
        Next
    End Sub

End Class
