''' <summary>
''' Checks that a ucMenuBar item raises MenuClick only when the ValidateClick handler leaves ok set.
''' The handler here refuses "replay", so clicks at the two ends of the 400-pixel bar record only
''' "basic", and ForceItem with True is refused as well.
''' </summary>
Public Class MenuBarTests

    <Fact>
    Public Sub ClickAsksValidateClickBeforeMenuClick()
        Dim bar As New ucMenuBar With {.Size = New Size(400, 16)}
        Dim clicks As New List(Of String)
        AddHandler bar.ValidateClick, Sub(name As String, ByRef ok As Boolean) ok = name <> "replay"
        AddHandler bar.MenuClick, Sub(name) clicks.Add(name)
        Using Host(bar)
            bar.AddMenuItem("basic", "Basic")
            bar.AddMenuItem("replay", "Replay")
            bar.Draw()
            Click(bar, 5, 8)
            Click(bar, 395, 8)
            bar.ForceItem("replay", True)
            Assert.Equal({"basic"}, clicks)
            ' Forcing without validation goes past the refusal.
            bar.ForceItem("replay", False)
            Assert.Equal({"basic", "replay"}, clicks)
        End Using
    End Sub

End Class
