' Lays out a pie chart, a caption label and a value label for each drive inside Panel1, for up to
' MAXDRIVES drives. The constructor gathers the designer controls into three parallel arrays.
' OnHandleCreated sets the spacing, and LoadTexts fills the caption strings. ShowDisks hides every
' slot, then fills one slot for each drive whose total is nonzero.
Imports System.Collections.Generic
Imports System.Drawing.Graphics
Imports System.Drawing
Imports ixleza
Imports solrenoron
Public Class ucDiskExplorer
    Private Const MAXDRIVES As Integer = 24
    Private Const DRAWANGLE As Integer = 180
    Private drawspacerx As Integer
    Private drawspacery As Integer
    Private drivetext, totaltext, usedtext, freetext As String
    Private chartcolors As Color() = {Color.SteelBlue, Color.LightSteelBlue}
    ''' <summary>
    ''' Index i in piecharts, labels and valuelabels always refers to the same drive.
    ''' </summary>
    Private piecharts(MAXDRIVES - 1) As ucPieChart
    Private labels(MAXDRIVES - 1) As Label
    Private valuelabels(MAXDRIVES - 1) As Label


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        userinitialize()

    End Sub
    Public Sub LoadTexts()
        drivetext = ats.GetText("ucDiskExplorer", 1)
        totaltext = ats.GetText("ucDiskExplorer", 2)
        usedtext = ats.GetText("ucDiskExplorer", 3)
        freetext = ats.GetText("ucDiskExplorer", 4)
        Label28.Text = ats.GetText("ucDiskExplorer", 5)
        Label29.Text = ats.GetText("ucDiskExplorer", 6)


    End Sub
    Public Sub HideDisks()
        For i As Integer = 0 To MAXDRIVES - 1
            piecharts(i).Visible = False
            labels(i).Visible = False
            valuelabels(i).Visible = False
        Next
    End Sub
    Public Sub ShowDisks(ByVal drives As List(Of cDrive))

        ' Slots left over from an earlier call would otherwise stay visible.
        HideDisks()

        If drives Is Nothing Then
            Return
        End If

        Dim drawvalues() As Long

        Dim title As String
        ' count numbers only the drives that are drawn, so skipped drives leave no gap. With
        ' spacer 4 and chart width 100, the third drawn drive sits at 4*3+100*2 = 212.
        Dim count As Integer


        For i As Integer = 0 To drives.Count - 1

            ' Skipping zero totals also keeps the percentage below from dividing by zero.
            If drives(i).total > 0 Then
                labels(i).Left = drawspacerx * (count + 1) + piecharts(0).Width * count
                labels(i).Top = piecharts(0).Top + piecharts(0).Height + drawspacery
                labels(i).Text = totaltext + vbCrLf + usedtext + vbCrLf + freetext
                labels(i).Visible = True

                valuelabels(i).Left = labels(i).Width + drawspacerx * (count + 1) + piecharts(0).Width * count
                valuelabels(i).Top = labels(i).Top
                valuelabels(i).Text = Format((drives(i).total / 1024 ^ 3), "0.00") + vbCrLf
                valuelabels(i).Text += Format(drives(i).free / 1024 ^ 3, "0.00") + vbCrLf
                ' This is free space as a percentage of the total, so 25 free of 100 gives 25.00.
                valuelabels(i).Text += Format((CDbl(drives(i).free) / CDbl(drives(i).total)) * 100.0, "0.00")
                valuelabels(i).Visible = True

                ReDim drawvalues(1)

                ' The two slices are used space and free space, drawn in chartcolors order.
                drawvalues(0) = drives(i).total - drives(i).free
                drawvalues(1) = drives(i).free

                title = drivetext + " " + drives(i).letter

                piecharts(i).Left = drawspacerx * (count + 1) + piecharts(0).Width * count
                piecharts(i).ShowChart(drawvalues, chartcolors, DRAWANGLE, title)
                piecharts(i).Visible = True
                count += 1
            End If
        Next

    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' Spacing stays zero until the handle exists, so layouts made before then have no gaps.
        drawspacerx = CInt(4 * ats.monitordpixfactor)
        drawspacery = CInt(4 * ats.monitordpiyfactor)
    End Sub
    Private Sub userinitialize()

        ats.GetControlArray(Panel1, labels, "Label1")
        ats.GetControlArray(Panel1, valuelabels, "Label2")
        ats.GetControlArray(Panel1, piecharts, "ucPieChart1")
    End Sub
End Class
