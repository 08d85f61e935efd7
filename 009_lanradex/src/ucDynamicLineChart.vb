' Draws a scrolling line chart of integer samples on a black background, refreshed by a timer. Run
' sizes a ring buffer to one sample per horizontal step and starts the timer. ChangeValue stores
' the latest in-range value, and each tick writes that value into the buffer and repaints. The
' Paint handler walks the buffer from the oldest slot to the newest, drawing optional grid lines,
' an optional threshold line and the data segments. Integer.MinValue marks empty slots and "no
' threshold", and Close clears the buffer back to that marker.
Imports System.Drawing.Drawing2D
Imports ixleza

Public Class ucDynamicLineChart

    ''' <summary>
    ''' Used as the top and bottom margin of the plot area and as the unscaled horizontal step
    ''' between samples.
    ''' </summary>
    Private Const BORDERSPACER As Integer = 2

    Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        Me.SetStyle(System.Windows.Forms.ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, True)

        Me.SetStyle(System.Windows.Forms.ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Lower and upper bounds of the plotted range: ChangeValue rejects values outside them, and
    ''' Run derives valuedifference from them, so set both before calling Run.
    ''' </summary>
    Private maxvalueproperty As Integer

    Public Property MaxValue() As Integer
        Get
            Return maxvalueproperty
        End Get
        Set(ByVal value As Integer)
            maxvalueproperty = value
        End Set
    End Property

    Private minvalueproperty As Integer

    Public Property MinValue() As Integer
        Get
            Return minvalueproperty
        End Get
        Set(ByVal value As Integer)
            minvalueproperty = value
        End Set
    End Property

    Private tresholdvalueproperty As Integer

    ''' <summary>
    ''' Run and Close reset this to Integer.MinValue, which Paint treats as "no threshold line", so
    ''' set it after Run for the line to appear.
    ''' </summary>
    Public Property TresholdValue() As Integer
        Get
            Return tresholdvalueproperty
        End Get
        Set(ByVal value As Integer)
            tresholdvalueproperty = value
        End Set
    End Property

    Private showlinesproperty As Boolean

    Public Property ShowLines() As Boolean
        Get
            Return showlinesproperty
        End Get
        Set(ByVal value As Boolean)
            showlinesproperty = value
        End Set
    End Property

#End Region

#Region "Variables"

    ''' <summary>
    ''' Scaled in OnHandleCreated: the pixel distance between samples and between grid lines.
    ''' </summary>
    Private drawpointspacer As Integer
    Private drawlinedifference As Integer
    Private valuedifference As Integer
    Private maximalheight As Integer

    ''' <summary>
    ''' Ring buffer of samples; valueindex is the next slot to overwrite, which makes it the oldest
    ''' sample.
    ''' </summary>
    Private values() As Integer

    Private valuecount As Integer
    Private valueindex As Integer

    ''' <summary>
    ''' Latest accepted value; every tick copies it again, so a value that is not changed keeps
    ''' being repeated across the chart.
    ''' </summary>
    Private valueactual As Integer = Integer.MinValue

    Private running As Boolean

    Private normalpen As New System.Drawing.Pen(Drawing.Color.FromArgb(0, 255, 0))
    Private linespen As New System.Drawing.Pen(Drawing.Color.FromArgb(48, 48, 48))
    Private thresholdpen As New System.Drawing.Pen(Drawing.Color.Yellow)

#End Region

#Region "Control functions"

    Public Sub Run(ByVal refreshinterval As Integer)

        ' VB "/" yields a Double that is rounded on assignment; Width 200 with spacer 2 gives 101
        ' slots, one more than the steps, so that the samples form 100 segments.
        valuecount = (Me.Width / drawpointspacer) + 1
        valuedifference = maxvalueproperty - minvalueproperty
        maximalheight = Me.Height - 2 * BORDERSPACER 'top + bottom

        tresholdvalueproperty = Integer.MinValue

        'initialize

        ReDim values(0 To valuecount - 1)

        For a As Integer = 0 To valuecount - 1
            values(a) = Integer.MinValue
        Next

        'run
        runtimer.Interval = refreshinterval
        runtimer.Enabled = True
        running = True

        ' Only takes effect when 0 lies within MinValue..MaxValue; otherwise valueactual keeps its
        ' previous value.
        ChangeValue(0)

    End Sub

    ''' <summary>
    ''' Stops sampling, empties the buffer and repaints; Paint then only fills black because running
    ''' is False.
    ''' </summary>
    Public Sub Close()

        running = False
        runtimer.Enabled = False

        tresholdvalueproperty = Integer.MinValue

        ReDim values(0 To valuecount - 1)

        'fill with null values

        For a As Integer = 0 To valuecount - 1
            values(a) = Integer.MinValue
        Next

        Me.Refresh()

    End Sub

    Public Sub ChangeValue(ByVal newvalue As Integer)
        ' Out-of-range input is dropped silently and is not clamped.
        If newvalue < minvalueproperty Or newvalue > maxvalueproperty Then Exit Sub
        valueactual = newvalue
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        drawpointspacer = BORDERSPACER
        drawlinedifference = 10

        ' Scaling is applied only when galvefen.monitordpixfactor is positive; the y factor scales
        ' the grid spacing.
        If galvefen.monitordpixfactor > 0 Then
            drawpointspacer *= galvefen.monitordpixfactor
            drawlinedifference *= galvefen.monitordpiyfactor
        End If

        ' Snaps the width down to a multiple of the step so that Run divides evenly; for example,
        ' 203 with step 2 becomes Int(101.5)*2 = 202.
        Me.Width = Int(Me.Width / drawpointspacer) * drawpointspacer

    End Sub

    Private Sub runtimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles runtimer.Tick

        ' Write, then advance with wrap-around, so valueindex again points at the oldest sample
        ' for Paint.
        values(valueindex) = valueactual
        valueindex += 1
        If valueindex = valuecount Then valueindex = 0

        Me.Refresh()

    End Sub

#End Region

#Region "Paint"

    Private Sub ucDynamicLineChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        e.Graphics.FillRectangle(Brushes.Black, e.ClipRectangle)

        If Not running Then Exit Sub

        Dim lineindex As Integer
        Dim nextlineindex As Integer
        Dim startxpos As Integer = 0
        Dim endxpos As Integer = Me.Width
        Dim lineoriginypos As Integer
        Dim lineendypos As Integer
        Dim counter As Integer

        'linesfirst, so pens are on the moving edge

        If showlinesproperty Then
            For counter = 0 To Me.Height / drawlinedifference
                e.Graphics.DrawLine(linespen, startxpos, counter * drawlinedifference, endxpos, counter * drawlinedifference)
            Next
        End If

        ' Maps the value linearly, with MaxValue at the top margin; for example, min 0, max 100,
        ' height 104 gives maximalheight 100, and a threshold of 25 lands at y = (1-0.25)*100+2 =
        ' 77.
        If tresholdvalueproperty > Integer.MinValue Then

            lineoriginypos = (1 - ((tresholdvalueproperty - minvalueproperty) / valuedifference)) * maximalheight + BORDERSPACER
            lineendypos = lineoriginypos

            e.Graphics.DrawLine(thresholdpen, startxpos, lineoriginypos, endxpos, lineendypos)

        End If

        ' Starting at the oldest slot draws the history from left to right, with the newest values
        ' at the right edge.
        lineindex = valueindex
        nextlineindex = valueindex + 1

        If nextlineindex = valuecount Then nextlineindex = 0

        For counter = 0 To valuecount - 1

            ' A segment is drawn only when both of its endpoints hold real samples, so the chart
            ' fills in from the right after Run.
            If values(lineindex) > Integer.MinValue And values(nextlineindex) > Integer.MinValue Then

                startxpos = counter * drawpointspacer
                endxpos = counter * drawpointspacer + drawpointspacer

                lineoriginypos = (1 - ((values(lineindex) - minvalueproperty) / valuedifference)) * maximalheight + BORDERSPACER
                lineendypos = (1 - ((values(nextlineindex) - minvalueproperty) / valuedifference)) * maximalheight + BORDERSPACER

                e.Graphics.DrawLine(normalpen, startxpos, lineoriginypos, endxpos, lineendypos)

            End If

            lineindex += 1
            If lineindex = valuecount Then lineindex = 0

            nextlineindex += 1
            If nextlineindex = valuecount Then nextlineindex = 0

        Next

    End Sub

#End Region

End Class
