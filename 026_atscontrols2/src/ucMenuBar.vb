''' <summary>
''' A strip of tabs. Items are added by key and text, then laid out by Draw; a click on an item
''' asks ValidateClick first (ok starts True) and then selects it and raises MenuClick, also when
''' it is already selected.
''' </summary>
Public Class ucMenuBar
    Inherits UserControl

    Public Event MenuClick(ByVal name As String)
    Public Event ValidateClick(ByVal name As String, ByRef ok As Boolean)

    Private ReadOnly keys As New List(Of String)
    Private ReadOnly texts As New List(Of String)
    Private ReadOnly cells As New List(Of Rectangle)
    Private selected As Integer = -1
    Private hover As Integer = -1

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.DimGray
    End Sub

    ''' <summary>Adds an item, or renames the item of that key.</summary>
    Public Sub AddMenuItem(ByVal key As String, ByVal text As String)
        Dim index As Integer = keys.IndexOf(key)
        If index = -1 Then
            keys.Add(key)
            texts.Add(text)
        Else
            texts(index) = text
        End If
    End Sub

    ''' <summary>Lays the items out from the left, each as wide as its text plus a margin, and repaints.</summary>
    Public Sub Draw()
        cells.Clear()
        Dim x As Integer = 0
        Using g As Graphics = CreateGraphics()
            For Each itemtext In texts
                Dim w As Integer = CInt(g.MeasureString(itemtext, Font).Width) + 24
                cells.Add(New Rectangle(x, 0, w, Height))
                x += w + 1
            Next
        End Using
        Invalidate()
    End Sub

    ''' <summary>Selects the item of that key and raises MenuClick, asking ValidateClick first when validate is True.</summary>
    Public Sub ForceItem(ByVal key As String, ByVal validate As Boolean)
        Dim index As Integer = keys.IndexOf(key)
        If index = -1 Then Return
        If validate Then
            Dim ok As Boolean = True
            RaiseEvent ValidateClick(key, ok)
            If Not ok Then Return
        End If
        selected = index
        Invalidate()
        RaiseEvent MenuClick(key)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Button <> MouseButtons.Left Then Return
        Dim index As Integer = HitTest(cells, e.Location)
        If index > -1 Then ForceItem(keys(index), True)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim index As Integer = HitTest(cells, e.Location)
        If index <> hover Then
            hover = index
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        hover = -1
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        For i As Integer = 0 To cells.Count - 1
            Dim r As Rectangle = cells(i)
            If i = selected Then
                Using fill As New SolidBrush(METALCOLORS.METAL)
                    g.FillRectangle(fill, r)
                End Using
            ElseIf i = hover Then
                Using fill As New SolidBrush(METALCOLORS.DIMMETAL)
                    g.FillRectangle(fill, r)
                End Using
            End If
            ' Tabs are open at the bottom, where the selected one joins the panel below.
            Using light As New Pen(lightedge), dark As New Pen(darkedge)
                g.DrawLine(light, r.Left, r.Top, r.Right - 1, r.Top)
                g.DrawLine(light, r.Left, r.Top, r.Left, r.Bottom - 1)
                g.DrawLine(dark, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
            End Using
            DrawText(g, texts(i), Font, r, i = selected, Enabled, StringAlignment.Center)
        Next
        ' The base line, open under the selected tab.
        Using dark As New Pen(darkedge)
            If selected = -1 OrElse selected >= cells.Count Then
                g.DrawLine(dark, 0, Height - 1, Width, Height - 1)
            Else
                g.DrawLine(dark, 0, Height - 1, cells(selected).Left, Height - 1)
                g.DrawLine(dark, cells(selected).Right - 1, Height - 1, Width, Height - 1)
            End If
        End Using
    End Sub

End Class
