Imports ixleza
''' <summary>
''' Shows one icon per cell, chosen by the length of the cell text: length n selects customimages(n
''' - 1).
''' </summary>
Public Class icDataGridImageColumn
    Inherits System.Windows.Forms.DataGridTextBoxColumn
    Private customimages() As Bitmap
    Private value As String

    Public Sub SetImages(ByVal images() As Bitmap)
        Me.customimages = images
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal source As System.Windows.Forms.CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim count As Integer
        Dim cellimage As Bitmap
        Dim attributes As System.Drawing.Imaging.ImageAttributes
        Dim sizes As Size
        Dim startx As Integer
        Dim starty As Integer

        ' The brushes are passed on: Mono's shorter Paint overloads call this one again.
        MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
        Me.value = Convert.ToString(Me.GetColumnValueAtRow(source, rowNum))
        ' Empty text, or a database null, shows no icon. SetImages must supply at least as many images as the longest
        ' value, or the index is out of range.
        If Me.value = String.Empty Then Exit Sub
        count = Me.value.Length
        cellimage = Me.customimages(count - 1)
        ' Create image attributes
        attributes = New System.Drawing.Imaging.ImageAttributes()
        ' Flipped tiling stops the bicubic filter from blending transparent pixels from outside
        ' the image into its edges.
        attributes.SetWrapMode(System.Drawing.Drawing2D.WrapMode.TileFlipXY)
        g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        sizes.Width = 14
        sizes.Height = 14
        If galvefen.monitordpixfactor > 0 Then
            sizes.Width = CInt(sizes.Width * galvefen.monitordpixfactor)
            sizes.Height = CInt(sizes.Height * galvefen.monitordpiyfactor)
        End If
        ' Subtracting 0.01 makes half-pixel offsets round down for positive gaps: a 25 pixel cell
        ' with a 14 pixel icon gets offset 5, not 6.
        startx = CInt(bounds.X + Math.Round((bounds.Width - sizes.Width) / 2 - 0.01, MidpointRounding.AwayFromZero))
        starty = CInt(bounds.Y + Math.Round((bounds.Height - sizes.Height) / 2 - 0.01, MidpointRounding.AwayFromZero))
        g.DrawImage(cellimage, New Rectangle(startx, starty, sizes.Width, sizes.Height), 0, 0, cellimage.Width, cellimage.Height, System.Drawing.GraphicsUnit.Pixel, attributes)
        attributes.Dispose()
    End Sub
End Class
