''' <summary>
''' Builds an archive of the shared clip in a fresh temporary folder, then drives fATSPlayer with
''' it, once through AutoPlay and once through its button and the file dialog. Each test checks
''' which frame is shown by sampling the colour at the picture's centre. Each test calls archive
''' before creating the form, since archive also sets the DPI factors. Dispose removes the folder
''' and everything in it.
''' </summary>
Public Class PlayerTests
    Implements IDisposable

    ''' <summary>
    ''' A new name for every instance; xUnit builds one instance per test, so tests never share
    ''' archives.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "atsplayer" + Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>An archive of the clip, without a password, in the folder.</summary>
    Private Function archive(ByVal filename As String) As String
        Dim name As String = Path.Combine(folder, filename)
        Dim writer As New cATSWriter(New Byte() {}, New Byte() {})
        ' CreateFile takes the folder and the full path, and returns 0 on success.
        Assert.Equal(0, writer.CreateFile(folder, name))
        ' With Nothing as key, Sample skips AES, so the bodies stay plain and header byte 0 stays
        ' 0.
        For Each sample As Byte() In Clip.Samples(Nothing)
            ' The length passed is the whole sample, its 28-byte header included.
            writer.WriteSample(sample, sample.Length)
        Next
        writer.CloseFile()
        ' The program sets the skin's DPI factors at its start.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
        Return name
    End Function

    <Fact>
    Public Sub AutoPlayOpensAnArchiveAndPlaysItToItsLastFrame()
        Dim name As String = archive("10_00.ats")
        Using player As New fATSPlayer()
            player.Show()
            player.AutoPlay(name)
            ' Single throws unless the form holds exactly one PictureBox.
            Dim box As PictureBox = player.Controls.OfType(Of PictureBox)().Single()
            Assert.Equal(New Size(Clip.WIDTH, Clip.HEIGHT), box.Image.Size)
            ' The first frame, red, is already shown when AutoPlay returns.
            Assert.True(isof(box, Color.Red))
            ' The last frame is due 600 ms after the first.
            Dim clock As Stopwatch = Stopwatch.StartNew()
            ' Pumps the message loop every 10 ms so the player's timers run on this thread, until
            ' the fourth frame (white) shows or 5 s pass.
            Do Until isof(box, Color.White) OrElse clock.ElapsedMilliseconds > 5000
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            Assert.True(isof(box, Color.White))
            ' In the clip the white frame is stamped 600 ms after the red one; requiring at least
            ' 500 ms shows that frames are paced by their time stamps and not shown all at once.
            Assert.True(clock.ElapsedMilliseconds >= 500)
        End Using
    End Sub

    <Fact>
    Public Sub OpenButtonPlaysTheArchiveChosenInTheFileDialog()
        Dim name As String = archive("11_00.ats")
        Using player As New fATSPlayer()
            player.Show()
            ' The title is Player until a file is opened, then the archive's file name.
            Assert.Equal("Player", player.Text)
            ' Mono's dialog opens on ~/Desktop and refuses any file while that folder is missing.
            DirectCast(GetType(fATSPlayer).GetProperty("OpenFileDialog1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(player), FileDialog).InitialDirectory = folder
            ' The file dialog, once it shows: the archive's name typed, then its Open button.
            Dim timer As New Timer With {.Interval = 50}
            ' The dialog is modal, so the click below blocks; this tick runs inside the dialog's
            ' message loop and takes the first visible form other than the player.
            AddHandler timer.Tick, Sub()
                                       Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot player AndAlso f.Visible)
                                       If dialog Is Nothing Then Return
                                       ' Disposing the timer stops it, so the dialog is filled
                                       ' only once.
                                       timer.Dispose()
                                       Dim controls = all(dialog)
                                       ' The editable combo box is the file-name field; it gets
                                       ' the full path.
                                       controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = name
                                       ' Ampersands are dropped because a mnemonic may mark the
                                       ' button's text, as in &Open.
                                       controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                   End Sub
            timer.Start()
            ' The player's only button opens the dialog and returns after the dialog closes.
            player.Controls.OfType(Of Button)().Single().PerformClick()
            Assert.Equal("11_00.ats", player.Text)
            Dim box As PictureBox = player.Controls.OfType(Of PictureBox)().Single()
            Assert.True(isof(box, Color.Red))
        End Using
    End Sub

    Private Shared Function all(ByVal parent As Control) As IEnumerable(Of Control)
        ' Pre-order and depth-first: each control comes before its descendants. A control with no
        ' children yields only itself.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(all(c)))
    End Function

    ''' <summary>True when the middle of the picture shown is near the colour (JPEG shifts it a little).</summary>
    Private Shared Function isof(ByVal box As PictureBox, ByVal color As Color) As Boolean
        ' The centre pixel, (32, 24).
        Dim pixel As Color = CType(box.Image, Bitmap).GetPixel(Clip.WIDTH \ 2, Clip.HEIGHT \ 2)
        ' Each channel must lie within 39 of the target. For example, red decoded as (250, 12, 5)
        ' passes, but (200, 0, 0) fails because 255 - 200 = 55.
        Return Math.Abs(CInt(pixel.R) - color.R) < 40 AndAlso Math.Abs(CInt(pixel.G) - color.G) < 40 AndAlso Math.Abs(CInt(pixel.B) - color.B) < 40
    End Function
End Class
