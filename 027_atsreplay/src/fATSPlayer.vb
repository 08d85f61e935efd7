''' <summary>
''' The player of archive files (.ats, as cATSWriter writes them): AutoPlay opens one and plays its
''' video at the pace it was recorded, decoding each frame as melnevel's cAviATSExporter does. An
''' archive with a password asks for it first. Its Open button chooses the archive to play.
''' </summary>
Public Class fATSPlayer
    Inherits telmevia.fSkin

    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Button1 As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog

    Private mediastream As FileStream
    Private decryptor As cCrypt
    Private mpeg4decoder As cMPEGDecoder
    Private h264decoder As cMPEGDecoder
    ' The next sample of the file, read but not yet due.
    Private pending As cSample
    Private firsttimestamp As Long
    Private playclock As Stopwatch

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' Opens the archive file at path (closing the one playing) and plays it from its start.
    ''' </summary>
    Public Sub AutoPlay(ByVal path As String)
        Dim password As String

        closefile()
        Try
            mediastream = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
        Catch ex As Exception
            Return
        End Try
        Text = IO.Path.GetFileName(path)
        pending = readsample()
        If pending Is Nothing Then
            closefile()
            Return
        End If
        If pending.isencrypted Then
            ' The key is made from the password as the download manager makes it.
            password = ats.InputBox(Me, "The archive is protected by a password.", "Password:", Text, "", 50, Nothing, False)
            If password Is Nothing Then
                closefile()
                Return
            End If
            decryptor = New cCrypt(cHash.DoubleHashString("SALT_PLACEHOLDER" + password))
        End If
        mpeg4decoder = New cMPEGDecoder(VideoTypeEnum.MPEG2)
        h264decoder = New cMPEGDecoder(VideoTypeEnum.H264)
        firsttimestamp = pending.absolutetimestamp
        playclock = Stopwatch.StartNew()
        showdue()
        Timer1.Start()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Return
        AutoPlay(OpenFileDialog1.FileName)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        showdue()
    End Sub

    ''' <summary>
    ''' Decodes the video samples that are due by the play clock and shows the last; stops at the
    ''' end of the file.
    ''' </summary>
    Private Sub showdue()
        Dim elapsed As Long = playclock.Elapsed.Ticks
        Dim image As Bitmap = Nothing
        Dim decoded As Bitmap

        Do While pending IsNot Nothing AndAlso pending.absolutetimestamp - firsttimestamp <= elapsed
            If pending.mediatype = MediaTypeEnum.Video Then
                decoded = decodeframe(pending)
                If decoded IsNot Nothing Then
                    If image IsNot Nothing Then image.Dispose()
                    image = decoded
                End If
            End If
            pending = readsample()
        Loop
        If image IsNot Nothing Then
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            PictureBox1.Image = image
        End If
        If pending Is Nothing Then closefile()
    End Sub

    ''' <summary>
    ''' The next sample of the file with its body, or Nothing at the end of the file.
    ''' </summary>
    Private Function readsample() As cSample
        Dim header(cSample.HEADERSIZE - 1) As Byte
        Dim sample As cSample

        Try
            If mediastream.Read(header, 0, cSample.HEADERSIZE) < cSample.HEADERSIZE Then Return Nothing
            sample = cSample.FromHeader(header, True, 1)
            If sample Is Nothing Then Return Nothing
            If mediastream.Read(sample.samplebuffer, cSample.HEADERSIZE, sample.specialdatasize - cSample.HEADERSIZE) < sample.specialdatasize - cSample.HEADERSIZE Then Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
        Return sample
    End Function

    ''' <summary>
    ''' The picture of a video sample, or Nothing when it does not decrypt or decode.
    ''' </summary>
    Private Function decodeframe(ByVal sample As cSample) As Bitmap
        Dim plain() As Byte = sample.samplebuffer
        Dim plainlength As Integer = sample.specialdatasize
        Dim decoded() As Byte = Nothing
        Dim width, height As Integer

        If sample.isencrypted Then
            If decryptor Is Nothing Then Return Nothing
            plain = decryptor.DecryptSampleData(sample.samplebuffer, sample.specialdatasize, sample.size)
            If plain Is Nothing Then Return Nothing
            plainlength = sample.size
        End If
        Try
            If sample.mediasubtype = VideoSubTypeEnum.INTRAFRAMERAW Then
                ' A raw frame is the JPEG picture after the header.
                Using stream As New MemoryStream(plain, cSample.HEADERSIZE, plainlength - cSample.HEADERSIZE), picture As New Bitmap(stream)
                    Return New Bitmap(picture)
                End Using
            ElseIf sample.mediasubtype >= VideoSubTypeEnum.MPEG4INTRAFRAME AndAlso sample.mediasubtype <= VideoSubTypeEnum.MPEG4SPECIALINTRAFRAMEREDEYE Then
                decoded = mpeg4decoder.DecodeMPEGSample(cSample.HEADERSIZE, sample.mediasubtype, sample.flags, plain, plainlength, 0, width, height)
            ElseIf sample.mediasubtype >= VideoSubTypeEnum.H264INTRAFRAMENORMAL AndAlso sample.mediasubtype <= VideoSubTypeEnum.H264INTRAFRAMESPECIALJPEG Then
                decoded = h264decoder.DecodeMPEGSample(cSample.HEADERSIZE, sample.mediasubtype, sample.flags, plain, plainlength, 0, width, height)
            End If
            If decoded Is Nothing Then Return Nothing
            Using stream As New MemoryStream(decoded), picture As New Bitmap(stream)
                Return New Bitmap(picture)
            End Using
        Catch ex As ArgumentException
            Return Nothing
        End Try
    End Function

    Private Sub closefile()
        Timer1.Stop()
        If mediastream IsNot Nothing Then mediastream.Close()
        If mpeg4decoder IsNot Nothing Then mpeg4decoder.Close()
        If h264decoder IsNot Nothing Then h264decoder.Close()
        mediastream = Nothing
        mpeg4decoder = Nothing
        h264decoder = Nothing
        decryptor = Nothing
        pending = Nothing
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        closefile()
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub InitializeComponent()
        PictureBox1 = New PictureBox With {.Dock = DockStyle.Fill, .BackColor = Color.Black, .SizeMode = PictureBoxSizeMode.Zoom}
        Timer1 = New Timer With {.Interval = 40}
        Button1 = New Button With {.Dock = DockStyle.Top, .Height = 26, .Text = "Open"}
        OpenFileDialog1 = New OpenFileDialog With {.Filter = "Archive (*.ats)|*.ats"}
        SuspendLayout()
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(640, 506)
        Text = "Player"
        Controls.Add(PictureBox1)
        Controls.Add(Button1)
        ResumeLayout(False)
    End Sub

End Class
