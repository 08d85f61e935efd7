Imports solrenor
Imports Xunit

Public Class StringsTests

    <Fact>
    Public Sub JoinAndSplitRoundTrip()
        Dim values = {"a b", "c/d", "", "e|f"}
        ' Level 0 separates values with a space, writes a space inside a value as "/ " and a slash
        ' as "//", and leaves "|" alone. Worked: "a b" gives "a/ b", "c/d" gives "c//d", and the
        ' empty value gives the double space before "e|f".
        Dim joined = AJoin(0, values)
        Assert.Equal("a/ b c//d  e|f", joined)
        Assert.Equal(values, ASplit(0, joined))
        ' A level-0 string, spaces and escapes included, must come back whole when nested as one
        ' value of a level-1 join next to "x|y".
        Dim nested = AJoin(1, "x|y", joined)
        Assert.Equal({"x|y", joined}, ASplit(1, nested))
        ' Splitting "" gives one empty value (next line), so joining no values at all must produce
        ' something other than "" for this split to be empty.
        Assert.Empty(ASplit(0, AJoin(0)))
        Assert.Equal({""}, ASplit(0, ""))
    End Sub

    <Fact>
    Public Sub ConvertIsInvariant()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' German formatting uses a comma as the decimal separator, so any culture-dependent
        ' conversion would give "1,5" and fail the assertions below.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal("1.5", cConvert.ToString(1.5))
            Assert.Equal(1.5, cConvert.ToDouble("1.5"))
            ' An empty string reads as 0 rather than throwing.
            Assert.Equal(0, cConvert.ToInteger(""))
            Assert.Equal(-12, cConvert.ToShort("-12"))
            Dim d As New Date(2026, 12, 15, 1, 2, 3, DateTimeKind.Utc)
            ' Date equality compares ticks only, so this checks the instant survives the string
            ' form, not the Kind.
            Assert.Equal(d, cConvert.ToDate(cConvert.ToString(d)))
            Assert.True(cConvert.ToBool(cConvert.ToString(True)))
            Assert.False(cConvert.ToBool("0"))
        Finally
            ' Restored in Finally so that a failed assertion does not leave the culture changed
            ' for later tests on this thread.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
