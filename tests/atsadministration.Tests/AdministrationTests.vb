''' <summary>
''' Drives the administration, log and calendar forms while they are shown and checks the rows,
''' labels and events they expose. The shared rows helper finds the form's single ListView and joins
''' each row's subitems with " | ", dropping the first subitem except on fSpy, so expectations read
''' like the visible text. The constructor sets both DPI factors before any test creates a form.
''' DeviceCallback and MediaStoreCallback each add one row, the buttons raise MapOpen and
''' OpenSpyForm in the order of form.Controls, InsertLogItem puts the newest entry on top, and the
''' calendar's OK button stores the chosen day in selecteddate.
''' </summary>
Public Class AdministrationTests

    Public Sub New()
        ' The program sets the skin's DPI factors at its start.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
    End Sub

    Private Shared Function rows(ByVal form As Form) As String()
        Dim list As ListView = form.Controls.OfType(Of ListView)().Single()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(row) String.Join(" | ", row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Skip(If(TypeOf form Is fSpy, 0, 1)).Select(Function(s) s.Text))).ToArray()
    End Function

    <Fact>
    Public Sub AdministrationShowsTheAnswerHandedToACallback()
        Using form As New fAdministration()
            form.Show()
            form.SwitchContents("madminusers")
            form.DeviceCallback(1, "REMOVE", "7,8", "ok")
            form.MediaStoreCallback(-1, "MAP", 0)
            Assert.Equal({"Device | 2 | REMOVE, 7,8, ok", "Media store |  | MAP, 0"}, rows(form))
            Assert.Contains(form.Controls.OfType(Of Label)(), Function(l) l.Text = "madminusers")
            Assert.False(form.setupbasicformopen)
        End Using
    End Sub

    <Fact>
    Public Sub AdministrationButtonsAskForTheMapAndTheLog()
        Dim asked As New List(Of String)
        Using form As New fAdministration()
            AddHandler form.MapOpen, Sub() asked.Add("map")
            AddHandler form.OpenSpyForm, Sub() asked.Add("log")
            form.Show()
            For Each button As Button In form.Controls.OfType(Of Button)()
                button.PerformClick()
            Next
        End Using
        Assert.Equal({"map", "log"}, asked)
    End Sub

    <Fact>
    Public Sub SpyListsTheNewestLogItemFirst()
        Dim first As Long = New DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc).ToFileTimeUtc()
        Using form As New fSpy()
            form.Show()
            form.InsertLogItem(first, 3, 9, "login", "")
            form.InsertLogItem(first + 10000000, 3, 9, "logoff", "x")
            ' 10000000 file-time ticks of 100 ns make one second, and the expected text goes
            ' through the same local-time conversion and format as the form, so the check holds in
            ' any time zone.
            Dim shown As String = Format(DateTime.FromFileTimeUtc(first + 10000000).ToLocalTime, "dd.MM.yyyy HH:mm:ss")
            Assert.Equal(shown + " | 3/9 | logoff | x", rows(form)(0))
            Assert.EndsWith("| login | ", rows(form)(1))
        End Using
    End Sub

    <Fact>
    Public Sub CalendarGivesTheDayChosenOnOk()
        Using form As New fCalendar()
            form.MonthCalendar1.SelectionStart = New Date(2025, 6, 7)
            form.Show()
            form.Controls.OfType(Of Button)().First(Function(b) b.DialogResult = DialogResult.OK).PerformClick()
            Assert.Equal(New Date(2025, 6, 7), form.selecteddate)
        End Using
    End Sub

End Class
