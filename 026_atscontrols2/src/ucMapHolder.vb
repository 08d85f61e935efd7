''' <summary>
''' Holds a map window pinned into the live view: a caption strip over a body in which the map
''' form, made non-top-level by its owner, fills the space. The caption text is "left|right".
''' </summary>
Public Class ucMapHolder
    Inherits UserControl

    Private Const CAPTIONHEIGHT As Integer = 16

    Private ReadOnly body As New Panel
    Private map As Form
    Private captionleft As String = ""
    Private captionright As String = ""

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        body.Bounds = New Rectangle(1, CAPTIONHEIGHT, Width - 2, Height - CAPTIONHEIGHT - 1)
        body.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
        Controls.Add(body)
    End Sub

    ''' <summary>Hosts the form (TopLevel already False) in the body, without border, filling it.</summary>
    Public Sub SetMap(ByVal map As Form)
        ResetMap()
        Me.map = map
        map.FormBorderStyle = FormBorderStyle.None
        map.Dock = DockStyle.Fill
        body.Controls.Add(map)
        map.Show()
    End Sub

    ''' <summary>Lets go of the hosted form; its owner makes it a window again.</summary>
    Public Sub ResetMap()
        If map Is Nothing Then Return
        If body.Controls.Contains(map) Then body.Controls.Remove(map)
        map.Dock = DockStyle.None
        map = Nothing
    End Sub

    Public Sub SetCaptionText(ByVal text As String)
        Dim parts() As String = If(text, "").Split("|"c)
        captionleft = parts(0)
        captionright = If(parts.Length > 1, parts(1), "")
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        Dim caption As New Rectangle(0, 0, Width, CAPTIONHEIGHT)
        Using fill As New SolidBrush(METALCOLORS.DIMMETAL)
            g.FillRectangle(fill, caption)
        End Using
        DrawBevel(g, caption, False)
        caption.Inflate(-4, 0)
        DrawText(g, captionleft, Font, caption, True, True, StringAlignment.Near)
        DrawText(g, captionright, Font, caption, False, True, StringAlignment.Far)
        Using dark As New Pen(darkedge)
            g.DrawRectangle(dark, 0, 0, Width - 1, Height - 1)
        End Using
    End Sub

End Class
