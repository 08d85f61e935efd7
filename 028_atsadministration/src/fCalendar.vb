''' <summary>
''' Picks a day: the caller sets MonthCalendar1.SelectionStart, and after OK reads selecteddate.
''' </summary>
Public Class fCalendar
    Inherits telmevia.fSkin

    Public WithEvents MonthCalendar1 As MonthCalendar
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    ''' <summary>The day chosen, set when the dialog closes with OK.</summary>
    Public selecteddate As Date

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        selecteddate = MonthCalendar1.SelectionStart
    End Sub

    Private Sub InitializeComponent()
        ' An explicit font: with the default one Mono's MonthCalendar draws no days and no weekday names.
        MonthCalendar1 = New MonthCalendar With {.Location = New Point(8, 8), .MaxSelectionCount = 1, .Font = New Font(FontFamily.GenericSansSerif, 8)}
        Button1 = New Button With {.Location = New Point(8, 176), .Size = New Size(80, 26), .Text = "OK", .DialogResult = DialogResult.OK}
        Button2 = New Button With {.Location = New Point(94, 176), .Size = New Size(80, 26), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        SuspendLayout()
        ClientSize = New Size(240, 210)
        Text = "Calendar"
        Controls.AddRange(New Control() {MonthCalendar1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ResumeLayout(False)
    End Sub

End Class
