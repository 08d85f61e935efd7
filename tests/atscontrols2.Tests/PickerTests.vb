''' <summary>
''' Exercises two input controls hosted on a form. The ucTimeSpanPicker starts at its
''' MinimumSeconds; a click selects a cell, and a WM_KEYDOWN for Keys.Up sent straight to its handle
''' adds one unit of that cell. Values above MaximumDays are clamped both when assigned and when the
''' maximum is lowered later. The ucCustomButtons strip doubles its height for two rows, its buttons
''' are found by hit-testing at 68-pixel columns and 40-pixel rows and report their id through
''' ButtonClicked, and a button without a description shows the given placeholder and is disabled.
''' </summary>
Public Class PickerTests

    Private Const WM_KEYDOWN As Integer = &H100

    <Fact>
    Public Sub ArrowKeysStepTheClickedCellWithinTheLimits()
        Dim picker As New ucTimeSpanPicker With {.Size = New Size(92, 20), .MinimumSeconds = 5, .MaximumDays = 2}
        Using Host(picker)
            Assert.Equal(TimeSpan.FromSeconds(5), picker.Value)
            ' The second of four cells is the hours.
            Click(picker, 30, 10)
            Win.Send(picker.Handle, WM_KEYDOWN, New IntPtr(Keys.Up), IntPtr.Zero)
            Assert.Equal(New TimeSpan(1, 0, 5), picker.Value)
            picker.Value = TimeSpan.FromDays(5)
            Assert.Equal(TimeSpan.FromDays(2), picker.Value)
            picker.MaximumDays = 1
            Assert.Equal(TimeSpan.FromDays(1), picker.Value)
        End Using
    End Sub

    <Fact>
    Public Sub CustomButtonsGrowWithTheirRowsAndReportTheClickedId()
        Dim strip As New ucCustomButtons With {.Size = New Size(544, 40)}
        Dim ids As New List(Of Integer)
        AddHandler strip.ButtonClicked, Sub(id) ids.Add(id)
        Using Host(strip)
            strip.SetRows(2)
            Assert.Equal(80, strip.Height)
            strip.ResetDescriptions(New Dictionary(Of Integer, String) From {{10, "Gate"}})
            strip.Open(False, "-")
            ' Id 10 is the second button of the second row; id 9, without a description, is off.
            Dim gate As Control = strip.GetChildAtPoint(New Point(68 + 34, 40 + 20))
            Click(gate, gate.Width \ 2, gate.Height \ 2)
            Assert.Equal({10}, ids)
            Dim unset As Control = strip.GetChildAtPoint(New Point(34, 40 + 20))
            Assert.Equal({"Gate", "-"}, {gate.Text, unset.Text})
            Assert.False(unset.Enabled)
        End Using
    End Sub

End Class
