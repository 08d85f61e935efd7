Imports Xunit

' Observer's own jobs, each run through Main in a process of its own by
' StartTests' helpers, its windows answered by the Driver and the Steps below.
<Collection("JobsTests")>
Public Class JobsTests

    <Fact>
    Public Sub VersionCheckFetchesThePageThroughTheConfiguredProxy()
        Dim folder = StartTests.install()
        Dim page As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        page.Start()
        Try
            Dim port = DirectCast(page.LocalEndpoint, Net.IPEndPoint).Port
            ' The program's own configuration sends its web requests through a proxy on loopback,
            ' which serves the version page itself.
            Dim config = IO.Path.Combine(folder, "observer.Tests.dll.config")
            Dim xml = XDocument.Load(config)
            xml.Root.Add(XElement.Parse("<system.net><defaultProxy><proxy usesystemdefault=""false"" bypassonlocal=""false"" proxyaddress=""http://127.0.0.1:" & port & """/></defaultProxy></system.net>"))
            xml.Save(config)
            Dim request = Threading.Tasks.Task.Run(Function() serve(page, "9.9.9|http://127.0.0.1/observer.msi"))
            Dim windows = StartTests.start(folder, "fLanguage=RadioButton1", "fMonitors=RadioButton1", "fObserver=+click:IcImageBox4", "fVersion=+wait:Label3:observer.msi", "fMsg=Yes")
            Assert.True(request.Wait(5000), "no request reached the proxy")
            Assert.StartsWith("GET http://www.vendor.example/supportversion.php ", request.Result)
            Assert.Equal({"fLanguage", "fMonitors", "fObserver", "language=1 monitors=1", "fVersion", "Label3=9.9.9 (released http://127.0.0.1/observer.msi)", "fMsg"}, windows)
        Finally
            page.Stop()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub DemoVersionShowsTheDemoReminder()
        withstandin(Sub(xml) xml.Descendants("SYSTEM2").First(Function(e) e.Element("variable").Value = "VERSIONTYPE").Element("value").Value = "DEMO",
            Sub(folder, standin)
                Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;tick:demotimer", "fDemo=close", "fMsg=Yes")
                Assert.Equal({"fObserver", "language=0 monitors=1", "fDemo", "fMsg"}, windows)
            End Sub)
    End Sub

    <Fact>
    Public Sub CustomButtonRunsItsActionThroughTheServer()
        Dim page As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        page.Start()
        Try
            withstandin(Sub(xml) xml.Descendants("httpaction").First().Value = "http://127.0.0.1:" & DirectCast(page.LocalEndpoint, Net.IPEndPoint).Port & "/button?text=%1",
                Sub(folder, standin)
                    Dim request = Threading.Tasks.Task.Run(Function() serve(page, "done"))
                    ' The live window's custom buttons open fButtons; button 1 (Gate) with a text.
                    Dim windows = StartTests.start(folder, "fObserver=+login:admin:observer;menu:mprivatelive", "fLiveView=+click:UcPanelButton18", "fButtons=+type:TextBox1:north;press:1;quit", "fMsg=Yes")
                    Assert.True(request.Wait(10000), "the button's action was not run")
                    Assert.Equal("GET /button?text=north HTTP/1.1", request.Result)
                    Assert.Equal({"fObserver", "language=0 monitors=1", "fLiveView", "fButtons", "fMsg"}, windows)
                End Sub)
        Finally
            page.Stop()
        End Try
    End Sub

    ' A copy of the program whose data folder has had its first start (one monitor) and whose
    ' SYSTEM rows name free ports on loopback for the servers; server.xml beside it gets the edit
    ' given.
    Friend Shared Function installed(ByVal edit As Action(Of XDocument)) As String
        Dim folder = StartTests.install()
        IO.File.Copy(IO.Path.Combine(folder, "data", "iobserver.db"), IO.Path.Combine(folder, "data", "observer.db"))
        Dim db As New pelverex.cASQLData
        Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
        Assert.True(db.PrepareQuery(1, "UPDATE SYSTEM SET value=? WHERE variable=?"))
        Assert.True(db.PrepareQuery(2, "UPDATE LOCAL SET value=? WHERE variable=?"))
        For Each row In {"FIRSTLAUNCH", "ADMINISTRATORPORT", "SERVERPORT", "MULTICASTMEDIAPORT", "VIRTUALPORT"}
            Assert.True(db.RunOnce(1, If(row = "FIRSTLAUNCH", "1", CStr(freeport())), row))
        Next
        Assert.True(db.RunOnce(2, "1", "MONITORS"))
        Assert.True(db.Close())
        Dim xml = XDocument.Load(IO.Path.Combine(folder, "server.xml"))
        edit(xml)
        xml.Save(IO.Path.Combine(folder, "server.xml"))
        Return folder
    End Function

    ' A copy of the program (installed, its server.xml given the edit) with the stand-in licensed on
    ' it: body runs while the stand-in does, after (if any) once it is closed; then the copy goes.
    Friend Shared Sub withstandin(ByVal edit As Action(Of XDocument), ByVal body As Action(Of String, server.cStandInServer), Optional ByVal after As Action(Of String) = Nothing)
        Dim folder = installed(edit)
        Try
            Dim standin = licensed(folder)
            Try
                body(folder, standin)
            Finally
                standin.Close()
            End Try
            If after IsNot Nothing Then after(folder)
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ' The stand-in server, started licensed on the ports of the folder's SYSTEM rows.
    Friend Shared Function licensed(ByVal folder As String) As server.cStandInServer
        Dim standin As New server.cStandInServer(IO.Path.Combine(folder, "server.xml"), CInt(StartTests.read(folder, "SYSTEM", "ADMINISTRATORPORT")), CInt(StartTests.read(folder, "SYSTEM", "SERVERPORT")), "UNLIMITED")
        standin.Start()
        Return standin
    End Function

    Private Shared Function freeport() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ' Answers one HTTP request with the body; returns its request line.
    Private Shared Function serve(ByVal listener As Net.Sockets.TcpListener, ByVal body As String) As String
        Using client = listener.AcceptTcpClient(), stream = client.GetStream(), reader As New IO.StreamReader(stream)
            Dim line = reader.ReadLine()
            While reader.ReadLine() <> ""
            End While
            Dim bytes = Text.Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf & body)
            stream.Write(bytes, 0, bytes.Length)
            Return line
        End Using
    End Function

End Class

' In the program's process: the actions of the jobs beyond closing a window.
Public Module Steps

    ' click:<control> clicks a control of the form; wait:<control>:<text> waits (at most 15 s)
    ' until the control shows the text, prints it, and closes the form and its owner.
    Public Function run(ByVal form As Form, ByVal what As String) As Boolean
        If what.Contains(";") Then
            Dim first = what.Substring(0, what.IndexOf(";"c)), rest = what.Substring(what.IndexOf(";"c) + 1)
            Return run(form, first) AndAlso run(form, rest)
        End If
        Dim parts = what.Split(":"c)
        Select Case parts(0)
            Case "menu"
                ' Once the login has loaded the administrator's data set and the menu (at most 15 s), a
                ' click on its item.
                Dim until = Date.Now.AddSeconds(15)
                poll(Function() ixleza.ats.administratordataset.USERS.Count > 0 OrElse Date.Now > until, Sub() form.GetType().GetMethod("mainmenu_MenuItemClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {parts(1)}))
            Case "pick"
                DirectCast(form.Controls.Find(parts(1), True)(0), ComboBox).SelectedIndex = CInt(parts(2))
            Case "span"
                ' span:<n> asks for n seconds that ended two seconds ago (the form's date and time pickers and its span).
                Dim first = Date.Now.AddSeconds(-CInt(parts(1)) - 2)
                DirectCast(form.Controls.Find("SDateTimePicker1", True)(0), DateTimePicker).Value = first
                DirectCast(form.Controls.Find("SDateTimePicker2", True)(0), DateTimePicker).Value = first
                CallByName(form.Controls.Find("UcTimeSpanPicker1", True)(0), "Value", CallType.Let, TimeSpan.FromSeconds(CInt(parts(1))))
            Case "done"
                ' Once every task of the list is done (its image 2, at most 20 s), the program ends.
                Dim list = DirectCast(form.Controls.Find("SListView1", True)(0), ListView)
                Dim until = Date.Now.AddSeconds(20)
                poll(Function() (list.Items.Count > 0 AndAlso list.Items.Cast(Of ListViewItem).All(Function(i) i.ImageIndex = 2)) OrElse Date.Now > until, Sub() Application.OpenForms("fObserver").Close())
            Case "inside"
                ' inside:<control>:... prints those of the form's controls that lie in its client area.
                Console.WriteLine("inside " & String.Join(" ", parts.Skip(1).Where(Function(n) form.ClientRectangle.Contains(form.Controls.Find(n, True)(0).Bounds))))
            Case "type"
                form.Controls.Find(parts(1), True)(0).Text = parts(2)
            Case "press"
                Driver.tagged(form, CInt(parts(1))).PerformClick()
            Case "quit"
                poll(Function() True, Sub() Application.OpenForms("fObserver").Close())
            Case "login"
                ' Typed into the login panel (the administrator server 127.0.0.1), Enter in the password box.
                Dim panel = form.Controls.Find("UcLogin1", True)(0)
                panel.Controls.Find("TextBox1", True)(0).Text = parts(1)
                Dim password = panel.Controls.Find("TextBox2", True)(0)
                password.Text = parts(2)
                panel.Controls.Find("SComboBox1", True)(0).Text = "127.0.0.1"
                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(password, {New KeyEventArgs(Keys.Enter)})
            Case "tick"
                ' Once the form's timer runs (at most 15 s), its tick comes at once; the form closes
                ' after it.
                Dim field = form.GetType().GetField("_" & parts(1), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Dim timer = DirectCast(field.GetValue(form), Timer)
                Dim until = Date.Now.AddSeconds(15)
                poll(Function() timer.Enabled OrElse Date.Now > until,
                     Sub()
                         form.GetType().GetMethod(parts(1) & "_Tick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {timer, EventArgs.Empty})
                         form.Close()
                     End Sub)
            Case "click"
                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.Controls.Find(parts(1), True)(0), {EventArgs.Empty})
            Case "wait"
                Dim control = form.Controls.Find(parts(1), True)(0)
                Dim until = Date.Now.AddSeconds(15)
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        If Not control.Text.Contains(parts(2)) AndAlso Date.Now < until Then Return
                        timer.Dispose()
                        Console.WriteLine(parts(1) & "=" & control.Text)
                        Dim owner = form.Owner
                        form.Close()
                        If owner IsNot Nothing Then poll(Function() True, Sub() owner.Close())
                    End Sub
                timer.Start()
            Case Else
                Return SnapshotSteps.run(form, what) OrElse ArchiveSteps.run(form, what) OrElse JoystickSteps.run(form, what) OrElse RecordingsSteps.run(form, what) OrElse AlarmLogSteps.run(form, what)
        End Select
        Return True
    End Function

    ' Runs the action once the condition holds (checked every 100 ms).
    Friend Sub poll(ByVal condition As Func(Of Boolean), ByVal action As Action)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   If Not condition() Then Return
                                   timer.Dispose()
                                   action()
                               End Sub
        timer.Start()
    End Sub

End Module
