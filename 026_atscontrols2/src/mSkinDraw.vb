''' <summary>
''' The skin's bevels and texts as the controls of this library draw them: the light and dark
''' edge colours of telmevia's frames, WhiteSmoke for active text, LightGray for normal text and
''' DimGray for disabled text.
''' </summary>
Friend Module mSkinDraw

    Friend ReadOnly lightedge As Color = Color.FromArgb(180, 180, 180)
    Friend ReadOnly darkedge As Color = Color.FromArgb(70, 70, 70)

    ''' <summary>
    ''' A raised bevel (light top and left, dark bottom and right), or a sunken one when pressed.
    ''' </summary>
    Friend Sub DrawBevel(ByVal g As Graphics, ByVal r As Rectangle, ByVal sunken As Boolean)
        Using topleft As New Pen(If(sunken, darkedge, lightedge)), bottomright As New Pen(If(sunken, lightedge, darkedge))
            g.DrawLine(topleft, r.Left, r.Top, r.Right - 1, r.Top)
            g.DrawLine(topleft, r.Left, r.Top, r.Left, r.Bottom - 1)
            g.DrawLine(bottomright, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
            g.DrawLine(bottomright, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
        End Using
    End Sub

    ''' <summary>
    ''' A cell of a button strip: METAL when pressed or active, DIMMETAL otherwise, a bevel, and
    ''' its text centred.
    ''' </summary>
    Friend Sub DrawCell(ByVal g As Graphics, ByVal r As Rectangle, ByVal text As String, ByVal font As Font, ByVal active As Boolean, ByVal enabled As Boolean)
        Using fill As New SolidBrush(If(active, METALCOLORS.METAL, METALCOLORS.DIMMETAL))
            g.FillRectangle(fill, r)
        End Using
        DrawBevel(g, r, active)
        DrawText(g, text, font, r, active, enabled, StringAlignment.Center)
    End Sub

    Friend Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal r As RectangleF, ByVal active As Boolean, ByVal enabled As Boolean, ByVal alignment As StringAlignment)
        If String.IsNullOrEmpty(text) Then Return
        Using format As New StringFormat With {.Alignment = alignment, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
            Dim brush As Brush = If(Not enabled, Brushes.DimGray, If(active, Brushes.WhiteSmoke, Brushes.LightGray))
            g.DrawString(text, font, brush, r, format)
        End Using
    End Sub

    ''' <summary>The index of the first rectangle holding the point, or -1.</summary>
    Friend Function HitTest(ByVal cells As IList(Of Rectangle), ByVal p As Point) As Integer
        For i As Integer = 0 To cells.Count - 1
            If cells(i).Contains(p) Then Return i
        Next
        Return -1
    End Function

End Module
