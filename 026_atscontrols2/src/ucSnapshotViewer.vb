''' <summary>
''' Shows a stored snapshot (a JPEG file) with its device in the caption and its time in the
''' footer. snapshotdata holds the picture as a sample: a 28-byte header and the JPEG.
''' </summary>
Public Class ucSnapshotViewer
    Inherits ucBaseViewer

    Public snapshotid As Integer
    Public serverid As Short
    Public servername As String = ""
    Public deviceid As Short
    Public devicename As String = ""
    ''' <summary>The time of the snapshot as a UTC file time.</summary>
    Public timestamp As Long
    Public snapshotdata() As Byte
    ''' <summary>The file the snapshot was loaded from, empty when none is loaded.</summary>
    Public basepath As String = ""

    Private decoder As cMJPEGDecoder

    ''' <summary>
    ''' Loads the JPEG file and shows it; with refreshnow it is painted at once. A file that
    ''' cannot be read or decoded leaves the viewer empty.
    ''' </summary>
    Public Sub LoadSnapshot(ByVal filename As String, ByVal refreshnow As Boolean)
        Dim picture() As Byte
        Dim width, height As Integer

        snapshotdata = Nothing
        basepath = ""
        ShowFrame(Nothing, 0)
        SetCaptionText(If(devicename <> "", devicename, solrenor.cConvert.ToString(deviceid)))
        SetFooterText(If(timestamp = 0, "", Date.FromFileTimeUtc(timestamp).ToLocalTime.ToString("d.M.yyyy HH:mm:ss")))
        Try
            picture = IO.File.ReadAllBytes(filename)
        Catch ex As Exception
            Return
        End Try

        Dim sample(cSample.HEADERSIZE + picture.Length - 1) As Byte
        sample(2) = VideoSubTypeEnum.INTRAFRAMERAW
        sample(3) = MediaTypeEnum.Video
        Buffer.BlockCopy(BitConverter.GetBytes(timestamp), 0, sample, 6, 8)
        Buffer.BlockCopy(BitConverter.GetBytes(sample.Length), 0, sample, 14, 4)
        Buffer.BlockCopy(picture, 0, sample, cSample.HEADERSIZE, picture.Length)

        If decoder Is Nothing Then decoder = New cMJPEGDecoder
        Dim decoded() As Byte = decoder.DecodeMJPEGSample(cSample.HEADERSIZE, sample, sample.Length, width, height)
        If decoded Is Nothing Then Return
        snapshotdata = sample
        basepath = filename
        ShowFrame(New Bitmap(New IO.MemoryStream(decoded)), timestamp)
        If refreshnow Then Refresh()
    End Sub

    ''' <summary>Frees the decoder and empties the viewer.</summary>
    Public Sub Close()
        If decoder IsNot Nothing Then decoder.Close()
        decoder = Nothing
        snapshotdata = Nothing
        basepath = ""
        ShowFrame(Nothing, 0)
    End Sub

End Class
