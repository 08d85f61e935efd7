Imports System.Net
Imports System.Net.Sockets
Imports pelverex
Imports Xunit

' Observer's jobs from the main window, as a user runs them against the stand-in server: Main runs
' in a process of its own (StartTests' driver, answering its windows), the servers in this one on
' free loopback ports that the data folder's SYSTEM rows name.
Public Class LoginTests
    Implements IDisposable

    Private ReadOnly folder As String = StartTests.install()
    Private ReadOnly adminport As Integer = freeport()
    Private ReadOnly serverport As Integer = freeport()
    Private standin As server.cStandInServer

    ' The menu of an administrator logged in with the stand-in's data.
    Private Const GROWN As String = "menu=msharedlive msharedlivegroup1 msharedliveview1 mprivatelive mrecordings mvideowall msetup madmin madmindevices madminrecordings madminviews madminaddons madminusers madminexternal madminlicense mplayer mhelp mhelpoffline mhelponline mhelpateas mexit"

    Private Shared Function freeport() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    ' The data folder of a program that has started before (one monitor, English), pointed at the
    ' servers' ports, and the servers started in the given edition.
    Private Sub serve(ByVal edition As String)
        Dim path = IO.Path.Combine(folder, "data", "observer.db")
        IO.File.Copy(IO.Path.Combine(folder, "data", "iobserver.db"), path)
        Dim db As New cASQLData
        Assert.True(db.Open(path))
        Assert.True(db.PrepareQuery(1, "UPDATE SYSTEM SET value=? WHERE variable=?"))
        Assert.True(db.PrepareQuery(2, "UPDATE LOCAL SET value=? WHERE variable=?"))
        For Each row In {({"1", "FIRSTLAUNCH"}), ({CStr(adminport), "ADMINISTRATORPORT"}), ({CStr(serverport), "SERVERPORT"})}
            Assert.True(db.RunOnce(1, row(0), row(1)))
        Next
        Assert.True(db.RunOnce(2, "1", "MONITORS"))
        Assert.True(db.Close())
        standin = New server.cStandInServer(IO.Path.Combine(folder, "server.xml"), adminport, serverport, edition)
        standin.Start()
    End Sub

    ' A SYSTEM2 row of the servers' data, before they start.
    Private Sub setting(ByVal variable As String, ByVal value As String)
        Dim data = XDocument.Load(IO.Path.Combine(folder, "server.xml"))
        data.Descendants("SYSTEM2").First(Function(row) row.Element("variable").Value = variable).Element("value").Value = value
        data.Save(IO.Path.Combine(folder, "server.xml"))
    End Sub

    ' A statement with its values on the data folder's observer.db.
    Private Sub store(ByVal sql As String, ByVal ParamArray values() As Object)
        Dim db As New cASQLData
        Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
        Assert.True(db.PrepareQuery(1, sql))
        Assert.True(db.RunOnce(1, values))
        Assert.True(db.Close())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If standin IsNot Nothing Then standin.Close()
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub BadPasswordIsRefusedWithItsMessage()
        serve("LICENSE")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:Observer;message;close", "fMsg=Yes")
        Assert.Contains("message=3 Wrong user name or password.", windows)
        Assert.Contains("message window inside fObserver", windows)
    End Sub

    ' The licence dialog once shown: its OK and Cancel buttons (anchored to its bottom) lie inside
    ' its client area.
    <Fact>
    Public Sub LicenceDialogShowsItsButtonsInside()
        serve("LICENSE")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer", "fLicenseKey=buttons", "fMsg=Yes")
        Assert.Contains("buttons inside", windows)
    End Sub

    ' Unlicensed: login asks for a key; the start key that its button fills is sent and refused
    ' (the refusal's message), the dialog comes back, and cancelling it closes the program.
    <Fact>
    Public Sub UnlicensedLoginAsksForAKeyAndTheStandInRefusesIt()
        serve("LICENSE")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer", "fLicenseKey=start", "fMsg=OK", "fLicenseKey=close", "fMsg=Yes")
        Assert.Equal({"fObserver", "fLicenseKey", "fMsg", "fLicenseKey"}, windows.Where(Function(w) w.StartsWith("f")).Take(4))
    End Sub

    ' Licensed by the test: the data sets load and the menu grows; exit asks first.
    <Fact>
    Public Sub LicensedLoginGrowsTheMenuAndExitAsks()
        serve("PROFESSIONAL")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:mexit", "fMsg=Yes")
        Assert.Equal(GROWN, windows.FirstOrDefault(Function(w) w.StartsWith("menu=")))
        Assert.Equal("fMsg", windows.Last())
    End Sub

    ' A login online caches the administrator data; with the server down the next login offers
    ' to sign in offline from it, and the menu grows from the cache.
    <Fact>
    Public Sub OfflineLoginFromTheCachedDataWhenTheServerIsDown()
        serve("PROFESSIONAL")
        StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:mexit", "fMsg=Yes")
        standin.Close()
        standin = Nothing
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:mexit", "fMsg=Yes", "fMsg=Yes")
        Assert.Equal(GROWN, windows.FirstOrDefault(Function(w) w.StartsWith("menu=")))
    End Sub

    ' The recorder of the SERVERS row gets its data set and goes online.
    <Fact>
    Public Sub RecorderGoesOnlineWithItsDataSet()
        serve("PROFESSIONAL")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;online;click:mexit", "fMsg=Yes")
        Assert.Contains("online " & standin.recorders(0).name & ": Camera 1, Camera 2", windows)
    End Sub

    ' The recorder is down at login; when it comes back (here in a second stand-in on the same
    ' server port) the watchdog reconnects it.
    <Fact>
    Public Sub WatchdogReconnectsARecorderThatWasStopped()
        serve("PROFESSIONAL")
        standin.recorders(0).Close()
        Dim run = Task.Run(Function() StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;offline;online;click:mexit", "fMsg=Yes"))
        Threading.Thread.Sleep(5000)
        Dim back As New server.cStandInServer(IO.Path.Combine(folder, "server.xml"), freeport(), serverport, "PROFESSIONAL")
        back.Start()
        Try
            Dim windows = run.Result
            Assert.Contains("offline " & back.recorders(0).name, windows)
            Assert.Contains("online " & back.recorders(0).name & ": Camera 1, Camera 2", windows)
        Finally
            back.Close()
        End Try
    End Sub

    ' A password shorter than the policy asks for a new one; it is sent and the login goes on.
    <Fact>
    Public Sub PasswordPolicyAsksForANewPassword()
        setting("USERPOLICYPARAM1", "12")
        serve("PROFESSIONAL")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;change:observer2202;menu;click:mexit", "fMsg=Yes")
        Assert.Equal(GROWN, windows.FirstOrDefault(Function(w) w.StartsWith("menu=")))
        Assert.Equal(solrenoron.cCommon.ProtectStringOneWay("observer2202"), standin.administratordataset.USERS.Select("username='admin'")(0)("password"))
    End Sub

    ' Workspaces shown: a stored workspace is in the menu and loading it opens its windows.
    <Fact>
    Public Sub WorkspaceLoadsItsWindows()
        serve("PROFESSIONAL")
        store("UPDATE LOCAL SET value=? WHERE variable=?", "1", "WORKSPACESHOW")
        store("INSERT INTO WORKSPACE(id,name,startup) VALUES(?,?,?)", 1, "Replay", 0)
        store("INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight) VALUES(?,?,?,?,?,?,?)", 1, 5, "REPLAY", 10, 10, 800, 600)
        opens("click:mworkspaces;click:mworkspace1", "fReplay2", False)
    End Sub

    ' The startup workspace loads by itself after the first login.
    <Fact>
    Public Sub StartupWorkspaceLoadsAfterLogin()
        serve("PROFESSIONAL")
        store("INSERT INTO WORKSPACE(id,name,startup) VALUES(?,?,?)", 1, "Replay", 1)
        store("INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight) VALUES(?,?,?,?,?,?,?)", 1, 5, "REPLAY", 10, 10, 800, 600)
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;wait:fReplay2;click:mexit", "fMsg=Yes")
        Assert.Contains("fReplay2", windows)
    End Sub

    ' A system with a video wall offers it in the menu, and it opens.
    <Fact>
    Public Sub VideoWallOpens()
        opens("click:mvideowall", "fVideoWall")
    End Sub

    ' The system is of a higher version: login asks to update (before any licence), Yes downloads the
    ' package from the stand-in's HTTP port into the update folder, copies the updater's files into
    ' updatebin and starts update.exe there with its four arguments, which runs up to its service
    ' step (README), and the main window closes. A second fMsg=Yes answers the question that a user without
    ' administrator rights gets.
    <Fact>
    Public Sub UpdateFromLoginDownloadsThePackageAndStartsTheUpdater()
        Dim package = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(server.cStandInServer).Assembly.Location), "install", "observer_setup_64.msi")
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "install"))
        IO.File.Copy(package, IO.Path.Combine(folder, "install", "observer_setup_64.msi"))
        setting("VERSION", "4.3.0")
        serve("LICENSE")
        Dim errors As New Text.StringBuilder
        Dim windows = StartTests.start(folder, errors, {"fObserver=click:mlogin;login:admin:observer", "fMsg=Yes", "fMsg=Yes"})
        ' fDownload closes once the small package is in, at times before the driver's next look (50 ms).
        Assert.Equal({"fObserver", "fMsg"}, windows.Where(Function(w) w.StartsWith("f") AndAlso w <> "fDownload").Distinct())
        Assert.Equal(IO.File.ReadAllBytes(package), IO.File.ReadAllBytes(IO.Path.Combine(folder, "update", "observer_setup_64.msi")))
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, "updatebin", "update.exe")))
        Assert.Contains("jalderex.cUpdate.FinalizeServer", errors.ToString())
    End Sub

    ' Licensed, logged in: the menu item (its path of clicks) opens its window, then exit.
    Private Function opens(ByVal clicks As String, ByVal window As String, Optional ByVal serving As Boolean = True) As String()
        If serving Then serve("PROFESSIONAL")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;" & clicks & ";wait:" & window & ";click:mexit", "fMsg=Yes")
        Assert.Contains(window, windows)
        Return windows
    End Function

    <Fact>
    Public Sub SharedLiveViewOpensInALiveWindow()
        opens("click:msharedlive;click:msharedlivegroup1;click:msharedliveview1", "fLiveView")
    End Sub

    ' No private live views stored: the plain live window.
    <Fact>
    Public Sub PrivateLiveOpensALiveWindow()
        opens("click:mprivatelive", "fLiveView")
    End Sub

    <Fact>
    Public Sub PlayerOpens()
        opens("click:mplayer", "fATSPlayer")
    End Sub

    <Fact>
    Public Sub RecordingsOpen()
        opens("click:mrecordings", "fReplay2")
    End Sub

    <Fact>
    Public Sub SetupOpens()
        opens("click:msetup", "fSetup")
    End Sub

    ' The lock is asked for, the window opens; closed, it unlocks, and the next lock is granted.
    <Fact>
    Public Sub AdministrationLocksTheSystemAndUnlocksOnClose()
        serve("PROFESSIONAL")
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:madmin;click:madmindevices;shut:fAdministration;click:madminusers;shut:fAdministration;click:mexit", "fMsg=Yes", "fMsg=Yes", "fMsg=Yes")
        Assert.Equal(2, windows.Count(Function(w) w = "shut fAdministration"))
        Assert.Equal(3, windows.Count(Function(w) w = "fMsg"))
    End Sub

