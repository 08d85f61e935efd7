''' <summary>
''' The video wall as a grid of monitors, numbered from 1 row by row. A monitor is active or not
''' and shows 1, 4 or 9 submonitors (submode 0, 1 or 2); each submonitor holds a device of a
''' server (server ids from 1, 0 for none). In Edit mode a click selects an active monitor and
''' its submonitor, a double click raises MonitorDoubleClickEx. The control sizes itself to the
''' grid: each monitor is MONITORWIDTH x MONITORHEIGHT times Ratio.
''' </summary>
Public Class ucVideoWall
    Inherits UserControl

    Public Enum ModeEnum
        View = 0
        Edit = 1
    End Enum

    ''' <summary>
    ''' The size of a monitor in pixels before Ratio and the DPI factors are applied; SPACING is the
    ''' gap around and between monitors.
    ''' </summary>
    Private Const MONITORWIDTH As Integer = 64
    Private Const MONITORHEIGHT As Integer = 48
    Private Const MAXSUBMONITORS As Integer = 9
    Private Const SPACING As Integer = 4

    ''' <summary>
    ''' The event carries no arguments; handlers read SelectedMonitor and SelectedSubMonitor, which
    ''' the preceding mouse down has set.
    ''' </summary>
    Public Event MonitorDoubleClickEx()

    Private Class cMonitor
        Public active As Boolean
        Public submode As Integer
        ''' <summary>
        ''' Both arrays are sized for the largest split, so a change of submode never resizes them;
        ''' entries beyond the current split are kept but not drawn.
        ''' </summary>
        Public servers(MAXSUBMONITORS - 1) As Short
        Public devices(MAXSUBMONITORS - 1) As Short

        ''' <summary>1 for an undivided monitor, else 4 or 9.</summary>
        Public ReadOnly Property submonitors() As Integer
            Get
                ' submode is clamped to 0 to 2 before squaring, so submode 1 gives (1 + 1)^2 = 4,
                ' 5 gives 9 and -1 gives 1.
                Return (Math.Max(0, Math.Min(2, submode)) + 1) ^ 2
            End Get
        End Property
    End Class

    Private modeproperty As ModeEnum
    ''' <summary>
    ''' The setter ignores values that are not positive, so the ratio stays above 0.
    ''' </summary>
    Private ratioproperty As Single = 1
    Private columns As Integer
    Private rows As Integer
    ''' <summary>
    ''' Monitor id n is element n - 1; the array starts empty, so painting and clicks do nothing
    ''' until SetMode has run.
    ''' </summary>
    Private monitors() As cMonitor = {}
    Private selectedmonitorproperty As Integer
    Private selectedsubmonitorproperty As Integer
    ''' <summary>
    ''' The nesting depth of BeginUpdate calls; redraw repaints only while it is 0.
    ''' </summary>
    Private updating As Integer

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    Public Property Mode() As ModeEnum
        Get
            Return modeproperty
        End Get
        Set(ByVal value As ModeEnum)
            modeproperty = value
            ' In a single-line If both statements after Then are conditional, so leaving Edit mode
            ' clears the whole selection.
            If value <> ModeEnum.Edit Then selectedmonitorproperty = 0 : selectedsubmonitorproperty = 0
            Invalidate()
        End Set
    End Property

    Public Property Ratio() As Single
        Get
            Return ratioproperty
        End Get
        Set(ByVal value As Single)
            If value > 0 Then ratioproperty = value
            ' fitsize runs even when the value was rejected.
            fitsize()
        End Set
    End Property

    ''' <summary>The selected monitor (from 1), 0 for none.</summary>
    Public ReadOnly Property SelectedMonitor() As Integer
        Get
            Return selectedmonitorproperty
        End Get
    End Property

    ''' <summary>The selected submonitor (from 1), 0 on an undivided monitor.</summary>
    Public ReadOnly Property SelectedSubMonitor() As Integer
        Get
            Return selectedsubmonitorproperty
        End Get
    End Property

    ''' <summary>Lays out a wall of columns x rows monitors, all inactive and empty.</summary>
    Public Sub SetMode(ByVal columns As Integer, ByVal rows As Integer)
        Me.columns = Math.Max(0, columns)
        Me.rows = Math.Max(0, rows)
        ' Counts below zero become 0, and zero monitors give an empty array; ReDim without
        ' Preserve drops every previous monitor with its devices.
        ReDim monitors(Me.columns * Me.rows - 1)
        For i As Integer = 0 To monitors.Length - 1
            monitors(i) = New cMonitor
        Next
        selectedmonitorproperty = 0
        selectedsubmonitorproperty = 0
        fitsize()
    End Sub

    Public Sub GetMode(ByRef columns As Integer, ByRef rows As Integer)
        columns = Me.columns
        rows = Me.rows
    End Sub

    Public Sub SetMonitor(ByVal id As Integer, ByVal active As Integer, ByVal submode As Integer)
        Dim monitor As cMonitor = find(id)
        If monitor Is Nothing Then Return
        monitor.active = active <> 0
        ' submode is stored as given; submonitors clamps it when it is read.
        monitor.submode = submode
        ' The selection on this monitor is dropped when it no longer fits: the monitor became
        ' inactive, the chosen submonitor is beyond the new count, or the monitor is now split
        ' with none chosen. Submonitor 7 with a new submode of 1 (4 submonitors) is cleared.
        If id = selectedmonitorproperty AndAlso (Not monitor.active OrElse selectedsubmonitorproperty > monitor.submonitors OrElse (monitor.submonitors > 1 And selectedsubmonitorproperty = 0)) Then
            selectedmonitorproperty = 0
            selectedsubmonitorproperty = 0
        End If
        redraw()
    End Sub

    ''' <summary>Whether the monitor is active (can be switched) and how many submonitors it shows.</summary>
    Public Sub GetMonitor(ByVal id As Integer, ByRef canswitch As Boolean, ByRef submonitors As Integer)
        Dim monitor As cMonitor = find(id)
        canswitch = monitor IsNot Nothing AndAlso monitor.active
        ' An unknown id reports not switchable and 0 submonitors.
        submonitors = If(monitor Is Nothing, 0, monitor.submonitors)
    End Sub

    ''' <summary>Puts a device on a submonitor (1 to 9; 0 is the undivided monitor, kept as 1).</summary>
    Public Sub SetDevice(ByVal monitor As Integer, ByVal submonitor As Integer, ByVal device As Short, ByVal server As Short)
        Dim item As cMonitor = find(monitor)
        ' Submonitor 0 and below share slot 0 with submonitor 1, and numbers above 9 are ignored;
        ' the slot is not checked against the monitor's current split.
        Dim index As Integer = Math.Max(submonitor, 1) - 1
        If item Is Nothing OrElse index >= MAXSUBMONITORS Then Return
        item.servers(index) = server
        item.devices(index) = device
        redraw()
    End Sub

    Public Sub GetDevice(ByVal monitor As Integer, ByVal submonitor As Integer, ByRef server As Short, ByRef device As Short)
        Dim item As cMonitor = find(monitor)
        Dim index As Integer = Math.Max(submonitor, 1) - 1
        ' An unknown monitor or slot reads as server 0 and device 0, the same as an empty
        ' submonitor.
        If item Is Nothing OrElse index >= MAXSUBMONITORS Then
            server = 0
            device = 0
        Else
            server = item.servers(index)
            device = item.devices(index)
        End If
    End Sub

    ''' <summary>Holds the repaints back until the matching EndUpdate.</summary>
    Public Sub BeginUpdate()
        updating += 1
    End Sub

    Public Sub EndUpdate()
        ' An unmatched EndUpdate cannot drive the count below 0; a repaint happens only once the
        ' outermost EndUpdate has run.
        If updating > 0 Then updating -= 1
        redraw()
    End Sub

    Private Function find(ByVal id As Integer) As cMonitor
        ' Valid ids run from 1 to the number of monitors.
        If id < 1 Or id > monitors.Length Then Return Nothing
        Return monitors(id - 1)
    End Function

    Private Sub redraw()
        If updating = 0 Then Invalidate()
    End Sub

    Private Sub fitsize()
        Dim cell As Size = monitorsize()
        ' Each monitor adds its own size plus one gap, plus one more gap at the far edge; 3
        ' columns and 2 rows at Ratio 1 and factor 1 give 3 * (64 + 4) + 4 = 208 by 2 * (48 + 4) +
        ' 4 = 108.
        Size = New Size(columns * (cell.Width + SPACING) + SPACING, rows * (cell.Height + SPACING) + SPACING)
        redraw()
    End Sub

    Private Function monitorsize() As Size
        ' A DPI factor that is not positive is treated as 1.
        Dim fx As Single = If(mMaster.monitordpixfactor > 0, mMaster.monitordpixfactor, 1)
        Dim fy As Single = If(mMaster.monitordpiyfactor > 0, mMaster.monitordpiyfactor, 1)
        Return New Size(CInt(MONITORWIDTH * ratioproperty * fx), CInt(MONITORHEIGHT * ratioproperty * fy))
    End Function

    Private Function monitorbounds(ByVal id As Integer) As Rectangle
        Dim cell As Size = monitorsize()
        ' Monitors run row by row; with 3 columns id 5 is column (4 Mod 3) = 1, row 4 \ 3 = 1.
        ' Math.Max keeps the division defined when columns is 0.
        Dim column As Integer = (id - 1) Mod Math.Max(columns, 1), row As Integer = (id - 1) \ Math.Max(columns, 1)
        Return New Rectangle(SPACING + column * (cell.Width + SPACING), SPACING + row * (cell.Height + SPACING), cell.Width, cell.Height)
    End Function

    ''' <summary>The part of a monitor's rectangle that shows submonitor index (from 0) of n.</summary>
    Private Shared Function subbounds(ByVal r As Rectangle, ByVal index As Integer, ByVal n As Integer) As Rectangle
        ' side is 2 for 4 submonitors and 3 for 9. Integer division can leave a strip at the right
        ' and bottom in no submonitor; a width of 64 split 3 ways gives 21-pixel columns ending at
        ' 63.
        Dim side As Integer = CInt(Math.Sqrt(n))
        Dim w As Integer = r.Width \ side, h As Integer = r.Height \ side
        Return New Rectangle(r.Left + (index Mod side) * w, r.Top + (index \ side) * h, w, h)
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If modeproperty <> ModeEnum.Edit Then Return
        For id As Integer = 1 To monitors.Length
            Dim r As Rectangle = monitorbounds(id)
            If Not r.Contains(e.Location) Then Continue For
            ' A click on an inactive monitor leaves the previous selection as it was.
            If Not monitors(id - 1).active Then Return
            Dim n As Integer = monitors(id - 1).submonitors
            selectedmonitorproperty = id
            ' An undivided monitor keeps submonitor 0, and so does a click in the uncovered strip
            ' of a split monitor.
            selectedsubmonitorproperty = 0
            If n > 1 Then
                For index As Integer = 0 To n - 1
                    If subbounds(r, index, n).Contains(e.Location) Then selectedsubmonitorproperty = index + 1
                Next
            End If
            Invalidate()
            Return
        Next
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        ' The selection checked here is the one left by this click's own mouse down.
        If modeproperty = ModeEnum.Edit And selectedmonitorproperty > 0 Then RaiseEvent MonitorDoubleClickEx()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        For id As Integer = 1 To monitors.Length
            Dim monitor As cMonitor = monitors(id - 1)
            Dim r As Rectangle = monitorbounds(id)
            ' Inactive monitors are drawn in grey and active ones in black.
            Using fill As New SolidBrush(If(monitor.active, Color.Black, METALCOLORS.DIMMETAL))
                g.FillRectangle(fill, r)
            End Using
            Dim n As Integer = monitor.submonitors
            For index As Integer = 0 To n - 1
                Dim s As Rectangle = subbounds(r, index, n)
                ' An undivided monitor is highlighted whole when selected; a split monitor
                ' highlights only the chosen submonitor.
                Dim selected As Boolean = id = selectedmonitorproperty AndAlso (index + 1 = selectedsubmonitorproperty Or n = 1)
                If selected Then
                    Using fill As New SolidBrush(METALCOLORS.METAL)
                        g.FillRectangle(fill, s)
                    End Using
                End If
                Using grid As New Pen(darkedge)
                    g.DrawRectangle(grid, s.Left, s.Top, s.Width - 1, s.Height - 1)
                End Using
                ' A label is drawn only when a server is assigned, as server:device.
                If monitor.servers(index) > 0 Then DrawText(g, monitor.servers(index) & ":" & monitor.devices(index), Font, s, selected, monitor.active, StringAlignment.Center)
            Next
            ' The bevel is drawn one pixel outside the monitor, into the spacing.
            DrawBevel(g, Rectangle.Inflate(r, 1, 1), True)
            ' The monitor number goes in a 12-pixel strip at its top left.
            DrawText(g, id.ToString, Font, New Rectangle(r.Left + 2, r.Top, r.Width, 12), False, monitor.active, StringAlignment.Near)
        Next
    End Sub

End Class
