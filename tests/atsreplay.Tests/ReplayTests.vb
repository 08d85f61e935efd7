''' <summary>
''' Gives fReplay2 the recording stats of one day and checks what its two buttons raise for the
''' selected device. The constructor sets the DPI factors before any form is built. The test
''' collects the ReplayDevice and MediaDownload events, passes two rows of which only device 7 has
''' recorded hours, and presses both buttons with the single list item selected.
''' </summary>
Public Class ReplayTests

    Public Sub New()
        ' The program sets the skin's DPI factors at its start.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
    End Sub

    <Fact>
    Public Sub RecordedSlotsOfADayAreReplayedAndDownloaded()
        Dim replayed As New List(Of String)
        Dim downloads As New List(Of String)
        ' 12:04 to 12:06 (bit 2 of hour 12) and 12:58 to 13:00 (bit 29) recorded for device 7.
        Dim row As New ixleza.ats.cRecordRow(False) With {.day = 20240305, .deviceid = 7}
        row.hours(12) = (1UI << 2) Or (1UI << 29)
        ' The expected start is the first recorded slot, 12:04.
        Dim first As Long = New Date(2024, 3, 5, 12, 4, 0).ToFileTimeUtc()
        ' The expected end is where the last slot ends, 13:00.
        Dim last As Long = New Date(2024, 3, 5, 13, 0, 0).ToFileTimeUtc()
        Using form As New fReplay2()
            AddHandler form.ReplayDevice, Sub(s, d, t) replayed.Add(s & "/" & d & "/" & t)
            AddHandler form.MediaDownload, Sub(s, d, f, l, split, storage) downloads.Add(s & "/" & d & "/" & f & "/" & l)
            form.Show()
            ' Device 8's row has no recorded hours and gets no item in the list.
            form.MediaLoadStatsCallback(1, 0, {row, New ixleza.ats.cRecordRow(False) With {.day = 20240305, .deviceid = 8}})
            Dim list As ListView = form.Controls.OfType(Of ListView)().Single()
            Assert.Equal(1, list.Items.Count)
            list.Items(0).Selected = True
            Dim buttons As Button() = form.Controls.OfType(Of Button)().ToArray()
            ' The first button raises ReplayDevice from the first slot. The second raises
            ' MediaDownload over the whole recorded span.
            buttons(0).PerformClick()
            buttons(1).PerformClick()
        End Using
        ' Checked after the form is disposed: each list must hold exactly one event.
        Assert.Equal({"1/7/" & first}, replayed)
        Assert.Equal({"1/7/" & first & "/" & last}, downloads)
    End Sub

End Class
