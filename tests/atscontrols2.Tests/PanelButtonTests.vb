''' <summary>
''' Checks ucPanelButton's checkbox behaviour through real clicks at its centre, 14, 12 of a 28 x 24
''' button. A plain checkbox-style button toggles on each click and raises CheckedChanged, and the
''' handler already reads the new Checked value, while SilentCheck changes the state without raising
''' it. With OptionStyle a second click leaves the button on and raises nothing, yet assigning
''' Checked from code still raises the event.
''' </summary>
Public Class PanelButtonTests

    <Fact>
    Public Sub ClickTogglesAndRaisesCheckedChangedSilentCheckDoesNot()
        Dim button As New ucPanelButton With {.CheckBoxStyle = True, .Size = New Size(28, 24)}
        Dim seen As New List(Of Boolean)
        AddHandler button.CheckedChanged, Sub(sender) seen.Add(CType(sender, ucPanelButton).Checked)
        Using Host(button)
            Click(button, 14, 12)
            Click(button, 14, 12)
            Assert.Equal({True, False}, seen)
            button.SilentCheck(True)
            Assert.True(button.Checked)
            Assert.Equal(2, seen.Count)
        End Using
    End Sub

    <Fact>
    Public Sub OptionStyleClickTurnsOnButNeverOff()
        Dim button As New ucPanelButton With {.CheckBoxStyle = True, .OptionStyle = True, .Size = New Size(28, 24)}
        Dim changes As Integer
        AddHandler button.CheckedChanged, Sub() changes += 1
        Using Host(button)
            Click(button, 14, 12)
            Click(button, 14, 12)
            Assert.True(button.Checked)
            Assert.Equal(1, changes)
            ' Code still turns it off, and tells.
            button.Checked = False
            Assert.Equal(2, changes)
        End Using
    End Sub

End Class