End Class

' In the program's process: answers the main window by steps separated by ';', each done once the
' window is ready for it, and the licence key dialog.
Public Module Jobs

    Friend Function answer(ByVal form As Form, ByVal what As String) As Boolean
        Select Case form.GetType().Name
            Case "fObserver"
                Dim steps As New Queue(Of String)(what.Split(";"c))
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        If steps.Count = 0 Then
                            timer.Dispose()
                        ElseIf [step](form, steps.Peek().Split(":"c)) Then
                            steps.Dequeue()
                        End If
                    End Sub
                timer.Start()
            Case "fLicenseKey"
                ' start: the button that fills the start key, then OK.
                If what = "start" Then raise(find(form, "SButton6"), "OnClick", EventArgs.Empty)
                If what = "close" Then Return False
                If what = "buttons" Then
                    Console.WriteLine("buttons " & If({"SButton1", "SButton2"}.All(Function(b) form.ClientRectangle.Contains(find(form, b).Bounds)), "inside", "outside"))
                    Return False
                End If
                raise(find(form, "SButton1"), "OnClick", EventArgs.Empty)
            Case Else
                Return False
        End Select
        Return True
    End Function

    ' Does a step when the main window is ready for it; False to wait.
    Friend Function [step](ByVal form As Form, ByVal words() As String) As Boolean
        Dim login As Object = find(form, "UcLogin1")
        Dim message As Object = find(form, "UcMsgTextBox1")
        Dim menu As Object = find(form, "mainmenu")
        Select Case words(0)
            Case "login"
                ' The user name, the password and Enter in the password box.
                If Not login.Visible OrElse Not login.LoginEnabled Then Return False
                find(login, "TextBox1").Text = words(1)
                find(login, "TextBox2").Text = words(2)
                find(login, "SComboBox1").Text = "127.0.0.1"
                raise(find(login, "TextBox2"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Case "change"
                ' The password-policy dialog: the new password twice, Enter.
                If Not login.LoginEnabled OrElse find(login, "SComboBox1").Visible Then Return False
                find(login, "TextBox1").Text = words(1)
                find(login, "TextBox2").Text = words(1)
                raise(find(login, "TextBox2"), "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Case "message"
                ' The login's answer (not the information that it is under way).
                If Not message.Visible OrElse message.Style = 1 Then Return False
                Console.WriteLine("message=" & CInt(message.Style) & " " & message.Text)
                ' Its window among the main window's, up the parents that the windowing driver holds.
                Dim parent As Func(Of IntPtr, IntPtr) = Function(h) CType(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI").GetMethod("GetParent", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic, Nothing, {GetType(IntPtr), GetType(Boolean)}, Nothing).Invoke(Nothing, {h, False}), IntPtr)
                Dim window = message.Handle
                While window <> IntPtr.Zero AndAlso window <> form.Handle
                    window = parent(window)
                End While
                Console.WriteLine("message window " & If(window = form.Handle, "inside fObserver", "outside"))
            Case "menu"
                ' Once the administrator data set is in.
                If menu.rootmenu.Count <= 2 OrElse ixleza.ats.administratordataset.USERS.Count = 0 Then Return False
                Console.WriteLine("menu=" & String.Join(" ", items(menu.rootmenu).Select(Function(item) item.control.itemname)))
            Case "click"
                Dim item = items(menu.rootmenu).FirstOrDefault(Function(i) i.control.itemname = words(1))
                If item Is Nothing Then Return False
                raise(find(item.control, "LinkLabel1"), "OnClick", EventArgs.Empty)
            Case "wait"
                ' Until a window of the type is up.
                Return Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = words(1))
            Case "offline"
                ' Until the first recorder is known, offline, its watchdog armed.
                Dim server = ixleza.ats.servers(0)
                If server Is Nothing OrElse server.online OrElse Not server.serverwatchdog.Enabled Then Return False
                Console.WriteLine("offline " & server.name)
            Case "online"
                ' Until the first recorder is online with its data set: its name and cameras.
                Dim server = ixleza.ats.servers(0)
                If server Is Nothing OrElse Not server.online OrElse server.serverdataset Is Nothing OrElse server.serverdataset.DEVICES.Count = 0 Then Return False
                Console.WriteLine("online " & server.name & ": " & String.Join(", ", server.serverdataset.DEVICES.Rows.Cast(Of Object).Select(Function(d) d.name)))
            Case "shut"
                ' Closes the window of the type once it is up.
                Dim window = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = words(1))
                If window Is Nothing Then Return False
                Console.WriteLine("shut " & words(1))
                window.Close()
            Case "close"
                form.Close()
            Case Else
                Return SessionSteps.step(form, words)
        End Select
        Return True
    End Function

    ' The menu items at every level.
    Private Function items(ByVal collection As Microsoft.VisualBasic.Collection) As IEnumerable(Of lanradex.ucMenu.cMenuItem)
        Return collection.Cast(Of lanradex.ucMenu.cMenuItem).SelectMany(Function(item) {item}.Concat(items(item.submenu)))
    End Function

    Private Function find(ByVal parent As Control, ByVal name As String) As Control
        Return parent.Controls.Find(name, True)(0)
    End Function

    ' What a user's click or key does: the control's own event method.
    Private Sub raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(control, {e})
    End Sub

End Module
