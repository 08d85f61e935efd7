' Previews and prints one of three reports through a single PrintDocument: a device table, an
' alarm table for one day, or a single image shot with a note. A caller sizes the form with
' UpdateWindow and then calls one Prepare method, which records the report kind and its data,
' before showing the form. Load sets margins, orientation and title from that kind and hands the
' document to the preview control. Each PrintPage event goes to the matching drawing routine. The
' two table reports page through their lists with the shared statusoffset and statuspage fields,
' which Load and the print button reset so that each pass starts again from the first record.
Imports System.Drawing.Drawing2D
Imports solrenor.cConvert
Imports ixleza.ats


Public Class fPrint
    Inherits telmevia.fSkin

    ''' <summary>
    ''' The designer controls are built first, so afterinitialize runs on the finished form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' Sizes the form from the parent's height alone and centres it over the parent; the parent
    ''' width is used only for centring.
    ''' </summary>
    Public Sub UpdateWindow(ByVal landscape As Boolean, ByVal parentlocation As Point, ByVal parentsize As Size)
        'get window size to fit with parent
        '(landscape = False -> vertical page = height by dpi? ; width by dpi(11:8.5)
        'take in account the y margin of the form

        'resize and set position
        Me.SuspendLayout()

        ' Portrait takes 20 off the parent height and makes the form 1.3 times taller than wide;
        ' e.g. a parent height of 820 gives a height of 800 and a width of CInt(800 / 1.3) = 615.
        If Not landscape Then
            Me.Height = parentsize.Height - 20
            Me.Width = CInt(Me.Height / 1.3F)
        Else
            ' Landscape takes 60 off the parent height and makes the form 1.3 times wider than
            ' tall; a parent height of 820 gives a height of 760 and a width of 988.
            Me.Height = parentsize.Height - 60
            Me.Width = CInt(Me.Height * 1.3F)
        End If
        ' Centres the form on the parent: with parent X 100, parent width 1200 and form width 615,
        ' Left = CInt(100 + 292.5) = 392, because CInt rounds a half to the even number.
        Me.Left = CInt(parentlocation.X + (parentsize.Width - Me.Width) / 2)
        Me.Top = CInt(parentlocation.Y + (parentsize.Height - Me.Height) / 2)

        Me.ResumeLayout()
    End Sub

#Region "Prepare Reports"
    ''' <summary>
    ''' Report kind key, one of "DEVICE", "ALARM" or "SHOT", set by the Prepare methods and read by
    ''' Load and PrintPage; while it is Nothing, neither of them picks a case.
    ''' </summary>
    Private report As String

    ''' <summary>
    ''' Must run before the form loads, because Load reads report to choose the orientation and
    ''' title; the list reference is kept rather than copied, and it is read again on every page.
    ''' </summary>
    Public Sub PrepareDeviceReport(ByVal username As String, ByVal server As String, ByVal devicelist As List(Of cDeviceRecord))
        report = "DEVICE"

        devicereportusername = username
        devicereportserver = server
        devicereportrecordlist = devicelist
    End Sub

    ''' <summary>
    ''' Stores the data for a landscape alarm table; day only feeds the title text, and the rows
    ''' come from recordlist in the order given.
    ''' </summary>
    Public Sub PrepareAlarmReport(ByVal username As String, ByVal day As Date, ByVal recordlist As List(Of cAlarmRecord))
        report = "ALARM"

        alarmreportusername = username
        alarmreportday = day
        alarmreportrecordlist = recordlist
    End Sub

    ''' <summary>
    ''' Stores everything a shot page shows; image holds encoded picture bytes that printshotreport
    ''' decodes into a bitmap, and timestamp is a UTC file time.
    ''' </summary>
    Public Sub PrepareShotReport(ByVal username As String, ByVal serverid As Short, ByVal servername As String, ByVal deviceid As Short, ByVal devicename As String, ByVal timestamp As Long, ByVal note As String, ByVal image As Byte())
        report = "SHOT"

        shotreportusername = username
        shotreportserverid = serverid
        shotreportservername = servername
        shotreportdeviceid = deviceid
        shotreportdevicename = devicename
        shotreporttimestamp = timestamp
        shotreportnote = note
        shotreportimage = image
    End Sub
    ''' <summary>
    ''' Overload for a shot with no server or device context: ids of 0 keep those values off the
    ''' page, and the empty username leaves the footer reading just "Printed by: ".
    ''' </summary>
    Public Sub PrepareShotReport(ByVal timestamp As Long, ByVal note As String, ByVal image As Byte())
        report = "SHOT"

        shotreportusername = ""
        shotreportserverid = 0
        shotreportservername = ""
        shotreportdeviceid = 0
        shotreportdevicename = ""
        shotreporttimestamp = timestamp
        shotreportnote = note
        shotreportimage = image
    End Sub
