''' <summary>
''' The recording timeline of the replay view: one row per viewer, the time running left to right
''' over the resolution's span with AbsoluteTime in the middle, and the recorded stretches of each
''' row's device filled in BaseColor. A row's hours come as cRecordRow days (yyyymmdd in the
''' server's time) whose 24 hour words mark each recorded two minutes with one of their 30 low
''' bits. A click moves the time to the clicked point, a drag moves the timeline; either raises
''' AbsoluteTimeChanged with the new time.
''' </summary>
Public Class ucRecStatViewer
    Inherits UserControl

    Public Event AbsoluteTimeChanged(ByVal absolutetime As Date)

    ''' <summary>The spans of the resolution menu, in its order.</summary>
    Private Shared ReadOnly resolutions() As TimeSpan = {TimeSpan.FromSeconds(30), TimeSpan.FromMinutes(2), TimeSpan.FromMinutes(10),
        TimeSpan.FromHours(1), TimeSpan.FromHours(6), TimeSpan.FromHours(12), TimeSpan.FromDays(1), TimeSpan.FromDays(7)}
    Private Const SCALEHEIGHT As Integer = 14
    Private Const SLOTMINUTES As Integer = 2
    Private Const SLOTMASK As UInteger = &H3FFFFFFFUI
    Private Const DRAGTHRESHOLD As Integer = 3

    Private absolutetimeproperty As New Date(2010, 1, 1)
    Private basecolorproperty As Color = Color.SteelBlue
    Private resolution As TimeSpan = TimeSpan.FromHours(1)
    ''' <summary>Per row, the recorded stretches in this computer's local time, sorted by start.</summary>
    Private rows As New List(Of List(Of KeyValuePair(Of Date, Date)))
    Private dragstart As Integer = -1
    Private dragoffset As Integer

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        SetMode(1)
    End Sub

    ''' <summary>The time in the middle of the timeline; setting it raises nothing.</summary>
    Public Property AbsoluteTime() As Date
        Get
            Return absolutetimeproperty
        End Get
        Set(ByVal value As Date)
            absolutetimeproperty = value
            Invalidate()
        End Set
    End Property

    Public Property BaseColor() As Color
        Get
            Return basecolorproperty
        End Get
        Set(ByVal value As Color)
            basecolorproperty = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Shows as many empty rows as the view has viewers.</summary>
    Public Sub SetMode(ByVal count As Integer)
        rows = New List(Of List(Of KeyValuePair(Of Date, Date)))
        For i As Integer = 1 To Math.Max(1, count)
            rows.Add(New List(Of KeyValuePair(Of Date, Date)))
        Next
        Invalidate()
    End Sub

    ''' <summary>Empties every row.</summary>
    Public Sub Clear()
        For Each row In rows
            row.Clear()
        Next
        Invalidate()
    End Sub

    ''' <summary>
    ''' Fills row index with the recorded stretches of device in recordrows, whose days and hours
    ''' are in the time of the server that timezoneinfo describes (this computer's when Nothing).
    ''' </summary>
    Public Sub SetRow(ByVal index As Integer, ByVal recordrows() As cRecordRow, ByVal device As Short, ByVal timezoneinfo As cTimeZoneInfo)
        If index < 0 Or index >= rows.Count Then Return
        Dim stretches As New List(Of KeyValuePair(Of Date, Date))
        If recordrows IsNot Nothing Then
            For Each record In recordrows
                If record Is Nothing OrElse record.deviceid <> device Then Continue For
                Dim day As New Date(record.day \ 10000, (record.day \ 100) Mod 100, record.day Mod 100)
                For hour As Integer = 0 To 23
                    For slot As Integer = 0 To 60 \ SLOTMINUTES - 1
                        If Not recorded(record, hour, slot) Then Continue For
                        Dim start As Date = tolocal(day.AddMinutes(hour * 60 + slot * SLOTMINUTES), timezoneinfo)
                        Dim finish As Date = start.AddMinutes(SLOTMINUTES)
                        ' Adjacent slots join into one stretch.
                        If stretches.Count > 0 AndAlso stretches(stretches.Count - 1).Value = start Then
                            stretches(stretches.Count - 1) = New KeyValuePair(Of Date, Date)(stretches(stretches.Count - 1).Key, finish)
                        Else
                            stretches.Add(New KeyValuePair(Of Date, Date)(start, finish))
                        End If
                    Next
                Next
            Next
        End If
        rows(index) = stretches
        Invalidate()
    End Sub

    ''' <summary>Whether a two-minute slot of an hour is recorded; an extended row marks whole hours with a text other than empty or "0".</summary>
    Private Shared Function recorded(ByVal record As cRecordRow, ByVal hour As Integer, ByVal slot As Integer) As Boolean
        If record.hours IsNot Nothing Then Return ((record.hours(hour) And SLOTMASK) >> slot And 1UI) = 1UI
        Dim text As String = record.hoursex(hour)
        Return Not (String.IsNullOrEmpty(text) OrElse text = "0")
    End Function

    ''' <summary>A time of the server's clock in this computer's local time.</summary>
    Private Shared Function tolocal(ByVal servertime As Date, ByVal timezoneinfo As cTimeZoneInfo) As Date
        If timezoneinfo Is Nothing Then Return servertime
        Dim utc As Date = servertime - timezoneinfo.GetUtcOffset(servertime - timezoneinfo.baseutcoffset)
        Return Date.SpecifyKind(utc, DateTimeKind.Utc).ToLocalTime()
    End Function

    ''' <summary>Shows span across the width.</summary>
    Public Sub SetResolution(ByVal span As TimeSpan)
        If span.Ticks <= 0 Then Return
        resolution = span
        Invalidate()
    End Sub

    ''' <summary>The position of the resolution in the menu's list, that of the nearest span when it is none of them.</summary>
    Public Function GetResolutionIndex() As Integer
        Dim best As Integer = 0
        For i As Integer = 1 To resolutions.Length - 1
            If Math.Abs((resolutions(i) - resolution).Ticks) < Math.Abs((resolutions(best) - resolution).Ticks) Then best = i
        Next
        Return best
    End Function

    ''' <summary>The time at pixel x, with the middle moved by offset pixels.</summary>
    Private Function timeat(ByVal x As Integer, ByVal offset As Integer) As Date
        Return absolutetimeproperty.AddTicks(CLng((x - offset - Width / 2.0) * resolution.Ticks / Math.Max(1, Width)))
    End Function

    Private Function xat(ByVal time As Date) As Single
        Return CSng(Width / 2.0 + (time - absolutetimeproperty).Ticks / resolution.Ticks * Width + dragoffset)
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then dragstart = e.X
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If dragstart = -1 Then Return
        If Math.Abs(e.X - dragstart) >= DRAGTHRESHOLD Or dragoffset <> 0 Then
            dragoffset = e.X - dragstart
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If dragstart = -1 Then Return
        ' A drag takes the time that came under the middle; a click the time under the pointer.
        Dim time As Date = If(dragoffset <> 0, timeat(Width \ 2, e.X - dragstart), timeat(e.X, 0))
        dragstart = -1
        dragoffset = 0
        AbsoluteTime = time
        RaiseEvent AbsoluteTimeChanged(time)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        Dim first As Date = timeat(0, dragoffset), last As Date = timeat(Width, dragoffset)

        ' Rows under the scale, each with its stretches.
        Dim rowheight As Single = (Height - SCALEHEIGHT) / CSng(rows.Count)
        Using fill As New SolidBrush(basecolorproperty), back As New SolidBrush(METALCOLORS.DIMMETAL)
            For i As Integer = 0 To rows.Count - 1
                Dim top As Single = SCALEHEIGHT + i * rowheight
                g.FillRectangle(back, 0, top + 1, Width, rowheight - 2)
                For Each stretch In rows(i)
                    If stretch.Value <= first OrElse stretch.Key >= last Then Continue For
                    Dim x1 As Single = Math.Max(0, xat(stretch.Key)), x2 As Single = Math.Min(Width, xat(stretch.Value))
                    g.FillRectangle(fill, x1, top + 1, Math.Max(1, x2 - x1), rowheight - 2)
                Next
            Next
        End Using

        ' The scale: a tick and a label at every step, the step chosen so labels are some 80 pixels apart.
        Dim steps() As TimeSpan = {TimeSpan.FromSeconds(5), TimeSpan.FromSeconds(15), TimeSpan.FromMinutes(1), TimeSpan.FromMinutes(5), TimeSpan.FromMinutes(15),
            TimeSpan.FromHours(1), TimeSpan.FromHours(3), TimeSpan.FromHours(6), TimeSpan.FromDays(1)}
        Dim stepspan As TimeSpan = steps(steps.Length - 1)
        For Each candidate In steps
            If candidate.Ticks * Width / resolution.Ticks >= 80 Then stepspan = candidate : Exit For
        Next
        Using tick As New Pen(ForeColor), brush As New SolidBrush(ForeColor)
            Dim mark As New Date(first.Ticks - first.Ticks Mod stepspan.Ticks)
            Do While mark <= last
                Dim x As Single = xat(mark)
                g.DrawLine(tick, x, SCALEHEIGHT - 4, x, SCALEHEIGHT)
                Dim label As String = If(stepspan.Ticks >= TimeSpan.TicksPerDay, mark.ToString("d.M."), If(stepspan.Ticks < TimeSpan.TicksPerMinute, mark.ToString("HH:mm:ss"), mark.ToString("HH:mm")))
                g.DrawString(label, Font, brush, x + 2, 0)
                mark += stepspan
            Loop
        End Using
        ' The present time of the replay in the middle.
        Using line As New Pen(Color.WhiteSmoke)
            g.DrawLine(line, Width \ 2 + dragoffset, 0, Width \ 2 + dragoffset, Height)
        End Using
    End Sub

End Class
