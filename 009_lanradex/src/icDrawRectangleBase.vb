' Plain control that fills every repainted area with its BackColor, all drawing done in OnPaint;
' cDrawRectangle uses four of them as rectangle edges.
Option Explicit On
Option Strict On
Imports System.Drawing
Imports System.Windows.Forms
Public Class icDrawRectangleBase
    Inherits System.Windows.Forms.Control

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim fillbrush As SolidBrush

        fillbrush = New SolidBrush(Me.BackColor)
        e.Graphics.FillRectangle(fillbrush, e.ClipRectangle)
        fillbrush.Dispose()
    End Sub
End Class
