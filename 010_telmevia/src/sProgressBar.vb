''' <summary>
''' A thin, custom-painted progress bar that keeps Minimum below Maximum and clamps Value between
''' them, repainting after each change. When Active, a click or a drag turns the mouse X position
''' into a value and raises Progress. The control does not change Value itself; listeners can assign
''' it, and the setter then clamps it.
''' </summary>
Public Class sProgressBar
    Private activeproperty As Boolean
    Private minimumproperty As Integer = 0
    Private maximumproperty As Integer = 100
    Private valueproperty As Integer
    Private darkcolor As Color = Color.FromArgb(68, 75, 94)
    Private lightcolor As Color = Color.FromArgb(101, 110, 134)
    Private fillcolor As Color = Color.FromArgb(92, 102, 127)
    Private activecolor As Color = Color.FromArgb(108, 144, 239)
    Private mousedownflag As Boolean
    Public Event Progress(ByVal value As Integer, ByVal initial As Boolean)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ' activeproperty is still False at this point, so the cursor always starts as Default.
        If Me.activeproperty = True Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Public Property Active() As Boolean
        Get
            Active = Me.activeproperty
        End Get
        Set(ByVal Value As Boolean)
            If Me.activeproperty = Value Then Return
            Me.activeproperty = Value
            If Value = True Then
                Me.Cursor = Cursors.Hand
            Else
                Me.Cursor = Cursors.Default
            End If
        End Set
    End Property
    Public Property Maximum() As Integer
        Get
            Maximum = Me.maximumproperty
        End Get
        Set(ByVal Value As Integer)
            ' Moves the other bound to keep Minimum below Maximum: with Minimum 0, setting Maximum
            ' to -5 makes Minimum -6. Value is then pulled down into range.
            If Value <= Me.minimumproperty Then Me.minimumproperty = Value - 1
            Me.maximumproperty = Value
            If Me.valueproperty > Value Then Me.valueproperty = Value
            Me.Refresh()
        End Set
    End Property
    Public Property Minimum() As Integer
        Get
            Minimum = Me.minimumproperty
        End Get
        Set(ByVal Value As Integer)
            ' Setting Minimum at or above Maximum raises Maximum to Value + 1, and Value is pushed
            ' up if needed.
            If Value >= Me.maximumproperty Then Me.maximumproperty = Value + 1
            Me.minimumproperty = Value
            If Me.valueproperty < Value Then Me.valueproperty = Value
            Me.Refresh()
        End Set
    End Property
    Public Property Value() As Integer
        Get
            Value = Me.valueproperty
        End Get
        Set(ByVal newvalue As Integer)
            Dim v As Integer = newvalue
            If newvalue < Me.minimumproperty Then v = Me.minimumproperty
            If newvalue > Me.maximumproperty Then v = Me.maximumproperty
            ' Repaints only when the clamped value actually changes.
            If valueproperty = v Then Return
            Me.valueproperty = v
            Me.Refresh()
        End Set
    End Property
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim barheight As Integer = 4
        ' The 4-pixel bar is scaled by monitordpiyfactor, but only when monitordpixfactor is
        ' positive.
        If monitordpixfactor > 0 Then barheight *= monitordpiyfactor
        Dim bartop As Integer = (Me.Height - barheight) / 2
        Dim brush As New SolidBrush(Me.BackColor)
        e.Graphics.FillRectangle(brush, 0, 0, Me.Width, Me.Height)
        brush.Dispose()
        brush = New SolidBrush(Me.fillcolor)
        e.Graphics.FillRectangle(brush, 0, bartop, Me.Width, barheight)
        brush.Dispose()
        Dim pen As New Pen(Me.darkcolor)
        e.Graphics.DrawLine(pen, 0, bartop - 1, Me.Width - 1, bartop - 1)
        e.Graphics.DrawLine(pen, 0, bartop - 1, 0, bartop + barheight)
        pen.Dispose()
        pen = New Pen(Me.lightcolor)
        e.Graphics.DrawLine(pen, Me.Width - 1, bartop, Me.Width - 1, bartop + barheight)
        e.Graphics.DrawLine(pen, 1, bartop + barheight, Me.Width - 1, bartop + barheight)
        pen.Dispose()
        ' Example: Value 25, Minimum 0, Maximum 100 and width 202 give 0.25 × 200 = 50 pixels of
        ' active fill.
        Dim markerwidth As Integer = (Me.valueproperty - Me.minimumproperty) / (Me.maximumproperty - Me.minimumproperty) * (Me.Width - 2)
        brush = New SolidBrush(Me.activecolor)
        e.Graphics.FillRectangle(brush, 1, bartop, markerwidth, barheight)
        brush.Dispose()
    End Sub
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        If activeproperty = False Then Return
        Me.mousedownflag = True
        ' A press raises Progress with initial True. Example: width 102, range 0 to 200, X 50
        ' gives 50/100 × 200 = 100. The result is not clamped.
        RaiseEvent Progress(Me.minimumproperty + e.X / (Me.Width - 2) * (Me.maximumproperty - Me.minimumproperty), True)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        Me.mousedownflag = False
    End Sub
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Me.mousedownflag = False Then Return
        ' Fires only between a press on an active bar and the next release, with initial False.
        RaiseEvent Progress(Me.minimumproperty + e.X / (Me.Width - 2) * (Me.maximumproperty - Me.minimumproperty), False)
    End Sub
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        Me.Refresh()
    End Sub
End Class
