''' <summary>
''' Shows what a joystick does: the pan and tilt as a point on a square pad, the zoom as a bar,
''' and its buttons as numbered lamps (the ones the joystick lacks greyed, the pressed ones lit).
''' Axis values run from -range to range, the range given to Open.
''' </summary>
Public Class ucJoystick
    Inherits UserControl

    Private Const MAXBUTTONS As Integer = 20
    Private Const BUTTONCOLUMNS As Integer = 4

    Private range As Integer = 1
    Private panvalue, tiltvalue, zoomvalue As Integer
    Private ReadOnly available(MAXBUTTONS - 1) As Boolean
    Private ReadOnly pressed(MAXBUTTONS - 1) As Boolean

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.DimGray
    End Sub

    ''' <summary>Starts the display at rest with axes of -range to range.</summary>
    Public Sub Open(ByVal range As Integer)
        Me.range = Math.Max(1, range)
        panvalue = 0 : tiltvalue = 0 : zoomvalue = 0
        Array.Clear(pressed, 0, MAXBUTTONS)
        Invalidate()
    End Sub

    Public Sub PanTilt(ByVal pan As Integer, ByVal tilt As Integer)
        panvalue = pan
        tiltvalue = tilt
        Invalidate()
    End Sub

    Public Sub Zoom(ByVal zoom As Integer)
        zoomvalue = zoom
        Invalidate()
    End Sub

    ''' <summary>Lights or clears button number (from 1).</summary>
    Public Sub Button(ByVal number As Integer, ByVal pressed As Boolean)
        If number < 1 Or number > MAXBUTTONS Then Return
        Me.pressed(number - 1) = pressed
        Invalidate()
    End Sub

    ''' <summary>The buttons the joystick has, by index; Nothing for no joystick.</summary>
    Public Sub EnableButtons(ByVal buttons() As Boolean)
        For i As Integer = 0 To MAXBUTTONS - 1
            available(i) = buttons IsNot Nothing AndAlso i < buttons.Length AndAlso buttons(i)
            If Not available(i) Then pressed(i) = False
        Next
        Invalidate()
    End Sub

    ''' <summary>Where a value of -range to range falls between two pixel positions.</summary>
    Private Function place(ByVal value As Integer, ByVal low As Integer, ByVal high As Integer) As Integer
        Dim fraction As Double = (Math.Max(-range, Math.Min(range, value)) + range) / (2.0 * range)
        Return low + CInt(fraction * (high - low))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        Dim margin As Integer = 8
        Dim side As Integer = Math.Max(16, Math.Min(Height - 2 * margin, Width \ 2))
        Dim pad As New Rectangle(margin, margin, side, side)
        Dim bar As New Rectangle(pad.Right + margin, margin, 16, side)
        Dim lamps As New Rectangle(bar.Right + 2 * margin, margin, Width - bar.Right - 3 * margin, side)

        For Each r In {pad, bar}
            Using fill As New SolidBrush(METALCOLORS.DIMMETAL)
                g.FillRectangle(fill, r)
            End Using
            DrawBevel(g, r, True)
        Next
        Using cross As New Pen(METALCOLORS.METAL)
            g.DrawLine(cross, pad.Left, pad.Top + side \ 2, pad.Right, pad.Top + side \ 2)
            g.DrawLine(cross, pad.Left + side \ 2, pad.Top, pad.Left + side \ 2, pad.Bottom)
        End Using
        ' Tilt up is positive, so it is drawn towards the top.
        Dim x As Integer = place(panvalue, pad.Left + 4, pad.Right - 4)
        Dim y As Integer = place(-tiltvalue, pad.Top + 4, pad.Bottom - 4)
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.FillEllipse(Brushes.WhiteSmoke, x - 4, y - 4, 8, 8)
        Dim z As Integer = place(-zoomvalue, bar.Top + 2, bar.Bottom - 2)
        Dim middle As Integer = bar.Top + bar.Height \ 2
        Using level As New SolidBrush(METALCOLORS.LIGHTMETAL)
            g.FillRectangle(level, bar.Left + 3, Math.Min(z, middle), bar.Width - 6, Math.Max(1, Math.Abs(z - middle)))
        End Using

        Dim rows As Integer = (MAXBUTTONS + BUTTONCOLUMNS - 1) \ BUTTONCOLUMNS
        Dim w As Integer = lamps.Width \ BUTTONCOLUMNS, h As Integer = Math.Min(24, lamps.Height \ rows)
        For i As Integer = 0 To MAXBUTTONS - 1
            Dim r As New Rectangle(lamps.Left + (i Mod BUTTONCOLUMNS) * w + 2, lamps.Top + (i \ BUTTONCOLUMNS) * h + 2, w - 4, h - 4)
            DrawCell(g, r, (i + 1).ToString, Font, pressed(i), available(i))
        Next
    End Sub

End Class
