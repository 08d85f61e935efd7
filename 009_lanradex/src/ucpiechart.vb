' Draws a two-slice pie from the first two values and brushes given to ShowChart, with a caption
' in Label1 above it. ShowChart stores the data, rebuilds one brush per colour and repaints.
' OnHandleCreated computes a square scaled by the monitor factors and centred below the caption.
' The Paint handler draws nothing until ShowChart has supplied values.
Option Strict On
Option Explicit On

Imports System.Drawing

Imports System.Windows.Forms

Imports ixleza.ats
Imports ixleza.mMisc

Imports solrenor.MCNControl
Imports solrenor.languagehandler
Imports solrenor.messagehandler

Public Class ucPieChart
    Inherits System.Windows.Forms.UserControl

    Dim drawsquarex, drawsquarey, drawhoffset, drawvoffset As Integer

    ''' <summary>
    ''' Only entries 0 and 1 are drawn, so at least two values and two colours are needed.
    ''' </summary>
    Dim chartvalues() As Long

    Dim chartcolors() As Color

    Dim chartbrushes() As SolidBrush

    Dim startangle As Integer

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

    End Sub

    Public Sub ShowChart(ByVal values() As Long, ByVal colors() As Color, ByVal angle As Integer, ByVal caption As String)

        chartvalues = values
        chartcolors = colors
        startangle = angle
        ' Brushes from an earlier call are disposed before being replaced, since each holds a GDI+
        ' resource.
        If chartbrushes IsNot Nothing Then
            For Each oldbrush As SolidBrush In chartbrushes
                If oldbrush IsNot Nothing Then oldbrush.Dispose()
            Next
        End If
        ReDim chartbrushes(UBound(colors))

        Dim cnt As Integer

        For cnt = 0 To UBound(colors)
            chartbrushes(cnt) = New SolidBrush(colors(cnt))
        Next

        Me.Label1.Text = caption

        ' Refresh repaints at once instead of waiting for the next invalidation.
        Me.Refresh()

    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)

        ' A 108 pixel square, scaled by the monitor factors.
        drawsquarex = CInt(108 * monitordpixfactor)
        drawsquarey = CInt(108 * monitordpiyfactor)

        ' Centres the square horizontally, and vertically within the area below Label1; for
        ' example, a width of 150 and a 108 square give drawhoffset 21.
        drawhoffset = CInt((Me.Width - drawsquarex) / 2)
        drawvoffset = CInt(Me.Label1.Height + (Me.Height - Me.Label1.Height - drawsquarey) / 2)

    End Sub

    Private Sub ucPieChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If chartvalues Is Nothing Then Exit Sub

        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

        ' Values 1 and 3 give 90 degrees. If both values are zero nothing is drawn, since the
        ' division would give NaN, which CInt cannot convert.
        If chartvalues(0) + chartvalues(1) = 0 Then Exit Sub
        Dim splitangle As Integer = CInt(chartvalues(0) / (chartvalues(0) + chartvalues(1)) * 360)

        Dim splitcomplementary As Integer = 360 - splitangle

        ' The first slice sweeps clockwise from startangle and the second sweeps counterclockwise
        ' by the remainder, so the two meet at startangle and fill the circle; values 3 and 1 give
        ' sweeps of 270 and -90.
        e.Graphics.FillPie(chartbrushes(0), drawhoffset, drawvoffset, drawsquarex, drawsquarey, startangle, splitangle)
        e.Graphics.FillPie(chartbrushes(1), drawhoffset, drawvoffset, drawsquarex, drawsquarey, startangle, -splitcomplementary)

    End Sub

End Class
