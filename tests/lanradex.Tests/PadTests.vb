Imports lanradex
Imports solrenoron
Imports Xunit

''' <summary>The small pads of the live view: presets, outputs and PTZ.</summary>
Public Class PadTests

    ''' <summary>
    ''' Slot returns the first Label whose text equals the given slot number.
    ''' </summary>
    Private Shared Function Slot(ByVal pad As Control, ByVal text As String) As Label
        Return All(Of Label)(pad).First(Function(l) l.Text = text)
    End Function

    <Fact>
    Public Sub PresetsPageAndRaisePreset()
        ' Presets 3 and 25 both belong to device 1.
        Dim rows As New cServerDataSet
        For Each id As Short In {3, 25}
            Dim row = rows.PRESETS.NewPRESETSRow()
            row.deviceid = 1
            row.id = id
            row.name = "Gate " & id
            rows.PRESETS.AddPRESETSRow(row)
        Next
        Using pad As New ucPresets, f = Shown(pad)
            Dim raised As New List(Of String)
            AddHandler pad.Preset, Sub(id, edit, button) raised.Add(id & " " & edit & " " & button.ToString())
            pad.Open(DirectCast(rows.PRESETS.Select(), cServerDataSet.PRESETSRow()))
            Click(Slot(pad, "3"))
            ' Slot 4 holds no preset, so outside edit mode its click raises nothing.
            Click(Slot(pad, "4"))
            Press(Find(pad, "IcImageBox3"), 1, 1)
            ' After one press on IcImageBox3 the first slot shows 21, so a page holds 20 slots and
            ' preset 25 lies on the second page.
            Assert.Equal("21", Find(pad, "Label1_0").Text)
            ' A right click is raised with the Right button and edit still False.
            Click(Slot(pad, "25"), right:=True)
            ' In edit mode an empty slot takes a click, to store a preset there.
            Click(Find(pad, "IcImageBox1"))
            Click(Slot(pad, "30"))
            Assert.Equal({"3 False Left", "25 False Right", "30 True Left"}, raised)
        End Using
    End Sub

    <Fact>
    Public Sub OutputsRaiseActivateWithThePulse()
        Using pad As New ucOutputs, f = Shown(pad)
            Dim raised As New List(Of String)
            ' Each raised event is recorded as output, pulse and persist.
            AddHandler pad.Activate, Sub(output, pulse, persist) raised.Add(output & " " & pulse & " " & persist)
            pad.Open({"Door", "Siren"}, {1, 6}, 3)
            ' A left click on output 1 raises pulse 3 with persist True. A right click raises
            ' pulse -1 with persist False. Output 2 has no name and raises nothing.
            Click(Slot(pad, "1"))
            Click(Slot(pad, "1"), right:=True)
            Click(Slot(pad, "2"))
            ' Two presses on IcImageBox2 bring output 6 into view.
            Press(Find(pad, "IcImageBox2"), 1, 1)
            Press(Find(pad, "IcImageBox2"), 1, 1)
            Click(Slot(pad, "6"))
            Assert.Equal({"1 3 True", "1 -1 False", "6 3 True"}, raised)
            ' The last page ends at output 8.
            Press(Find(pad, "IcImageBox2"), 1, 1)
            Press(Find(pad, "IcImageBox2"), 1, 1)
            Assert.Equal("8", Find(pad, "Label1_3").Text)
        End Using
    End Sub

    <Fact>
    Public Sub PTZRaisesPanTiltAndZoomFromTheMouse()
        Using pad As New ucPTZ, f = Shown(pad)
            Dim moves As New List(Of String)
            AddHandler pad.PanTilt, Sub(pan, tilt, source) moves.Add("pt " & pan & " " & tilt & " " & source)
            AddHandler pad.Zoom, Sub(zoom, source) moves.Add("z " & zoom & " " & source)
            Dim area = Find(pad, "Label1")
            ' Pressing the top-left corner of the area gives pan -20 and tilt 20. Dragging to the
            ' right middle gives pan 20 and tilt 0, and releasing sends 0 0. The zoom bar pressed
            ' at its bottom gives -20, and its release gives 0.
            Press(area, 0, 0)
            Drag(area, area.Width - 1, area.Height \ 2)
            Release(area, area.Width - 1, area.Height \ 2)
            Dim bar = Find(pad, "Label2")
            Press(bar, 2, bar.Height - 1)
            Release(bar, 2, bar.Height - 1)
            Assert.Equal({"pt -20 20 2", "pt 20 0 2", "pt 0 0 2", "z -20 2", "z 0 2"}, moves)
        End Using
    End Sub

    <Fact>
    Public Sub IPBoxParsesAndRefusesABadAddress()
        Using box As New ucIPBox, f = Shown(box)
            Type(Find(box, "TextBox1"), "10")
            ' Typing "256" leaves 25, since the octet cannot go past 255. Typing "0x0" leaves 0.
            ' While the fourth box is still empty, GetAddress returns "".
            Type(Find(box, "TextBox2"), "256")
            Type(Find(box, "TextBox3"), "0x0")
            Assert.Equal("", box.GetAddress(False))
            Type(Find(box, "TextBox4"), "007")
            Assert.Equal("10.25.0.7", box.GetAddress(False))
            Assert.Equal(25, box.GetByte(1))
            box.SetAddress("192.168.1")
            ' SetAddress with only three parts leaves the box empty.
            Assert.True(box.IsEmpty())
        End Using
    End Sub

End Class
