Imports System.Drawing.Printing
Imports Xunit

' The printer that Mono offers here is the stand-in print server of stubs/printer, which libcups
' finds through CUPS_SERVER (set before the first printing call of this test process).
Public Class PrintServerFixture
    Implements IDisposable

    Public ReadOnly server As New printer.cPrintServer(0, IO.Path.Combine(IO.Path.GetTempPath(), "spool" & Guid.NewGuid.ToString("N")))

    Public Sub New()
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:" & server.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        IO.Directory.Delete(server.spoolpath, True)
    End Sub

End Class

Public Class PrintTests
    Implements IClassFixture(Of PrintServerFixture)

    Private ReadOnly printserver As printer.cPrintServer

    Public Sub New(ByVal fixture As PrintServerFixture)
        printserver = fixture.server
    End Sub

    Private Shared Function jpeg(ByVal width As Integer, ByVal height As Integer) As Byte()
        Using bmp As New Bitmap(width, height), g = Graphics.FromImage(bmp), ms As New IO.MemoryStream
            g.Clear(Color.SteelBlue)
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            Return ms.ToArray()
        End Using
    End Function

    Private Shared Function openshotreport() As evtenia.fPrint
        Dim form As New evtenia.fPrint
        form.PrepareShotReport("admin", 1, "Recorder", 2, "Gate", Date.Now.ToFileTimeUtc, "left open", jpeg(704, 576))
        form.UpdateWindow(False, New Point(0, 0), New Size(1000, 800))
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub ShotReportIsPreviewedOnOnePage()
        Using db As New LocalDatabase, form = openshotreport()
            Assert.Equal("Print the snapshot", form.Text)
            Assert.Equal(New Size(CInt(780 / 1.3F), 780), form.Size)
            Dim preview = form.Controls.OfType(Of PrintPreviewControl).Single()
            Assert.False(preview.Document.DefaultPageSettings.Landscape)
            ' The pages that the preview shows, rendered again by the same document.
            Dim pages As New PreviewPrintController
            preview.Document.PrintController = pages
            preview.Document.Print()
            Assert.Single(pages.GetPreviewPageInfo())
        End Using
    End Sub

    <Fact>
    Public Sub PrintSendsTheReportToThePrinter()
        Using db As New LocalDatabase, form = openshotreport()
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form AndAlso f.Visible AndAlso f.Modal)
                    If dialog Is Nothing Then Return
                    timer.Stop()
                    dialog.AcceptButton.PerformClick()
                End Sub
            timer.Start()
            form.Controls.OfType(Of telmevia.sButton).Single(Function(b) b.Name = "SButton1").PerformClick()
            timer.Dispose()
            Dim job = IO.Directory.GetFiles(printserver.spoolpath, "job*.ps").Single()
            Assert.Contains("%%Pages: 1", IO.File.ReadAllText(job))
        End Using
    End Sub

End Class
