' Draws a coloured frame of fixed thickness around one child control by painting onto its
' container's Paint event, with no control of its own. AddToContainer must run before
' SelectControl or DeselectControl, since those invalidate the container. Selecting stores the
' control and spacing and invalidates the container. The paint handler then computes the frame
' from the control's current bounds, so the frame follows the control on each repaint.
Option Explicit On
Option Strict On
Public Class cSelectionRectangle
    Private container As Control
    Private visibleproperty As Boolean
    ''' <summary>
    ''' Thickness of the frame in pixels.
    ''' </summary>
    Private selectionwidth As Integer
    Private selectioncolor As Color
    Private selectedcontrol As Control
    ''' <summary>
    ''' Gap between the control's edge and the inner edge of the frame.
    ''' </summary>
    Private selectionspacing As Integer

    Public Sub New(ByVal width As Integer, ByVal color As Color)
        Me.selectionwidth = width
        Me.selectioncolor = color
    End Sub

    Public Property Visible() As Boolean
        Get
            Visible = Me.visibleproperty
        End Get
        Set(ByVal value As Boolean)
            Me.visibleproperty = value
            If Me.container Is Nothing = False Then
                Me.container.Refresh()
            End If
        End Set
    End Property

    Public Sub AddToContainer(ByVal container As Control)
        Me.container = container
        AddHandler container.Paint, AddressOf containerpaint
    End Sub

    Public Sub RemoveFromContainer()
        If Me.container Is Nothing = False Then
            RemoveHandler Me.container.Paint, AddressOf containerpaint
        End If
    End Sub

    Public Sub SelectControl(ByVal control As Control)
        Me.visibleproperty = True
        Me.selectedcontrol = control
        Me.selectionspacing = 0
        ' Invalidate(False) repaints only the container's own surface, where the frame is drawn,
        ' and leaves its child controls alone.
        Me.container.Invalidate(False)
        If TypeOf Me.container Is Panel Then
            DirectCast(Me.container, Panel).ScrollControlIntoView(control)
        End If
    End Sub

    Public Sub SelectControl(ByVal control As Control, ByVal spacing As Integer)
        Me.visibleproperty = True
        Me.selectedcontrol = control
        Me.selectionspacing = spacing
        Me.container.Invalidate(False)
        If TypeOf Me.container Is Panel Then
            DirectCast(Me.container, Panel).ScrollControlIntoView(control)
        End If
    End Sub

    ''' <summary>
    ''' Here the caller decides whether the container is repainted and whether a Panel scrolls to
    ''' the control.
    ''' </summary>
    Public Sub SelectControl(ByVal control As Control, ByVal spacing As Integer, ByVal forcerefresh As Boolean, ByVal forcescroll As Boolean)
        Me.visibleproperty = True
        Me.selectedcontrol = control
        Me.selectionspacing = spacing
        If forcerefresh Then Me.container.Invalidate(False)
        If forcescroll And TypeOf Me.container Is Panel Then
            DirectCast(Me.container, Panel).ScrollControlIntoView(control)
        End If
    End Sub

    Public Sub DeselectControl(ByVal forcerefresh As Boolean)
        Me.selectedcontrol = Nothing
        If forcerefresh Then Me.container.Invalidate(False)
    End Sub

    ''' <summary>
    ''' Repaints the container only when the frame is showing.
    ''' </summary>
    Public Sub Refresh()
        If Me.visibleproperty = True Then Visible = True
    End Sub

    Private Sub containerpaint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim selectionbounds As Rectangle
        Dim selectionregion As Region
        Dim selectionbrush As SolidBrush

        If Me.visibleproperty = False Then Exit Sub
        If Me.selectedcontrol Is Nothing Then Exit Sub

        ' Left and Top are relative to the control's parent, so the frame lines up only for a
        ' child of the container. E.g. a control at (10,10), 50x20, with width 2 and spacing 1
        ' gives bounds (7,7,56,26).
        selectionbounds.X = Me.selectedcontrol.Left - Me.selectionwidth - Me.selectionspacing
        selectionbounds.Y = Me.selectedcontrol.Top - Me.selectionwidth - Me.selectionspacing
        selectionbounds.Width = Me.selectedcontrol.Width + (Me.selectionwidth * 2) + (Me.selectionspacing * 2)
        selectionbounds.Height = Me.selectedcontrol.Height + (Me.selectionwidth * 2) + (Me.selectionspacing * 2)
        selectionbrush = New SolidBrush(Me.selectioncolor)
        selectionregion = New Region(selectionbounds)
        ' Removing the bounds shrunk by the width on every side leaves a ring that thick; with the
        ' example above the inner hole is (9,9,52,22), leaving a 1-pixel gap.
        selectionregion.Exclude(Rectangle.Inflate(selectionbounds, -Me.selectionwidth, -Me.selectionwidth))
        e.Graphics.FillRegion(selectionbrush, selectionregion)

        selectionregion.Dispose()
        selectionbrush.Dispose()
    End Sub
End Class
