Imports Xunit

''' <summary>
''' Drives the setup form ralvotra.fSetup through its named controls and checks where each setting
''' ends up: the LOCAL and JOYBUTTONS tables, the ats globals, the machine's Run key, or the
''' language a cStandInServer returns at login. Each test first builds a LocalDatabase, so
''' ats.observerdata is set, then calls startlocal so the form opens on known settings whatever an
''' earlier test left in the shared ats globals. opensetup shows the form without blocking. Clicking
''' SButton4 saves the changes and closes the form. Dialogs the form opens block the click until
''' they close, so they are answered by FormHelpers timers started just before the click.
''' </summary>
Public Class SetupTests

    ' The settings of the template's LOCAL rows, as readlocal puts them into atslocal at the start.
    Private Shared Sub startlocal()
        ' EVENTSOUND is not touched in OkSavesTheChangedSettingsToLocal, so its "EMPTY" here is
        ' the value that test expects to read back from the table.
        ats.atslocal = New ats.cLocal With {.languagelocal = 0, .monitors = 1, .eventshowall = 1, .eventcount = 50,
            .eventsound = "EMPTY", .alarmsound = "EMPTY", .eventchange = 15, .ptzsensitivity = 3, .mapsymbolsize = 24,
            .mapeventtime1 = 5, .mapeventtime2 = 10, .mapeventtime3 = 15, .aspectratio = 1, .maxdigitalzoom = 1,
            .autologinuser = "__EMPTY__"}
        ' userinternalid keeps its default here; only the language test sets it, together with the
        ' server connection.
        ats.admin = New ats.cAdmin With {.userid = 1, .username = "admin", .group = "ADMINISTRATOR", .systemversion = "4.2.0"}
        ' No controller attached (the stand-in of DirectInput finds none).
        ats.joystick = New atsjoystick2.cJoystick2
        ' Twenty slots with ids 1 to 20, so slot index 2 holds button id 3; the joystick test
        ' checks that slot after saving button 3.
        For i = 0 To 19
            ats.joybuttonconfiguration(i) = New ats.cJoyButton With {.id = i + 1}
        Next
    End Sub

    ' The LOCAL rows read back with readlocal's query.
    Private Shared Function readlocal() As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        ' Reads through ats.observerdata, the same connection the form wrote through, so the test
        ' sees exactly what the save stored.
        Dim rs = ats.observerdata.RunResult("SELECT * FROM LOCAL")
        While rs.Read()
            ' Column 0 is the setting name and column 1 its value; if a name appeared twice, the
            ' later row would overwrite the earlier one.
            values(rs.Item(0)) = rs.Item(1)
        End While
        Return values
    End Function

    Private Shared Function opensetup() As ralvotra.fSetup
        Dim form As New ralvotra.fSetup
        ' Show returns at once, and DoEvents then processes the pending load and paint messages so
        ' the controls hold their starting values before the test changes them.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    <Fact>
    Public Sub OkSavesTheChangedSettingsToLocal()
        Using db As New LocalDatabase
            startlocal()
            Dim form = opensetup()
            ' The language buttons map to zero-based ids: LRadioButton3 is stored as LANGUAGE "2".
            find(Of RadioButton)(form, "LRadioButton3").Checked = True
            find(Of RadioButton)(form, "RadioButton4").Checked = True
            find(Of NumericUpDown)(form, "NumericUpDown1").Value = 120
            ' The apostrophe in the path must come back unchanged, which shows the value reaches
            ' the SQL text intact.
            find(Of TextBox)(form, "TextBox2").Text = "/sounds/alarm's.wav"
            find(Of CheckBox)(form, "CheckBox2").Checked = True
            ' CheckBox2 is checked on the line before, as in the key-press test, before the zoom
            ' box is given its value.
            find(Of TextBox)(form, "TextBox3").Text = "250"
            ' The password is stored encrypted, so the check further down decrypts it with
            ' cCrypt.DecryptString rather than comparing the raw column.
            find(Of TextBox)(form, "TextBox5").Text = "secret"
            ' Moves PTZ sensitivity from the 3 set by startlocal to 7, so a saved "7" can only
            ' come from the form.
            find(Of telmevia.sSlider)(form, "SSlider1").Value = 7
            find(Of RadioButton)(form, "RadioButton11").Checked = True
            ' DoEvents lets the close complete, and a disposed form shows that the click saved and
            ' closed it.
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
            ' The save also updates the in-memory atslocal, not only the LOCAL table.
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
                ' Each character is raised separately: '2' and '5' must pass with Handled False,
                ' and only 'x' must come back with Handled True.
                For Each key In "2x5"
                    Dim e As New KeyPressEventArgs(key)
                    ' Goes through the protected OnKeyPress, as real typing does, so the form's
                    ' own KeyPress handler decides Handled.
                    raise(zoom, "OnKeyPress", e)
                    Assert.Equal(key = "x"c, e.Handled)
                Next
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WorkspacesAreListedMarkedLoadedAddedAndDeleted()
        Using db As New LocalDatabase
            startlocal()
            ' Night has startup 1, so it is the workspace the list marks with " - AUTO".
            db.data.RunOnce("INSERT INTO WORKSPACE(id,name,startup) VALUES(1,'Day',0),(2,'Night',1)")
            db.data.RunOnce("INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname) VALUES(1,1,'fLiveView')")
            Using form = opensetup()
                Dim loaded As New List(Of Integer), saved As New List(Of String)
                AddHandler form.LoadWorkspace, Sub(id) loaded.Add(id)
                AddHandler form.SaveWorkspace, Sub(name, count) saved.Add(name & "|" & count)
                Dim list = find(Of telmevia.sListBox)(form, "SListBox2")
                Assert.Equal({"Day", "Night - AUTO"}, list.Items.Cast(Of String).ToArray())

                list.SelectedIndex = 0
                ' SButton2 moves the AUTO mark to the selected Day, takes it off Night, and keeps
                ' the selection at index 0.
                find(Of telmevia.sButton)(form, "SButton2").PerformClick()
                Assert.Equal({"Day - AUTO", "Night"}, list.Items.Cast(Of String).ToArray())
                Assert.Equal(0, list.SelectedIndex)

                ' SButton3 raises LoadWorkspace with the id of the selected workspace, here 1 for
                ' Day.
                find(Of telmevia.sButton)(form, "SButton3").PerformClick()
                Assert.Equal({1}, loaded.ToArray())

                ' fInput runs its own message loop, so the click below does not return until the
                ' timer, ticking inside that loop, fills in the text and accepts.
                Using timer = whenopen(Of ixleza.fInput)(
                        Sub(input)
                            ' The name is typed with the " - AUTO" suffix, and SaveWorkspace is
                            ' expected to receive plain "Evening" with count 2.
                            allcontrols(input).OfType(Of TextBox).Single().Text = "Evening - AUTO"
                            CType(input.AcceptButton, Button).PerformClick()
                        End Sub)
                    find(Of telmevia.sButton)(form, "SButton1").PerformClick()
                End Using
                Assert.Equal({"Evening|2"}, saved.ToArray())

                list.SelectedIndex = 0
                ' The form asks for confirmation through fMsg before deleting; answer clicks the
                ' button tagged Yes.
                Using timer = answer(MsgBoxResult.Yes)
                    find(Of telmevia.sButton)(form, "SButton8").PerformClick()
                End Using
                Assert.Equal({"Night"}, list.Items.Cast(Of String).ToArray())
                ' The delete also removes the workspace's items: the one WORKSPACEITEM row
                ' inserted for space 1 is gone.
                Dim rs = db.data.RunResult("SELECT COUNT(*) FROM WORKSPACEITEM")
                rs.Read()
                Assert.Equal("0", rs.Item(0))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AutostartWritesAndRemovesTheRunValue()
        ' The per-machine Run key; writing under LocalMachine needs a process with the rights to
        ' do so.
        Const RUNKEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        Using db As New LocalDatabase
            startlocal()
            ats.atssystem.version = "4.2.0"
            ' The value name ends with the version set on the line above.
            Dim name = "NORTEVIO Observer 4.2.0"
            ' Creates the Run key if it is missing, so OpenSubKey further down never returns
            ' Nothing.
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(RUNKEY).Close()
            Dim form = opensetup()
            find(Of CheckBox)(form, "CheckBox6").Checked = True
            find(Of telmevia.sButton)(form, "SButton4").PerformClick()
            Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RUNKEY)
                ' The value is the program's path wrapped in double quotes, Chr(34).
                Assert.Equal(Chr(34) & ats.exepath & Chr(34), key.GetValue(name))
            End Using
            Assert.Equal(1, ats.atslocal.autostart)

            form = opensetup()
            ' A reopened form shows the saved autostart state before the test clears it.
            Assert.True(find(Of CheckBox)(form, "CheckBox6").Checked)
            find(Of CheckBox)(form, "CheckBox6").Checked = False
            find(Of telmevia.sButton)(form, "SButton4").PerformClick()
            Using key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RUNKEY)
                ' Clearing the box and saving removes the value, so GetValue returns Nothing.
                Assert.Null(key.GetValue(name))
            End Using
            Assert.Equal(0, ats.atslocal.autostart)
        End Using
    End Sub

    <Fact>
    Public Sub AJoystickButtonsFunctionIsSavedToJoybuttons()
        Using db As New LocalDatabase
            startlocal()
            ' The stick is attached before ats.joystick opens, and the Finally block detaches it
            ' again after the joystick is closed.
            Dim stick As New gamecontroller.GameController("Test stick", "USB 1", 3, 4)
            stick.Attach()
            Dim owner As New Form
            Try
                ' Empty callbacks and a hidden owner form are enough here; only the device
                ' description and the saved configuration are checked.
                ats.joystick.Open(owner, Sub(p, t)
                                         End Sub, Sub(z)
                                                  End Sub, Sub(b, d)
                                                           End Sub, 400, 2)
                Dim deadline = Date.Now.AddSeconds(10)
                ' Polls for up to 10 seconds, pumping messages, until the joystick reports a
                ' description; at the deadline the test goes on regardless.
                Do While ats.joystick.GetJoystickDescription() Is Nothing AndAlso Date.Now < deadline
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                Loop
                Dim form = opensetup()
                ' Button 3 is the one being configured, which is why the assertions further down
                ' expect id "3" and slot index 2.
                find(Of NumericUpDown)(form, "NumericUpDown3").Value = 3
                ' Custom button 7 (function 6).
                find(Of ComboBox)(form, "SComboBox4").SelectedIndex = 6
                ' NumericUpDown9 supplies number1, read back as "7"; number2 stays "0".
                find(Of NumericUpDown)(form, "NumericUpDown9").Value = 7
                find(Of telmevia.sButton)(form, "SButton4").PerformClick()
                Dim rs = db.data.RunResult("SELECT id, function, number1, number2 FROM JOYBUTTONS")
                Assert.True(rs.Read())
                Assert.Equal({"3", "6", "7", "0"}, {rs.Item(0), rs.Item(1), rs.Item(2), rs.Item(3)})
                ' Exactly one JOYBUTTONS row is written, the one for the changed button.
                Assert.False(rs.Read())
                Assert.Equal(6, ats.joybuttonconfiguration(2).functionid)
            Finally
                ats.joystick.Close()
                stick.Detach()
                owner.Dispose()
            End Try
        End Using
    End Sub

    Private Shared Function freeport() As Integer
        ' Port 0 lets the system choose a free loopback port; the listener is stopped at once so
        ' the server can bind that port.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ' A logged-in administrator connection to the stand-in server and the login answers it gets.
    Private Shared Function login(ByVal port As Integer, ByVal answers As Concurrent.BlockingCollection(Of String())) As solrenor.cCommander
        Dim client As New solrenor.cCommander(1, "nortevio", "observer", 0)
        Dim connected As New Threading.AutoResetEvent(False)
        Dim result = 1
        ' Group 2 is the group ServerTests' Login also uses on the administrator port.
        client.SetConnectionParams(2, server.mKeys.deskey, server.mKeys.desiv, server.mKeys.aeskey, server.mKeys.aesiv)
        ' Status1 reports the connect result; 0 is success, and connected wakes the retry loop
        ' below.
        AddHandler client.Status1, Sub(sender, r, address, context)
                                       result = r
                                       connected.Set()
                                   End Sub
        AddHandler client.Command, Sub(sender, values, c, s)
                                       ' Only user/login commands are queued, so every entry in
                                       ' answers is a login answer.
                                       If values(2) = "user" AndAlso values(3) = "login" Then answers.Add(values)
                                   End Sub
        ' Up to 50 attempts, each waiting at most 5 seconds, because the server may not be
        ' accepting connections yet.
        For attempt = 1 To 50
            client.Connect("127.0.0.1", port, "")
            connected.WaitOne(5000)
            If result = 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(0, result)
        client.SendCommand({"user", "login", "admin", "observer", "4.2.0", "", "0", "WIN", "", "0"}, 0)
        Return client
    End Function

    <Fact>
    Public Sub TheLanguageGoesToTheAdministratorServer()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "setup" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' The server works on a copy of server.xml in a temporary folder, so every run starts from
        ' the shipped file; the folder is deleted in Finally.
        IO.File.Copy(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SetupTests).Assembly.Location), "server.xml"), IO.Path.Combine(folder, "server.xml"))
        Dim adminport = freeport()
        Dim standin As New server.cStandInServer(IO.Path.Combine(folder, "server.xml"), adminport, freeport())
        standin.Start()
        Dim answers As New Concurrent.BlockingCollection(Of String())
        Dim answer() As String = Nothing
        Dim client = login(adminport, answers)
        Dim again As solrenor.cCommander = Nothing
        Try
            Assert.True(answers.TryTake(answer, 10000))
            ' Field 23 of the login answer holds the language, "0" before the form changes it.
            Assert.Equal("0", answer(23))
            Using db As New LocalDatabase
                startlocal()
                ats.admin.userinternalid = 1
                ats.commander = client
                ' Marks the administrator as online and gives the form ats.commander, so it sends
                ' the language through the logged-in client.
                ats.administratoronline = True
                ats.administratordataset.SYSTEM2.Rows.Add("USERPOLICYPARAM3", "1")
                Dim form = opensetup()
                ' LRadioButton4 is the local language 3.
                find(Of RadioButton)(form, "LRadioButton4").Checked = True
                find(Of telmevia.sButton)(form, "SButton4").PerformClick()
            End Using
            ' Language ids at the server count from 1: Turkish (3 here) is 4.
            Dim deadline = Date.Now.AddSeconds(10)
            ' The form's change reaches the server asynchronously, so the test logs in again until
            ' field 23 reads "4" or 10 seconds pass, closing each failed connection first.
            Do
                again = login(adminport, answers)
                Assert.True(answers.TryTake(answer, 10000))
                If answer(23) = "4" OrElse Date.Now > deadline Then Exit Do
                again.Close()
            Loop
            Assert.Equal("4", answer(23))
        Finally
            ' Resets the shared ats state and SYSTEM2 so later tests do not see an online
            ' administrator.
            ats.administratoronline = False
            ats.administratordataset.SYSTEM2.Clear()
            client.Close()
            If again IsNot Nothing Then again.Close()
            standin.Close()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

End Class
