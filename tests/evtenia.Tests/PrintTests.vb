Imports System.Drawing.Printing
Imports Xunit

' The printer that Mono offers here is the stand-in print server of stubs/printer, which libcups
' finds through CUPS_SERVER (set before the first printing call of this test process).
Public Class PrintServerFixture
    Implements IDisposable

    ''' <summary>
    ''' Port 0 is passed and the port actually used is read back from server.Port. The spool folder
    ''' is unique to each fixture.
    ''' </summary>
    Public ReadOnly server As New printer.cPrintServer(0, IO.Path.Combine(IO.Path.GetTempPath(), "spool" & Guid.NewGuid.ToString("N")))

    Public Sub New()
        ' xUnit builds the class fixture before the class's first test runs, so the variable is
        ' set before any printing call.
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:" & server.Port)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Dispose()
        ' The server is disposed first, then its spool folder is deleted with every job in it.
        IO.Directory.Delete(server.spoolpath, True)
    End Sub

End Class

''' <summary>
''' One print server and spool folder are shared by all tests of this class.
''' </summary>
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
        ' False gives the portrait window, whose size is checked below.
        form.UpdateWindow(False, New Point(0, 0), New Size(1000, 800))
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub ShotReportIsPreviewedOnOnePage()
        Using db As New LocalDatabase, form = openshotreport()
            Assert.Equal("Print the snapshot", form.Text)
            ' A portrait window is 780 high and 780 / 1.3 = 600 wide.
            Assert.Equal(New Size(CInt(780 / 1.3F), 780), form.Size)
            Dim preview = form.Controls.OfType(Of PrintPreviewControl).Single()
            Assert.False(preview.Document.DefaultPageSettings.Landscape)
            ' The pages that the preview shows, rendered again by the same document.
            Dim pages As New PreviewPrintController
            preview.Document.PrintController = pages
            ' The preview controller renders pages to images without a printer; exactly one page
            ' must come out.
            preview.Document.Print()
            Assert.Single(pages.GetPreviewPageInfo())
        End Using
    End Sub

    <Fact>
    Public Sub PrintSendsTheReportToThePrinter()
        Using db As New LocalDatabase, form = openshotreport()
            ' Polls every 50 ms for a visible modal form other than the report and presses its
            ' accept button. It stops first, so it acts only once.
            Dim timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot form AndAlso f.Visible AndAlso f.Modal)
                    If dialog Is Nothing Then Return
                    timer.Stop()
                    dialog.AcceptButton.PerformClick()
                End Sub
            timer.Start()
            ' The click returns only after the dialog has closed; until then the timer ticks from
            ' the dialog's message loop.
            form.Controls.OfType(Of telmevia.sButton).Single(Function(b) b.Name = "SButton1").PerformClick()
            timer.Dispose()
            ' Exactly one job file must reach the spool, and its PostScript header must state one
            ' page.
            Dim job = IO.Directory.GetFiles(printserver.spoolpath, "job*.ps").Single()
            Assert.Contains("%%Pages: 1", IO.File.ReadAllText(job))
        End Using
    End Sub

    ' The number of pages that the preview control holds (it keeps its start page within them).
    Private Shared Function previewpages(ByVal form As Form) As Integer
        Dim preview = form.Controls.OfType(Of PrintPreviewControl).Single()
        ' Refresh lays the pages out. Setting a start page far past the end is clamped to the last
        ' page index, so 3 pages give 2 + 1 = 3.
        preview.Refresh()
        preview.StartPage = 1000
        Return preview.StartPage + 1
    End Function

    <Fact>
    Public Sub DeviceReportRunsOnOverPagesAndAlarmReportIsLandscape()
        Using db As New LocalDatabase
            ' 150 device rows run over three portrait pages.
            Dim devices = Enumerable.Range(1, 150).Select(Function(i) New evtenia.fPrint.cDeviceRecord With {
                .id = CStr(i), .name = "Camera " & i, .type = "MJPEG", .address = "127.0.0.1", .port = "80", .user = "admin", .ptz = "No", .rule = "Always"}).ToList()
            Using form As New evtenia.fPrint
                form.PrepareDeviceReport("admin", "Recorder", devices)
                form.UpdateWindow(False, New Point(0, 0), New Size(1000, 800))
                form.Show()
                Application.DoEvents()
                Assert.Equal("Print the device report", form.Text)
                Assert.Equal(3, previewpages(form))
            End Using
            Dim alarms As New List(Of evtenia.fPrint.cAlarmRecord) From {New evtenia.fPrint.cAlarmRecord With {
                .alarmopen = True, .alarmtime = "10:20:30", .alarmdevice = "Gate", .alarmsource = "Motion", .alarmdata = "", .alarmcomment = ""}}
            Using form As New evtenia.fPrint
                form.PrepareAlarmReport("admin", Date.Today, alarms)
                form.UpdateWindow(True, New Point(0, 0), New Size(1000, 800))
                form.Show()
                Application.DoEvents()
                ' A landscape window is 740 high and 740 * 1.3 = 962 wide.
                Assert.Equal(New Size(CInt(740 * 1.3F), 740), form.Size)
                Assert.True(form.Controls.OfType(Of PrintPreviewControl).Single().Document.DefaultPageSettings.Landscape)
                Assert.Equal(1, previewpages(form))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DeviceReportKeepsEachValueInItsColumn()
        Using db As New LocalDatabase, form As New evtenia.fPrint
            ' Only the port has text, too long for its narrow column.
            form.PrepareDeviceReport("admin", "Recorder", New List(Of evtenia.fPrint.cDeviceRecord) From {New evtenia.fPrint.cDeviceRecord With {
                .id = "", .name = "", .type = "", .address = "", .port = "12345678901234567890", .user = "", .ptz = "", .rule = ""}})
            ' Printed before the form shows its preview, which would take the record.
            Dim document = DirectCast(GetType(evtenia.fPrint).GetProperty("PrintDocument1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form), PrintDocument)
            Dim margins As Rectangle
            ' The margins of the rendered page give the frame from which the column edges are
            ' computed.
            AddHandler document.PrintPage, Sub(sender, e) margins = e.MarginBounds
            Dim pages As New PreviewPrintController
            document.PrintController = pages
            document.Print()
            Dim page = DirectCast(pages.GetPreviewPageInfo()(0).Image, Bitmap)
            ' The columns take 36, 100, 100, 170, 36 (port), 60 (user), ... of 608 parts of the width.
            Dim portleft = margins.Left + margins.Width * 406 \ 608
            Dim userleft = margins.Left + margins.Width * 442 \ 608
            Dim userright = margins.Left + margins.Width * 502 \ 608
            ' A pixel counts as ink when its red channel is below 128.
            Dim dark = Function(x As Integer, y As Integer) page.GetPixel(x, y).R < 128
            ' The first row whose left edge is not a rule line and whose port column, inset by 2
            ' px on each side to skip the borders, has ink is the record's row.
            Dim row = Enumerable.Range(margins.Top, margins.Height).First(Function(y) Not dark(margins.Left + 2, y) AndAlso Enumerable.Range(portleft + 2, userleft - portleft - 4).Any(Function(x) dark(x, y)))
            ' Over the next 20 rows, the inner part of the user column stays blank, so the long
            ' port text did not spill into it.
            Assert.False(Enumerable.Range(row, 20).Any(Function(y) Enumerable.Range(userleft + 2, userright - userleft - 4).Any(Function(x) dark(x, y))))
        End Using
    End Sub

End Class