#End Region

    ''' <summary>
    ''' Runs after a Prepare method, so report is already set when the orientation and title are
    ''' chosen here.
    ''' </summary>
    Private Sub fPrint_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'reset status
        resetstatus()

        'margins
        Dim margins As Printing.Margins
        ' Sets all four page margins to 40 hundredths of an inch; the MarginBounds used by the
        ' drawing routines derives from these.
        margins = PrintDocument1.DefaultPageSettings.Margins
        margins.Left = 40
        margins.Right = 40
        margins.Top = 40
        margins.Bottom = 40
        margins = Nothing

        'set landscape value for the report
        Select Case report
            ' Each layout relies on its orientation: the alarm columns are sized for a wide page,
            ' while the shot and device pages run top to bottom on a tall one.
            Case "SHOT", "DEVICE"
                PrintDocument1.DefaultPageSettings.Landscape = False
            Case "ALARM"
                PrintDocument1.DefaultPageSettings.Landscape = True
        End Select

        ' Handing the document to the preview makes the preview generate its pages through
        ' PrintPage, which advances statusoffset and statuspage; this is why the print button
        ' resets them again.
        PrintPreviewControl1.Document = PrintDocument1

        'set language
        LoadTexts(Me)

        ' The title text is fetched by form name and an index for each report kind; with no report
        ' set, the title keeps whatever LoadTexts gave it.
        Select Case report
            Case "SHOT"
                Me.Text = GetText(Me.Name, 6)
            Case "DEVICE"
                Me.Text = GetText(Me.Name, 10)
            Case "ALARM"
                Me.Text = GetText(Me.Name, 11)
        End Select
    End Sub
    ''' <summary>
    ''' Keeps the preview filling the client area below its own top edge; AutoZoom then scales the
    ''' page to fit the new size.
    ''' </summary>
    Private Sub fPrint_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Dim s As Size

        s = Me.ClientSize
        s.Height = s.Height - PrintPreviewControl1.Top
        PrintPreviewControl1.Size = s

        PrintPreviewControl1.AutoZoom = True
    End Sub
    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        Dim result As DialogResult

        'reset status
        resetstatus()

        ' The paging state was reset just above because the preview left statusoffset at the end
        ' of the list, and printing from there would give a page with no rows.
        PrintDialog1.Document = PrintDocument1
        PrintDialog1.AllowPrintToFile = False
        ' When the close flag in telmevia.mMaster is set, the click returns without showing the
        ' dialog or printing.
        If telmevia.mMaster.mastercloseflag Then Exit Sub
        result = PrintDialog1.ShowDialog(Me)
        ' Only an OK from the dialog prints; the printer chosen in the dialog applies to
        ' PrintDocument1 because the dialog was bound to it.
        If result = Windows.Forms.DialogResult.OK Then
            Try
                ' Mono's preview leaves its own preview controller on the document: print through
                ' the printer's.
                PrintDocument1.PrintController = New Printing.StandardPrintController
                ' Print raises PrintPage once per page until a handler sets HasMorePages to False;
                ' an exception from it is caught below and ends the click without a message.
                PrintDocument1.Print()
            Catch ex As Exception
                'avoid error if no printer is selected
            End Try
        End If
    End Sub
    Private Sub SButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sends each page to the drawing routine of the prepared report; with any other key nothing is
    ''' drawn and HasMorePages keeps its default of False, so one blank page results.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        Select Case report
            Case "DEVICE"
                printdevicereport(e)
            Case "ALARM"
                printalarmreport(e)
            Case "SHOT"
                printshotreport(e)
        End Select
    End Sub

#Region "Print Device Report"
    ''' <summary>
    ''' Device report inputs from PrepareDeviceReport; the server string goes into the title bar and
    ''' the username into the footer.
    ''' </summary>
    Private devicereportusername As String
    Private devicereportserver As String
    Private devicereportrecordlist As List(Of cDeviceRecord)

    ''' <summary>
    ''' Draws one page of the device table starting at record statusoffset, moves statusoffset past
    ''' each row drawn, and asks for another page until the whole list is done.
    ''' </summary>
    Private Sub printdevicereport(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim fontgrootTitel As New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Point)
        Dim fontgrootSub As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
        Dim fontklein As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
        Dim brushlightgray As Brush
        Dim linepen As Pen
        Dim ypos As Single
        Dim height As Single
        Dim printtext As String
        Dim columnwidths(7) As Single
        Dim timestamp As Date
        Dim i As Integer
        Dim ylimit As Single
        Dim picturesize As Size
        Dim imageorigin As Point

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'company logo
        picturesize = New Size(My.Resources.companylogo.Width / 10, My.Resources.companylogo.Height / 10)
        ' The logo is drawn at a tenth of its pixel size, flush with the top right corner of the
        ' margins; e.g. a 1200 by 400 logo becomes 120 by 40.
        imageorigin = New Point(e.MarginBounds.Left + e.MarginBounds.Width - picturesize.Width, e.MarginBounds.Top)
        e.Graphics.DrawImage(My.Resources.companylogo, New Rectangle(imageorigin, picturesize))

        'black line
        ypos = e.MarginBounds.Top + picturesize.Height + 10
        ' The black rule lies 10 below the logo, and every later y position hangs from it, so the
        ' logo height shifts the whole page.
        linepen = New Pen(Color.Black, 1)
        e.Graphics.DrawLine(linepen, e.MarginBounds.Left, ypos, e.MarginBounds.Left + e.MarginBounds.Width, ypos)
        linepen.Dispose()

        'title bar
        height = fontgrootTitel.GetHeight(e.Graphics) + 2
        ' One brush serves both the title bar and the zebra rows, and it is disposed only after
        ' the loop.
        brushlightgray = New SolidBrush(Color.FromArgb(232, 232, 232)) 'lightgray
        ypos = ypos + 40
        e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
        ' The title joins text index 9 with the server string.
        printtext = GetText(Me.Name, 9) & " - " & devicereportserver
        e.Graphics.DrawString(printtext, fontgrootTitel, Brushes.Black, e.MarginBounds.Left + 5, ypos + 1)

        'table headers
        height = fontgrootSub.GetHeight(e.Graphics) + 2
        ' Leaves three row heights of space under the title bar before the first row; from here
        ' on, height is the 9-point line height plus 2.
        ypos = ypos + 3 * height

        'columns
        columnwidths(0) = 36 * e.MarginBounds.Width / 608
        ' The eight weights add up to 608, so the columns fill the margin width exactly; with a
        ' width of 770, the address column gets 170 * 770 / 608 = 215.3.
        columnwidths(1) = 100 * e.MarginBounds.Width / 608
        columnwidths(2) = 100 * e.MarginBounds.Width / 608
        columnwidths(3) = 170 * e.MarginBounds.Width / 608
        columnwidths(4) = 36 * e.MarginBounds.Width / 608
        columnwidths(5) = 60 * e.MarginBounds.Width / 608
        columnwidths(6) = 36 * e.MarginBounds.Width / 608
        columnwidths(7) = 70 * e.MarginBounds.Width / 608

        'print the records
        ylimit = e.MarginBounds.Top + e.MarginBounds.Height - fontklein.GetHeight(e.Graphics)
        ' ylimit, set just above, is the bottom margin less one footer line; the footer rule sits
        ' 15 above it and the footer text 5 above it. The loop resumes at statusoffset, so each
        ' page carries on where the previous one stopped.
        For i = statusoffset To devicereportrecordlist.Count - 1
            'background zebra
            If i Mod 2 = 0 Then
                ' Shading uses the absolute record index rather than the row on the page, so even
                ' records are gray on every page and the stripes keep alternating across page
                ' breaks.
                e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
            End If
            'column for Z
            Dim cellsize As New SizeF(columnwidths(0), height) 'lengte rechten ruimte kolommen
            ' Each cell is a rectangle one row high and as wide as its column, placed 1 below the
            ' row top at the sum of the column widths to its left; all eight cells follow this
            ' pattern.
            Dim cellrect As New RectangleF(New PointF(e.MarginBounds.Left, ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).id, fontgrootSub, Brushes.Black, cellrect)
            'column for A1
            cellsize = New SizeF(columnwidths(1), height) 'lengte (naam)linkse ruimte kolommen (A)
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).name, fontgrootSub, Brushes.Black, cellrect)
            'column for A2
            cellsize = New SizeF(columnwidths(2), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).type, fontgrootSub, Brushes.Black, cellrect)
            'column for B1
            cellsize = New SizeF(columnwidths(3), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).address, fontgrootSub, Brushes.Black, cellrect)
            'column for B2
            cellsize = New SizeF(columnwidths(4), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2) + columnwidths(3), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).port, fontgrootSub, Brushes.Black, cellrect)
            'column for C1 
            cellsize = New SizeF(columnwidths(5), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2) + columnwidths(3) + columnwidths(4), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).user, fontgrootSub, Brushes.Black, cellrect)
            'column for C2 
            cellsize = New SizeF(columnwidths(6), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2) + columnwidths(3) + columnwidths(4) + columnwidths(5), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).ptz, fontgrootSub, Brushes.Black, cellrect)
            'column for D  
            cellsize = New SizeF(columnwidths(7), height) 'lengte rechten ruimte kolommen
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2) + columnwidths(3) + columnwidths(4) + columnwidths(5) + columnwidths(6), ypos + 1), cellsize)
            e.Graphics.DrawString(devicereportrecordlist(i).rule, fontgrootSub, Brushes.Black, cellrect)

            ' The row is counted as printed before the space test, so the record that triggers the
            ' break is not repeated on the next page.
            ypos = ypos + height
            statusoffset = statusoffset + 1
            ' The page ends unless two more row heights still fit above the footer rule; e.g. with
            ' a row height of 16 and ylimit 1000, the page ends once ypos reaches 953.
            If ypos + 2 * height >= ylimit - 15 Then
                Exit For
            End If
        Next i

        'print gray footer line
        linepen = New Pen(Color.Silver, 1)
        ' The footer rule is drawn 15 above ylimit even when the page holds no rows.
        e.Graphics.DrawLine(linepen, e.MarginBounds.Left, ylimit - 15, e.MarginBounds.Left + e.MarginBounds.Width, ylimit - 15)
        linepen.Dispose()

        'print timestamp
        timestamp = Now
        ' The footer text starts with the page number from statuspage, followed by the current
        ' local date and time.
        e.Graphics.DrawString(statuspage & "   Printed: " & timestamp.ToShortDateString & " " & timestamp.ToShortTimeString, fontklein, Brushes.Gray, e.MarginBounds.Left, ylimit - 5)

        'print username
        printtext = "Printed by: " & devicereportusername
        ' ypos is reused here as an x coordinate: the right margin minus the measured text width,
        ' so the username ends flush with the right margin.
        ypos = e.MarginBounds.Left + e.MarginBounds.Width - e.Graphics.MeasureString(printtext, fontklein).Width
        e.Graphics.DrawString(printtext, fontklein, Brushes.Gray, ypos, ylimit - 5)

        'cleanup
        brushlightgray.Dispose()
        fontgrootTitel.Dispose()
        fontgrootSub.Dispose()
        fontklein.Dispose()

        'more pages?
        If statusoffset = devicereportrecordlist.Count Then
            ' All records have been drawn, so this page closes the job; an empty list also gives a
            ' single page with only the header and footer.
            e.HasMorePages = False
        Else
            ' Another PrintPage follows with statuspage one higher, and statusoffset already
            ' points at the first record not yet drawn.
            e.HasMorePages = True
            statuspage = statuspage + 1
        End If
    End Sub

    ''' <summary>
    ''' One device table row; every field is a string drawn as is, in the column order id, name,
    ''' type, address, port, user, ptz, rule.
    ''' </summary>
    Public Class cDeviceRecord
        Public id As String
        Public name As String
        Public type As String
        Public address As String
        Public port As String
        Public user As String
        Public ptz As String
        Public rule As String
    End Class
#End Region

#Region "Print Alarm Report"
    ''' <summary>
    ''' Alarm report inputs from PrepareAlarmReport; the day is used only in the title.
    ''' </summary>
    Private alarmreportusername As String
    Private alarmreportday As Date
    Private alarmreportrecordlist As List(Of cAlarmRecord)

    ''' <summary>
    ''' Uses the same paging scheme as printdevicereport on a landscape page, with five columns; the
    ''' last column holds a one-line digest of the alarm's comments.
    ''' </summary>
    Private Sub printalarmreport(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim fontgrootTitel As New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Point)
        Dim fontgrootSub As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
        Dim fontklein As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
        Dim brushlightgray As Brush
        Dim linepen As Pen
        Dim ypos As Single
        Dim height As Single
        Dim printtext As String
        Dim columnwidths(4) As Single
        Dim timestamp As Date
        Dim i As Integer
        Dim ylimit As Single
        Dim picturesize As Size
        Dim imageorigin As Point

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'company logo
        picturesize = New Size(My.Resources.companylogo.Width / 10, My.Resources.companylogo.Height / 10)
        imageorigin = New Point(e.MarginBounds.Left + e.MarginBounds.Width - picturesize.Width, e.MarginBounds.Top)
        e.Graphics.DrawImage(My.Resources.companylogo, New Rectangle(imageorigin, picturesize))

        'black line
        ypos = e.MarginBounds.Top + picturesize.Height + 10
        linepen = New Pen(Color.Black, 1)
        e.Graphics.DrawLine(linepen, e.MarginBounds.Left, ypos, e.MarginBounds.Left + e.MarginBounds.Width, ypos)
        linepen.Dispose()

        'title bar
        height = fontgrootTitel.GetHeight(e.Graphics) + 2
        brushlightgray = New SolidBrush(Color.FromArgb(232, 232, 232)) 'lightgray
        ypos = ypos + 40
        e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
        ' The title joins text index 8 with the day in short date form.
        printtext = GetText(Me.Name, 8) & " - " & alarmreportday.ToShortDateString
        e.Graphics.DrawString(printtext, fontgrootTitel, Brushes.Black, e.MarginBounds.Left + 5, ypos + 1)

        'table headers
        height = fontgrootSub.GetHeight(e.Graphics) + 2
        ypos = ypos + 3 * height
        ' The comment column takes two fifths of the width, and the other four columns share the
        ' rest by the weights 60, 200, 136 and 100, which add up to 496; with a width of 1020, the
        ' comment column gets 408 and the device column 200 * 612 / 496 = 246.8.
        columnwidths(4) = 2 * e.MarginBounds.Width / 5
        columnwidths(0) = 60 * (e.MarginBounds.Width - columnwidths(4)) / 496
        columnwidths(1) = 200 * (e.MarginBounds.Width - columnwidths(4)) / 496
        columnwidths(2) = 136 * (e.MarginBounds.Width - columnwidths(4)) / 496
        columnwidths(3) = 100 * (e.MarginBounds.Width - columnwidths(4)) / 496

        'print the records
        ylimit = e.MarginBounds.Top + e.MarginBounds.Height - fontklein.GetHeight(e.Graphics)
        ' Resumes at statusoffset like the device loop, and rows are shaded by their absolute
        ' index.
        For i = statusoffset To alarmreportrecordlist.Count - 1
            'background zebra
            If i Mod 2 = 0 Then
                e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
            End If
            'column for date/time
            Dim cellsize As New SizeF(columnwidths(0), height)
            Dim cellrect As New RectangleF(New PointF(e.MarginBounds.Left, ypos + 1), cellsize)
            e.Graphics.DrawString(alarmreportrecordlist(i).alarmtime, fontgrootSub, Brushes.Black, cellrect)
            'column for device
            cellsize = New SizeF(columnwidths(1), height)
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0), ypos + 1), cellsize)
            e.Graphics.DrawString(alarmreportrecordlist(i).alarmdevice, fontgrootSub, Brushes.Black, cellrect)
            'column for source
            cellsize = New SizeF(columnwidths(2), height)
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1), ypos + 1), cellsize)
            e.Graphics.DrawString(alarmreportrecordlist(i).alarmsource, fontgrootSub, Brushes.Black, cellrect)
            'column for data
            cellsize = New SizeF(columnwidths(3), height)
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2), ypos + 1), cellsize)
            e.Graphics.DrawString(alarmreportrecordlist(i).alarmdata, fontgrootSub, Brushes.Black, cellrect)
            'column comment
            cellsize = New SizeF(columnwidths(4), height)
            cellrect = New RectangleF(New PointF(e.MarginBounds.Left + columnwidths(0) + columnwidths(1) + columnwidths(2) + columnwidths(3), ypos + 1), cellsize)
            ' Only the newest entry of the packed comment string is printed.
            e.Graphics.DrawString(getalarmcommentshort(alarmreportrecordlist(i).alarmcomment), fontgrootSub, Brushes.Black, cellrect)
            'prepare for next alarm
            ypos = ypos + height
            ' As in the device report, the row is counted before the fit test, and the page ends
            ' once two more rows would no longer clear the footer rule.
            statusoffset = statusoffset + 1
            If ypos + 2 * height >= ylimit - 15 Then
                Exit For
            End If
        Next i

        'print gray footer line
        linepen = New Pen(Color.Silver, 1)
        e.Graphics.DrawLine(linepen, e.MarginBounds.Left, ylimit - 15, e.MarginBounds.Left + e.MarginBounds.Width, ylimit - 15)
        linepen.Dispose()

        'print timestamp
        timestamp = Now
        e.Graphics.DrawString(statuspage & "   Printed: " & timestamp.ToShortDateString & " " & timestamp.ToShortTimeString, fontklein, Brushes.Gray, e.MarginBounds.Left, ylimit - 5)

        'print username
        printtext = "Printed by: " & alarmreportusername
        ypos = e.MarginBounds.Left + e.MarginBounds.Width - e.Graphics.MeasureString(printtext, fontklein).Width
        e.Graphics.DrawString(printtext, fontklein, Brushes.Gray, ypos, ylimit - 5)

        'cleanup
        brushlightgray.Dispose()
        fontgrootTitel.Dispose()
        fontgrootSub.Dispose()
        fontklein.Dispose()

        'more pages?
        If statusoffset = alarmreportrecordlist.Count Then
            ' Finished once every alarm has been drawn; otherwise the page number rises and
            ' PrintPage runs again from statusoffset.
            e.HasMorePages = False
        Else
            e.HasMorePages = True
            statuspage = statuspage + 1
        End If
    End Sub

    ''' <summary>
    ''' One alarm table row; alarmcomment carries the packed comment history that
    ''' getalarmcommentshort reduces to its last entry.
    ''' </summary>
    Public Class cAlarmRecord
        Public alarmopen As Boolean
        Public alarmtime As String
        Public alarmdevice As String
        Public alarmsource As String
        Public alarmdata As String
        Public alarmcomment As String
    End Class
