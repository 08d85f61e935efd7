Imports telmevia
Imports Xunit

Public Class ControlTests

    ''' <summary>
    ''' Renders the control at its own size, so pixel coordinates are the control's client
    ''' coordinates. The caller disposes the bitmap.
    ''' </summary>
    Private Shared Function Draw(ByVal c As Control) As Bitmap
        Dim shot As New Bitmap(c.Width, c.Height)
        c.DrawToBitmap(shot, New Rectangle(Point.Empty, c.Size))
        Return shot
    End Function

    <Fact>
    Public Sub DateTimePickerShowsItsDateInTheSkinColours()
        Using f As New Form, picker As New sDateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd. MM. yyyy", .Size = New Size(152, 20)}
            f.Controls.Add(picker)
            f.Show()
            ' The date is set after the picker shows. The custom format then gives the Text "15.
            ' 12. 2026".
            picker.Value = New Date(2026, 12, 15)
            Using shot = Draw(picker)
                Assert.Equal(Color.LightGray.ToArgb(), shot.GetPixel(120, 10).ToArgb())
            End Using
            Assert.Equal("15. 12. 2026", picker.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PanelDrawsItsMetalFrameWithTheCornerImages()
        Using f As New Form, panel As New sPanel With {.Size = New Size(60, 40)}
            f.Controls.Add(panel)
            f.Show()
            Using shot = Draw(panel)
                ' For a 60×40 panel, the centre point (30, 20) is expected in DIMMETAL. The bottom
                ' row (y 39) is expected in METAL.
                Assert.Equal(METALCOLORS.DIMMETAL.ToArgb(), shot.GetPixel(30, 20).ToArgb())
                Assert.Equal(METALCOLORS.METAL.ToArgb(), shot.GetPixel(30, 39).ToArgb())
            End Using
        End Using
    End Sub

End Class
