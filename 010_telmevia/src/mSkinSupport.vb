' Paints a visible tree node's label in an owner-draw handler: a gray box sized to the text, then
' white-smoke text inside it.
Imports System.Drawing
Imports System.Windows.Forms

Public Module mSkinSupport

    Public Sub TreeViewDrawText(ByVal treeview As TreeView, ByVal e As DrawTreeNodeEventArgs)

        Dim rect As Rectangle = e.Bounds
        If e.Node.IsVisible = False Then Exit Sub
        ' The box is the measured text width plus 4 pixels, not the full row.
        rect.Width = e.Graphics.MeasureString(e.Node.Text, treeview.Font).Width + 4
        ' Any nonzero state flag gets the darker fill.
        If e.State <> 0 Then
            e.Graphics.FillRectangle(Brushes.DarkGray, rect)
        Else
            e.Graphics.FillRectangle(Brushes.Gray, rect)
        End If
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        e.Graphics.DrawString(e.Node.Text, treeview.Font, Brushes.WhiteSmoke, rect, sf)
        sf.Dispose()

    End Sub

End Module