#End Region

#Region "Print Shot Report"
    ''' <summary>
    ''' Shot page inputs from either PrepareShotReport overload; ids and a timestamp of 0 keep those
    ''' values off the page.
    ''' </summary>
    Private shotreportusername As String
    Private shotreportserverid As Short
    Private shotreportservername As String
    Private shotreportdeviceid As Short
    Private shotreportdevicename As String
    Private shotreporttimestamp As Long
    Private shotreportnote As String
    Private shotreportimage As Byte()

    ''' <summary>
    ''' Draws the single shot page: header lines for server, device and time, the picture scaled
    ''' into the free space, then the note and footer pinned to the bottom margin. The lower part is
    ''' drawn only when the image bytes decode.
    ''' </summary>
    Private Sub printshotreport(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim fontgrootNormaal As Font 'We can use different sizes for titel print and screen print
        Dim fontgrootGras As Font
        Dim fontklein As Font
        Dim fontkleinDatum As Font
        Dim brushlightgray As Brush
        Dim linepen As Pen
        Dim ypos As Single
        Dim height As Single
        Dim xpos As Single
        Dim printtext As String
        Dim timestamp As Date
        Dim picturewidth As Single
        Dim pictureheight As Single
        Dim picturesize As Size
        Dim imageorigin As Point
        Dim formatsize As SizeF
        ' The stream wraps the stored bytes and must stay open while the bitmap made from it is in
        ' use, so it is closed only at the end.
        Dim myMemoryStream As New System.IO.MemoryStream(shotreportimage)
        Dim pic As Image

        'create printing fonts
        fontgrootNormaal = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Point)
        fontgrootGras = New Font("Arial", 10, FontStyle.Bold, GraphicsUnit.Point)
        fontklein = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
        fontkleinDatum = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)

        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        'company logo
        picturesize = New Size(My.Resources.companylogo.Width / 10, My.Resources.companylogo.Height / 10)
        imageorigin = New Point(e.MarginBounds.Left + e.MarginBounds.Width - picturesize.Width, e.MarginBounds.Top)
        e.Graphics.DrawImage(My.Resources.companylogo, New Rectangle(imageorigin, picturesize))

        'black line
        ypos = e.MarginBounds.Top + picturesize.Height + 10
        linepen = New Pen(Color.Black, 1)
        e.Graphics.DrawLine(linepen, e.MarginBounds.Left, ypos, e.MarginBounds.Left + e.MarginBounds.Width, ypos)
        linepen.Dispose()

        'servername and devicename (title bar)
        height = fontgrootNormaal.GetHeight(e.Graphics) + 2
        ' Header lines are one 10-point line plus 2 high, and only the server line and the time
        ' line are shaded.
        brushlightgray = New SolidBrush(Color.FromArgb(232, 232, 232)) 'lightgray
        ypos = ypos + 40
        e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
        printtext = GetText(Me.Name, 2)
        e.Graphics.DrawString(printtext, fontgrootNormaal, Brushes.Black, e.MarginBounds.Left + 5, ypos + 1)
        ' The label is always drawn, but the value only for a positive id; values start a quarter
        ' of the way across the margin width.
        If shotreportserverid > 0 Then _
        e.Graphics.DrawString(CStr(shotreportserverid) & " - " & shotreportservername, fontgrootGras, Brushes.Black, e.MarginBounds.Left + e.MarginBounds.Width / 4, ypos + 1)
        ypos = ypos + height
        printtext = GetText(Me.Name, 3)
        e.Graphics.DrawString(printtext, fontgrootNormaal, Brushes.Black, e.MarginBounds.Left + 5, ypos + 1)
        If shotreportdeviceid > 0 Then _
        e.Graphics.DrawString(CStr(shotreportdeviceid) & " - " & shotreportdevicename, fontgrootGras, Brushes.Black, e.MarginBounds.Left + e.MarginBounds.Width / 4, ypos + 1)

        'date/time (title bar)
        ypos = ypos + height
        e.Graphics.FillRectangle(brushlightgray, New Rectangle(e.MarginBounds.Left, ypos, e.MarginBounds.Width, height))
        printtext = GetText(Me.Name, 4)
        e.Graphics.DrawString(printtext, fontgrootNormaal, Brushes.Black, e.MarginBounds.Left + 5, ypos + 1)
        ' The stored time is a UTC file time shown in local time as d.M.yyyy HH:mm:ss; a value of
        ' 0 or less leaves it off.
        If shotreporttimestamp > 0 Then _
        e.Graphics.DrawString(Format(Date.FromFileTimeUtc(shotreporttimestamp).ToLocalTime, "d.M.yyyy HH:mm:ss"), fontgrootGras, Brushes.Black, e.MarginBounds.Left + e.MarginBounds.Width / 4, ypos + 1)
        brushlightgray.Dispose() 'no longer needed

        'picture
        ypos = ypos + 60
        ' Bytes that don't decode as an image leave pic as Nothing, which skips the picture, note
        ' and footer below.
        Try
            pic = New System.Drawing.Bitmap(myMemoryStream)
        Catch ex As Exception
            pic = Nothing
        End Try
        If Not pic Is Nothing Then
            ' An image 704 pixels wide fills the usable width (the margin width minus 20);
            ' narrower images scale down in proportion and wider ones are capped, and the height
            ' then follows the aspect ratio.
            picturewidth = pic.Width / 704 * (e.MarginBounds.Width - 20)
            If picturewidth > e.MarginBounds.Width - 20 Then picturewidth = e.MarginBounds.Width - 20 'max breedte
            pictureheight = picturewidth / (pic.Width / pic.Height)
            ' Keeps 240 free above the bottom margin for the note and footer; e.g. with the margin
            ' bottom at 1060, the picture starting at y 226 and a 704 by 576 image at width 750
            ' (height 613.6), the cap is 594 and the width becomes 594 * 704 / 576 = 726.
            If pictureheight > e.MarginBounds.Top + e.MarginBounds.Height - ypos - 240 Then
                pictureheight = e.MarginBounds.Top + e.MarginBounds.Height - ypos - 240 'max hoogte
                picturewidth = pictureheight * (pic.Width / pic.Height)
            End If
            ' Centres the picture horizontally; in that example, xpos = 40 + (770 - 726) / 2 = 62.
            xpos = e.MarginBounds.Left + (e.MarginBounds.Width - picturewidth) / 2
            e.Graphics.DrawImage(pic, xpos, ypos, picturewidth, pictureheight)
            ' The bitmap is released here, before the stream it reads from is closed at the end.
            pic.Dispose()

            'margin bottom
            xpos = e.MarginBounds.Left
            ' From here on, ypos is the bottom margin less one footer line, and the note block is
            ' placed relative to it.
            ypos = e.MarginBounds.Top + e.MarginBounds.Height - fontkleinDatum.GetHeight(e.Graphics)

            'note
            printtext = GetText(Me.Name, 5)
            ' The note label sits 220 above that line.
            e.Graphics.DrawString(printtext, fontgrootNormaal, Brushes.Black, e.MarginBounds.Left + 5, ypos - 220)
            formatsize.Width = e.MarginBounds.Width
            ' The note text starts two header lines below the label, and its box ends 45 above
            ' ypos, which leaves 30 above the footer rule at ypos - 15.
            formatsize.Height = 220 - 2 * height - 45
            printtext = shotreportnote
            e.Graphics.DrawString(printtext, fontklein, Brushes.Black, New RectangleF(New PointF(xpos + 5, ypos - 220 + 2 * height), formatsize))

            'print gray footer line
            linepen = New Pen(Color.Silver, 1)
            ' The footer rule and text use the same offsets from ypos as the table reports use
            ' from ylimit, but without a page number.
            e.Graphics.DrawLine(linepen, xpos, ypos - 15, xpos + e.MarginBounds.Width, ypos - 15)
            linepen.Dispose()

            'print timestamp
            timestamp = Now
            e.Graphics.DrawString("Printed: " & timestamp.ToShortDateString & " " & timestamp.ToShortTimeString, fontkleinDatum, Brushes.Gray, xpos, ypos - 5)

            'print username
            'x & y positions must already be the right ones
            printtext = "Printed by: " & shotreportusername
            ' Right-aligns the username by subtracting its measured width from the right margin.
            xpos = e.MarginBounds.Left + e.MarginBounds.Width - e.Graphics.MeasureString(printtext, fontkleinDatum).Width
            e.Graphics.DrawString(printtext, fontkleinDatum, Brushes.Gray, xpos, ypos - 5)
        End If

        'cleanup
        fontgrootNormaal.Dispose()
        fontgrootGras.Dispose()
        fontklein.Dispose()
        fontkleinDatum.Dispose()

        ' The stream is closed last, after pic was disposed above; the shot report is always a
        ' single page because HasMorePages is set to False next.
        myMemoryStream.Close()

        'no more shots, print only one page
        e.HasMorePages = False
    End Sub
#End Region

    ''' <summary>
    ''' Reduces a packed comment history to its last entry: entries are separated by the
    ''' &lt;ateascomment&gt; tag, and each entry splits into at most four fields on "|". Field 0 is
    ''' a UTC file time, field 2 a user id resolved through GetUserName, and field 3 the text, which
    ''' may itself contain "|" because of the four-field limit. The result reads "d.M HH:mm:ss
    ''' (user): text".
    ''' </summary>
    Private Function getalarmcommentshort(ByVal comment As String) As String
        ' An empty comment gives an empty cell.
        If comment = "" Then Return ""

        'get last comment
        Dim alarmcomments() As String = comment.Split(New String() {"<ateascomment>"}, StringSplitOptions.RemoveEmptyEntries)
        ' The last entry must hold at least four fields, since index 3 is read directly.
        Dim alarmcomment() As String = alarmcomments(UBound(alarmcomments)).Split(New Char() {"|"c}, 4)
        Dim alarmtime As Long = ToLong(alarmcomment(0))
        Dim userid As Integer = ToInteger(alarmcomment(2))
        Dim timestamp As Date = Date.FromFileTimeUtc(alarmtime).ToLocalTime
        Return Format(timestamp, "d.M HH:mm:ss") & " (" & GetUserName(userid) & "): " & alarmcomment(3)
    End Function

#Region "Print Status"
    ''' <summary>
    ''' Paging state shared by the device and alarm reports: statuspage is the 1-based page number
    ''' printed in the footer, and statusoffset is the index of the next record to draw.
    ''' </summary>
    Private statuspage As Integer
    Private statusoffset As Integer

    ''' <summary>
    ''' Called on load and before each print, so every pass over the document starts at page 1 and
    ''' record 0.
    ''' </summary>
    Private Sub resetstatus()
        statuspage = 1
        statusoffset = 0
    End Sub
#End Region

End Class
