Imports System.Threading

''' <summary>
''' Writes the clip with each writer into a fresh temporary folder. The exporter that matches each
''' writer then reads it back into an AVI, and the test counts the AVI's video and audio chunks.
''' </summary>
Public Class WriterTests
    Implements IDisposable

    ''' <summary>
    ''' A new name for every instance, because xUnit builds one instance per test.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "atsreplay" + Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' A 16-byte key, the AES-128 size, holding the bytes 1 to 16.
    ''' </summary>
    Private ReadOnly systemkey() As Byte = Enumerable.Range(1, 16).Select(Function(i) CByte(i)).ToArray()

    Public Sub New()
        ' Created here because each test writes straight into it; Dispose deletes it recursively.
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub LocalWriterFilesAreReadByTheLocalExporter()
        Dim writer As New cLocalWriter(systemkey)
        Dim name As String = Path.Combine(folder, "scene")
        Dim samples As List(Of Byte()) = Clip.Samples(systemkey)
        Assert.Equal(0, writer.CreateFile(name))
        For Each sample As Byte() In samples
            Assert.Equal(0, writer.WriteSample(sample, sample.Length))
        Next
        ' The index holds 8 bytes per sample: 4 frames plus 20 audio blocks makes 24 samples, so
        ' 192 bytes.
        Assert.Equal(8L * samples.Count, writer.GetIndexSize())
        writer.CloseFile()

        Dim exporter As New cAviLocalExporter()
        Dim info As New cAvi.BITMAPINFO()
        Dim first As Bitmap = Nothing
        Dim firststream As MemoryStream = Nothing
        ' On success it returns 0 and hands back the first frame and its stream; the caller owns
        ' both and releases them right away.
        Assert.Equal(0, exporter.PreloadExport(name, 0, 1, samples.Count - 1, info, first, firststream))
        Assert.Equal(Clip.WIDTH, first.Width)
        first.Dispose()
        firststream.Close()
        Dim waiter As New ExportWaiter(folder)
        AddHandler exporter.Exported, AddressOf waiter.Exported
        ' Export returns once it has started and reports its end through Exported; the waiter
        ' blocks until then.
        Dim avi() As Byte = waiter.Run(Function(output) exporter.Export(CUInt(cAvi.mmioStringToFOURCC("MSVC", 0)), 7500, 5, output, 1, -1, Color.White, 10, Nothing))
        exporter.Close()
        ' 00db marks a frame of stream 0 and 01wb an audio block of stream 1. All 4 frames and all
        ' 20 blocks must arrive.
        Assert.Equal(Clip.FRAMES, Clip.CountChunks(avi, "00db"))
        Assert.Equal(20, Clip.CountChunks(avi, "01wb"))
    End Sub

    <Fact>
    Public Sub ArchiveIsReadByTheArchiveExporterWithItsPassword()
        Dim key() As Byte = cHash.DoubleHashString("password")
        Dim writer As New cATSWriter(systemkey, key)
        Dim subfolder As String = Path.Combine(folder, "S1")
        Dim name As String = Path.Combine(subfolder, "10_00.ats")
        Dim samples As List(Of Byte()) = Clip.Samples(systemkey)
        ' S1 is never created by the test; the writer gets both the subfolder and the file's path.
        Assert.Equal(0, writer.CreateFile(subfolder, name))
        For Each sample As Byte() In samples
            Assert.Equal(0, writer.WriteSample(sample, sample.Length))
        Next
        writer.CloseFile()

        Dim first As Bitmap = Nothing
        Dim firststream As MemoryStream = Nothing
        Dim info As New cAvi.BITMAPINFO()
        ' Another key does not open the archive.
        Assert.Equal(-1, New cAviATSExporter().PreloadExport(name, 0, -1, 0, systemkey, info, first, firststream))

        ' The first audio sample follows the first frame, stored with its body padded to 16 bytes.
        Dim exporter As New cAviATSExporter()
        ' Bytes 14 to 17 of a sample header hold the sample's total size, as Sample writes it, so
        ' this is the size of the stored first frame.
        Dim videosize As Integer = BitConverter.ToInt32(File.ReadAllBytes(name), 14)
        Assert.Equal(0, exporter.PreloadExport(name, 0, videosize, 0, key, info, first, firststream))
        Assert.Equal(Clip.HEIGHT, first.Height)
        first.Dispose()
        firststream.Close()
        Dim waiter As New ExportWaiter(folder)
        AddHandler exporter.Exported, AddressOf waiter.Exported
        Dim avi() As Byte = waiter.Run(Function(output) exporter.Export(CUInt(cAvi.mmioStringToFOURCC("MSVC", 0)), 7500, 5, output, 1, -1, Color.White, 10, Nothing))
        exporter.Close()
        Assert.Equal(Clip.FRAMES, Clip.CountChunks(avi, "00db"))
        Assert.Equal(20, Clip.CountChunks(avi, "01wb"))
    End Sub

    <Fact>
    Public Sub SampleThatDoesNotDecryptIsLeftOut()
        Dim writer As New cATSWriter(systemkey, New Byte() {})
        Dim name As String = Path.Combine(folder, "a.ats")
        Assert.Equal(0, writer.CreateFile(folder, name))
        Dim good() As Byte = Clip.Samples(systemkey)(0)
        ' Encrypted with another key, so the system key can't decrypt it.
        Dim bad() As Byte = Clip.Samples(cHash.DoubleHashString("other"))(0)
        ' Returns 1 for the sample that fails to decrypt. The length check below shows nothing of
        ' it was stored.
        Assert.Equal(1, writer.WriteSample(bad, bad.Length))
        Assert.Equal(0, writer.WriteSample(good, good.Length))
        writer.CloseFile()
        ' Stored plain: the flag and the padding are cleared and the size is the plain one.
        Dim stored() As Byte = File.ReadAllBytes(name)
        Dim sample As cSample = cSample.FromHeader(stored, False, 1)
        Assert.False(sample.isencrypted)
        Assert.Equal(stored.Length, sample.specialdatasize)
        ' Header byte 1 holds the padding AES added. For example, a 1000-byte body grows to 1008
        ' bytes and byte 1 is 8, so the stored sample is 8 bytes shorter.
        Assert.Equal(good.Length - good(1), stored.Length)
    End Sub
End Class

''' <summary>Runs an export into folder/clip.avi and returns the file once Exported reports success.</summary>
Friend Class ExportWaiter
    Private ReadOnly folder As String
    Private ReadOnly done As New ManualResetEvent(False)
    ''' <summary>
    ''' Non-zero until Exported reports, so only a reported 0 passes Run.
    ''' </summary>
    Private result As Integer = 1

    Public Sub New(ByVal folder As String)
        Me.folder = folder
    End Sub

    Public Sub Exported(ByVal sender As Object, ByVal e As cAvi.NumericEventArgs)
        result = e.number
        ' Set after result, so Run reads the reported number once WaitOne returns.
        done.Set()
    End Sub

    Public Function Run(ByVal start As Func(Of String, Integer)) As Byte()
        Dim output As String = Path.Combine(folder, "clip.avi")
        ' start must return 0. The file is read only after Exported has fired.
        Assert.Equal(0, start(output))
        ' Allows up to 20 s for the export to report.
        Assert.True(done.WaitOne(20000))
        Assert.Equal(0, result)
        Return File.ReadAllBytes(output)
    End Function
End Class
