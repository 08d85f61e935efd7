' Renders a joystick-style pan/tilt pad beside a vertical zoom strip. It turns mouse drags or
' external calls into whole values from -20 to 20 and raises the PanTilt and Zoom events with a
' source code. Mouse handlers and the External methods all go through UpdatePanTilt and
' UpdateZoom, which store the shared value fields, repaint the indicator labels and raise the
' event only on change. OnHandleCreated lays out the crosshair and bar labels and computes the
' step sizes that both the mouse mapping and the paint handlers divide or multiply by. Releasing
' the mouse springs values back to 0; mouse input reports source 2 and Reset reports 0.
Imports System.Drawing.Drawing2D
Imports ixleza

Public Class ucPTZ
    Inherits System.Windows.Forms.UserControl

    Public Event PanTilt(ByVal panvalue As Integer, ByVal tiltvalue As Integer, ByVal source As Integer)
    Public Event Zoom(ByVal zoomvalue As Integer, ByVal source As Integer)

    Dim ptzenabledproperty As Boolean
    ''' <summary>
    ''' Pixel size of one of the 41 cells across Label1; it is zero until OnHandleCreated sets it.
    ''' </summary>
    Dim pantiltstep As Single
    Dim zoomstep As Single
    Dim pantiltcenter As Integer
    Dim zoomcenter As Integer
    ''' <summary>
    ''' Bar pixels drawn per unit of value, so a value of 20 fills a whole half-bar.
    ''' </summary>
    Dim pantiltdrawstep As Single
    Dim zoomdrawstep As Single
    ''' <summary>
    ''' Current values in -20..20; the paint handlers read them to decide which bar to draw and how
    ''' long.
    ''' </summary>
    Dim panvalue As Integer
    Dim tiltvalue As Integer
    Dim zoomvalue As Integer

    ''' <summary>
    ''' True from mouse down to mouse up, and Label1_MouseMove does nothing while it is false.
    ''' </summary>
    Dim mousepantilt As Boolean
    Dim mousezoom As Boolean

    ''' <summary>
    ''' Clamps each magnitude above 20 to 20 with its sign kept, so -35 becomes -20. Calls are
    ''' ignored while the control is disabled, and the caller's source goes through to the event
    ''' unchanged.
    ''' </summary>
    Public Sub ExternalPanTilt(ByVal panvalue As Integer, ByVal tiltvalue As Integer, ByVal source As Integer)
        If Me.Enabled = False Then Exit Sub
        Dim pan As Integer
        Dim tilt As Integer
        pan = panvalue
        tilt = tiltvalue
        If Math.Abs(pan) > 20 Then pan = Math.Sign(pan) * 20
        If Math.Abs(tilt) > 20 Then tilt = Math.Sign(tilt) * 20
        UpdatePanTilt(pan, tilt, source)
    End Sub

    Public Sub ExternalZoom(ByVal zoomvalue As Integer, ByVal source As Integer)
        If Me.Enabled = False Then Exit Sub
        Dim zoom As Integer
        zoom = zoomvalue
        If Math.Abs(zoom) > 20 Then zoom = Math.Sign(zoom) * 20
        UpdateZoom(zoom, source)
    End Sub

    ''' <summary>
    ''' Centres both controls with source 0 and, unlike the External methods, does not check
    ''' Enabled.
    ''' </summary>
    Public Sub Reset()
        UpdatePanTilt(0, 0, 0)
        UpdateZoom(0, 0)
    End Sub

    ''' <summary>
    ''' Layout and step sizes wait for the handle so that the designer sizes of the labels are
    ''' final; every mouse and paint calculation uses the fields set here.
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        Dim x As Integer
        Dim y As Integer
        ' Half of Label1's inner size: a width of 205 gives x = 102, so the one-pixel crosshair
        ' lines and the gap between paired bars sit on the centre.
        x = CInt((Label1.Width - 1) / 2)
        y = CInt((Label1.Height - 1) / 2)
        Label10.Left = Label1.Left + x
        Label10.Width = 1
        Label9.Top = Label1.Top + y
        Label9.Height = 1
        ' Label7 and Label8 form the horizontal pan bar under the pad, each half as wide as the
        ' pad, with a 1 px gap. Label3/Label4 and Label5/Label6 are the vertical bars beside the
        ' pad and the zoom strip.
        Label7.Top = Label1.Top + Label1.Height + 1
        Label7.Width = x
        Label8.Left = Label7.Left + Label7.Width + 1
        Label8.Top = Label7.Top
        Label8.Width = Label7.Width
        Label3.Left = Label1.Left + Label1.Width + 1
        Label3.Height = y
        Label4.Left = Label3.Left
        Label4.Top = Label3.Top + Label3.Height + 1
        Label4.Height = Label3.Height
        Label5.Left = Label2.Left + Label2.Width + 1
        Label5.Height = Label3.Height
        Label6.Left = Label5.Left
        Label6.Top = Label5.Top + Label5.Height + 1
        Label6.Height = Label5.Height
        ' 41 cells give each value from -20 to 20 its own cell, with 0 in the middle; a width of
        ' 205 gives 5 px per cell.
        pantiltstep = CType(Label1.Width / 41, Single)
        pantiltcenter = CInt(Int(Label1.Width / 2))
        pantiltdrawstep = CType(Label7.Width / 20, Single)
        zoomstep = CType(Label2.Height / 41, Single)
        zoomcenter = CInt(Int(Label2.Height / 2))
        zoomdrawstep = CType(Label5.Height / 20, Single)
    End Sub

    Private Sub UpdatePanTilt(ByVal pan As Integer, ByVal tilt As Integer, ByVal source As Integer)
        ' Repeated values, such as a drag within one cell, cause no repaint and no event.
        If panvalue = pan And tiltvalue = tilt Then Exit Sub
        panvalue = pan
        tiltvalue = tilt
        ' The dot and bars repaint synchronously before the event, so handlers see the display
        ' already updated.
        Label1.Refresh()
        Label7.Refresh()
        Label8.Refresh()
        Label3.Refresh()
        Label4.Refresh()
        RaiseEvent PanTilt(panvalue, tiltvalue, source)
    End Sub

    Private Sub UpdateZoom(ByVal zoom As Integer, ByVal source As Integer)
        If zoomvalue = zoom Then Exit Sub
        zoomvalue = zoom
        Label5.Refresh()
        Label6.Refresh()
        RaiseEvent Zoom(zoomvalue, source)
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        ' Running the move handler at once lets a click without any drag set a value.
        mousepantilt = True
        Label1_MouseMove(sender, e)
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If mousepantilt = False Then Exit Sub
        Dim x As Integer
        Dim y As Integer
        ' With a step of 5, e.X = 63 gives cell 12, which becomes pan -8 after the shift by 20.
        ' Clamping keeps positions past the edge at ±20.
        x = CType(Int(e.X / pantiltstep), Integer)
        If x < 0 Then x = 0
        If x > 40 Then x = 40
        y = CType(Int(e.Y / pantiltstep), Integer)
        If y < 0 Then y = 0
        If y > 40 Then y = 40
        x = x - 20
        y = y - 20
        ' Screen Y grows downward, so the sign is flipped to make the top of the pad positive
        ' tilt.
        y = y * -1
        UpdatePanTilt(x, y, 2)
    End Sub

    Private Sub Label1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseUp
        mousepantilt = False
        ' Releasing the button springs the joystick back to the centre.
        UpdatePanTilt(0, 0, 2)
    End Sub

    Private Sub Label2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseDown
        mousezoom = True
        Label2_MouseMove(sender, e)
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        If mousezoom = False Then Exit Sub
        Dim y As Integer
        ' Same 41-cell mapping on Label2's height, with the top as +20 zoom.
        y = CType(Int(e.Y / zoomstep), Integer)
        If y < 0 Then y = 0
        If y > 40 Then y = 40
        y = y - 20
        y = y * -1
        UpdateZoom(y, 2)
    End Sub

    Private Sub Label2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseUp
        mousezoom = False
        UpdateZoom(0, 2)
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        mousepantilt = True
        Label9_MouseMove(sender, e)
    End Sub

    Private Sub Label9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        Dim ne As MouseEventArgs
        ' Moving along the horizontal line replaces Y with pantiltcenter. With width 205 that is
        ' 102, which falls in cell 20, so tilt stays 0 and only pan follows the mouse.
        ne = New MouseEventArgs(e.Button, e.Clicks, e.X, pantiltcenter, e.Delta)
        Label1_MouseMove(Label1, ne)
    End Sub

    Private Sub Label9_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseUp
        mousepantilt = False
        UpdatePanTilt(0, 0, 2)
    End Sub

    Private Sub Label10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseDown
        mousepantilt = True
        Label10_MouseMove(sender, e)
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        Dim ne As MouseEventArgs
        ' Likewise the vertical line fixes X at the centre cell so that only tilt changes.
        ne = New MouseEventArgs(e.Button, e.Clicks, pantiltcenter, e.Y, e.Delta)
        Label1_MouseMove(Label1, ne)
    End Sub

    Private Sub Label10_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseUp
        mousepantilt = False
        UpdatePanTilt(0, 0, 2)
    End Sub

    Private Sub Label7_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label7.Paint
        ' Only negative pan draws here, and positive pan is left to Label8.
        If panvalue >= 0 Then Exit Sub
        Dim w As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label7.Width, Label7.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.FromArgb(0, 255, 0), Color.Black, 0)

        ' Black covers the left part, so the green shows next to the centre and grows leftward.
        ' With width 102 and pan -10, the black covers 51 px and the green covers 51 px.
        w = CType(Label7.Width - Math.Abs(panvalue) * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label7.Width, Label7.Height)
        e.Graphics.FillRectangle(Brushes.Black, 0, 0, w, Label7.Height)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label8_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label8.Paint
        If panvalue <= 0 Then Exit Sub
        Dim w As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label8.Width, Label8.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.Black, Color.FromArgb(0, 255, 0), 0)

        ' The visible part starts at the centre edge and grows rightward: pan 20 gives w equal to
        ' the full width, with no black.
        w = CType(panvalue * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label8.Width, Label8.Height)
        e.Graphics.FillRectangle(Brushes.Black, w, 0, Label8.Width - w, Label8.Height)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label3.Paint
        If tiltvalue <= 0 Then Exit Sub
        Dim h As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label3.Width, Label3.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.FromArgb(0, 255, 0), Color.Black, 90)

        ' Vertical counterpart: black covers the top, so the bar grows upward from the centre.
        ' Tilt 20 gives h 0, which is a full bar.
        h = CType(Label3.Height - tiltvalue * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label3.Width, Label3.Height)
        e.Graphics.FillRectangle(Brushes.Black, 0, 0, Label3.Width, h)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label4.Paint
        If tiltvalue >= 0 Then Exit Sub
        Dim h As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label4.Width, Label4.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.Black, Color.FromArgb(0, 255, 0), 90)

        ' Black starts at h, so the green grows downward from the centre for negative tilt.
        h = CType(-tiltvalue * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label4.Width, Label4.Height)
        e.Graphics.FillRectangle(Brushes.Black, 0, h, Label4.Width, Label4.Height - h)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label5.Paint
        ' Mirrors Label3 for positive zoom, but the length is scaled by pantiltdrawstep, so the
        ' bar's reach depends on the pan bar's width and not on Label5's height.
        If zoomvalue <= 0 Then Exit Sub
        Dim h As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label5.Width, Label5.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.FromArgb(0, 255, 0), Color.Black, 90)

        h = CType(Label5.Height - zoomvalue * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label5.Width, Label5.Height)
        e.Graphics.FillRectangle(Brushes.Black, 0, 0, Label5.Width, h)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label6_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label6.Paint
        If zoomvalue >= 0 Then Exit Sub
        Dim h As Integer
        Dim gradientbrush As LinearGradientBrush
        Dim r As RectangleF

        r = New RectangleF(0, 0, Label6.Width, Label6.Height)
        gradientbrush = New System.Drawing.Drawing2D.LinearGradientBrush(r, Color.Black, Color.FromArgb(0, 255, 0), 90)

        ' Negative zoom grows the green downward from the centre, scaled like Label5.
        h = CType(-zoomvalue * pantiltdrawstep, Integer)

        e.Graphics.FillRectangle(gradientbrush, 0, 0, Label6.Width, Label6.Height)
        e.Graphics.FillRectangle(Brushes.Black, 0, h, Label6.Width, Label6.Height - h)

        gradientbrush.Dispose()
    End Sub

    Private Sub Label1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Label1.Paint
        ' A disabled control shows no dot.
        If Me.Enabled = False Then Exit Sub
        Dim b As SolidBrush
        Dim dot_width As Integer
        Dim dot_height As Integer
        Dim dot_x As Integer
        Dim dot_y As Integer

        b = New SolidBrush(Color.FromArgb(0, 255, 0))

        ' A 6 px dot scaled by the ats factors, separately for each axis.
        dot_width = CType(6 * ats.monitordpixfactor, Integer)
        dot_height = CType(6 * ats.monitordpiyfactor, Integer)

        ' Centres the dot in the value's cell: with step 5 and pan 0, 20*5 + 2.5 - 3 = 99.5, which
        ' rounds to 100.
        dot_x = CType(((panvalue + 20) * pantiltstep) + pantiltstep / 2 - dot_width / 2, Integer)
        ' 20 - tilt counts cells from the top, so tilt 20 lands in the top row and -20 in the
        ' bottom row.
        dot_y = CType(((-(tiltvalue - 20)) * pantiltstep) + pantiltstep / 2 - dot_height / 2, Integer)

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.FillEllipse(b, dot_x, dot_y, dot_width, dot_height)

        b.Dispose()
    End Sub
End Class
