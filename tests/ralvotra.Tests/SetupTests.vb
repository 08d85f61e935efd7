Imports Xunit

Public Class SetupTests

    ' The settings of the template's LOCAL rows, as readlocal puts them into atslocal at the start.
    Private Shared Sub startlocal()
        ats.atslocal = New ats.cLocal With {.languagelocal = 0, .monitors = 1, .eventshowall = 1, .eventcount = 50,
            .eventsound = "EMPTY", .alarmsound = "EMPTY", .eventchange = 15, .ptzsensitivity = 3, .mapsymbolsize = 24,
            .mapeventtime1 = 5, .mapeventtime2 = 10, .mapeventtime3 = 15, .aspectratio = 1, .maxdigitalzoom = 1,
            .autologinuser = "__EMPTY__"}
        ats.admin = New ats.cAdmin With {.userid = 1, .username = "admin", .group = "ADMINISTRATOR", .systemversion = "4.2.0"}
        ' No controller attached (the stand-in of DirectInput finds none).
        ats.joystick = New atsjoystick2.cJoystick2
        For i = 0 To 19
            ats.joybuttonconfiguration(i) = New ats.cJoyButton With {.id = i + 1}
        Next
    End Sub

    ' The LOCAL rows read back with readlocal's query.
    Private Shared Function readlocal() As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        Dim rs = ats.observerdata.RunResult("SELECT * FROM LOCAL")
        While rs.Read()
            values(rs.Item(0)) = rs.Item(1)
        End While
        Return values
    End Function

    Friend Shared Function find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function opensetup() As ralvotra.fSetup
        Dim form As New ralvotra.fSetup
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub OkSavesTheChangedSettingsToLocal()
        Using db As New LocalDatabase
            startlocal()
            Dim form = opensetup()
            find(Of RadioButton)(form, "LRadioButton3").Checked = True
            find(Of RadioButton)(form, "RadioButton4").Checked = True
            find(Of NumericUpDown)(form, "NumericUpDown1").Value = 120
            find(Of TextBox)(form, "TextBox2").Text = "/sounds/alarm's.wav"
            find(Of CheckBox)(form, "CheckBox2").Checked = True
            find(Of TextBox)(form, "TextBox3").Text = "250"
            find(Of TextBox)(form, "TextBox5").Text = "secret"
            find(Of telmevia.sSlider)(form, "SSlider1").Value = 7
            find(Of RadioButton)(form, "RadioButton11").Checked = True
            find(Of telmevia.sButton)(form, "SButton4").PerformClick()
            Application.DoEvents()
            Assert.True(form.IsDisposed)

            Dim local = readlocal()
            Assert.Equal("2", local("LANGUAGE"))
            Assert.Equal("2", local("MONITORS"))
            Assert.Equal("120", local("EVENTCOUNT"))
            Assert.Equal("/sounds/alarm's.wav", local("ALARMSOUND"))
            Assert.Equal("EMPTY", local("EVENTSOUND"))
            Assert.Equal("250", local("MAPZOOM"))
            Assert.Equal("secret", solrenoron.cCrypt.DecryptString(local("UPDATEPASSWORD")))
            Assert.Equal("7", local("PTZSENSITIVITY"))
            Assert.Equal("1", local("PILOTMODE"))
            Assert.Equal(2, ats.atslocal.monitors)
        End Using
    End Sub

    <Fact>
    Public Sub TheMapZoomBoxTakesDigitsOnly()
        Using db As New LocalDatabase
            startlocal()
            Using form = opensetup()
                Dim zoom = find(Of TextBox)(form, "TextBox3")
                find(Of CheckBox)(form, "CheckBox2").Checked = True
                zoom.Focus()
                For Each key In "2x5"
                    Dim e As New KeyPressEventArgs(key)
                    GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(zoom, {e})
                    Assert.Equal(key = "x"c, e.Handled)
                Next
            End Using
        End Using
    End Sub

End Class
