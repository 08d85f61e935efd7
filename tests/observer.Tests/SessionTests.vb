Imports Xunit

' Observer's session jobs: automatic login, logout, the administrator server's
' watchdog, the administration's offer to free a lock, and help; each through Main in a process
' of its own (StartTests' helpers), the stand-in server in this one.
<Collection("JobsTests")>
Public Class SessionTests
    Implements IDisposable

    Private ReadOnly folder As String = JobsTests.installed(Sub(xml) Return)
    Private ReadOnly servers As New List(Of cWatchedServer)

    ' The stand-in server on the folder's ports, closed with the test.
    Private Function serve() As cWatchedServer
        servers.Add(New cWatchedServer(folder))
        Return servers.Last()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each standin In servers
            standin.Close()
        Next
        IO.Directory.Delete(folder, True)
    End Sub

    ' Setup's automatic login for the user stores the user code that the server gave; the next
    ' start logs in by itself with the reserved password and that code.
    <Fact>
    Public Sub AutologinSignsInByItselfOnTheNextStart()
        Dim standin = serve()
        StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:msetup;autologin;click:mexit", "fMsg=Yes")
        Dim windows = StartTests.start(folder, "fObserver=menu;click:mexit", "fMsg=Yes")
        Assert.Contains(windows, Function(w) w.StartsWith("menu=msharedlive "))
        Assert.Contains(standin.seen, Function(c) c.StartsWith("user login admin " & server.mKeys.AUTOLOGINPASSWORD & " "))
    End Sub

    ' On exit the program logs its user out of the administrator server.
    <Fact>
    Public Sub ExitLogsTheUserOut()
        Dim standin = serve()
        StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:mexit", "fMsg=Yes")
        Assert.Equal("user logout 1 1", standin.seen.Last())
    End Sub

    ' The administrator server goes away after the login; when it is back on its port the
    ' watchdog (its ticks brought forward) logs in again and reloads the data set.
    <Fact>
    Public Sub WatchdogReconnectsWhenTheAdministratorServerIsBack()
        Dim first = serve()
        Dim run = Task.Run(Function() StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;signal;adminoffline;reconnect;click:mexit", "fMsg=Yes"))
        Dim until = Date.Now.AddSeconds(20)
        While Not IO.File.Exists(IO.Path.Combine(folder, "signal")) AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
        first.Close()
        servers.Remove(first)
        Dim back = serve()
        Assert.Equal({"administrator offline", "administrator online"}, run.Result.Where(Function(w) w.StartsWith("administrator ")))
        Assert.Contains("dataset get administrator", back.seen)
    End Sub

    ' Another session holds the system lock: the administrator is offered to free it, the holder
    ' is told, and the next lock opens the administration.
    <Fact>
    Public Sub AdministrationOffersToFreeALockThatAnotherHolds()
        serve()
        Dim holder As New cHolder(CInt(StartTests.read(folder, "SYSTEM", "ADMINISTRATORPORT")))
        Try
            Dim lock As String = Nothing, told As String = Nothing
            Assert.True(holder.answers.TryTake(Nothing, 10000) AndAlso holder.answers.TryTake(lock, 10000))
            Assert.Equal("system lockresult ok", lock)
            Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:madmin;click:madmindevices;settled;click:madmindevices;shut:fAdministration;click:mexit", "fMsg=Yes", "fMsg=Yes", "fMsg=Yes", "fMsg=Yes")
            ' The step prints "shut fAdministration" once the window is up (at times before the driver sees it).
            Assert.Equal({"fObserver", "fMsg", "fMsg", "fMsg", "shut fAdministration", "fMsg"}, windows.Where(Function(w) (w.StartsWith("f") AndAlso w <> "fAdministration") OrElse w.StartsWith("shut ")))
            Assert.True(holder.answers.TryTake(told, 5000))
            Assert.Equal("system freelock", told)
        Finally
            holder.Close()
        End Try
    End Sub

    ' Help: a PDF help file that the desktop can't open here (Mono 6.8's Process.Start runs no
    ' handler for a document or a URL) gives the program's message; the online help and the
    ' vendor's page fail quietly.
    <Fact>
    Public Sub HelpOfflineReportsAFileThatCannotBeOpened()
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "help"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "help", "ateasdoc.pdf"), "%PDF-1.4")
        serve()
        Dim windows = StartTests.start(folder, "fObserver=click:mlogin;login:admin:observer;menu;click:mhelp;says:mhelpoffline:Ok;click:mhelponline;click:mhelpateas;says:mexit:Yes")
        Assert.Equal({"says The help file could not be opened. Check that a program that can open PDF files is installed.", "says Do you really want to close the application?"}, windows.Where(Function(w) w.StartsWith("says ")))
    End Sub

    ' The stand-in server, started licensed on the ports of the folder's SYSTEM rows, noting the
    ' commands that reach the administrator server (topic on).
    Private Class cWatchedServer
        Inherits server.cStandInServer

        Public ReadOnly seen As New Concurrent.ConcurrentQueue(Of String)

        Public Sub New(ByVal folder As String)
            MyBase.New(IO.Path.Combine(folder, "server.xml"), CInt(StartTests.read(folder, "SYSTEM", "ADMINISTRATORPORT")), CInt(StartTests.read(folder, "SYSTEM", "SERVERPORT")), "UNLIMITED")
            Start()
        End Sub

        Protected Overrides Sub dispatch(ByVal values() As String, ByVal context As Short)
            seen.Enqueue(String.Join(" ", values.Skip(2)))
            MyBase.dispatch(values, context)
        End Sub
    End Class

    ' Another session of the administrator that logs in and takes the system lock; answers holds
    ' the answers of the server (login, lock) and what it is told after.
    Private Class cHolder
        Public ReadOnly answers As New Concurrent.BlockingCollection(Of String)
        Private ReadOnly commander As New solrenor.cCommander(1, "nortevio", "observer", 0)

        Public Sub New(ByVal port As Integer)
            AddHandler commander.Status1, Sub(sender, result, address, context) If result = 0 Then commander.SendCommand({"user", "login", "admin", "observer", "4.2.0", "", "0", "WIN", "", "0"}, 0, False, 0, False)
            AddHandler commander.Command,
                Sub(sender, values, client, context)
                    answers.Add(String.Join(" ", values.Skip(2).Take(3)))
                    If values(3) = "login" AndAlso values(4) = "ok" Then commander.SendCommand({"system", "lock"}, 0, False, 0, False)
                End Sub
            commander.SetConnectionParams(2, ixleza.ats.connectiondeskey, ixleza.ats.connectiondesiv, ixleza.ats.connectionaeskey, ixleza.ats.connectionaesiv)
            commander.Connect("127.0.0.1", port, "")
        End Sub

        Public Sub Close()
            commander.Close()
        End Sub
    End Class

End Class

' In the program's process: the session steps of the main window (Jobs.answer runs them in turn,
' each False until it is done).
Public Module SessionSteps

    Private sessionkey As String

    Friend Function [step](ByVal form As Form, ByVal words() As String) As Boolean
        Select Case words(0)
            Case "autologin"
                ' Setup, once up: automatic login as this user, OK.
                Dim setup = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "fSetup")
                If setup Is Nothing Then Return False
                DirectCast(setup.Controls.Find("CheckBox7", True)(0), CheckBox).Checked = True
                invoke(setup.Controls.Find("SButton4", True)(0), "OnClick", EventArgs.Empty)
            Case "signal"
                ' A file named signal in the program's folder tells the test that the steps before are done.
                IO.File.WriteAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "signal"), "")
            Case "adminoffline"
                ' Until the administrator server is lost and the watchdog armed.
                If ixleza.ats.administratoronline OrElse Not watchdog(form).Enabled Then Return False
                sessionkey = ixleza.ats.admin.aesstring
                Console.WriteLine("administrator offline")
            Case "reconnect"
                ' The watchdog's tick at once whenever it is armed, until a new login's answer (its
                ' session key) is in.
                If ixleza.ats.administratoronline AndAlso ixleza.ats.admin.aesstring <> sessionkey Then
                    Console.WriteLine("administrator online")
                    Return True
                End If
                If watchdog(form).Enabled Then invoke(form, "adminwatchdog_Tick", Nothing, EventArgs.Empty)
                Return False
            Case "settled"
                ' Until the answer to the lock request is in and no message box is up.
                If CBool(form.GetType().GetField("systemlockwait", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)) Then Return False
                If Application.OpenForms.Cast(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = "fMsg") Then Return False
            Case "says"
                ' says:<item>:<answer> clicks the menu item; the message box that it brings up is
                ' printed and answered (the driver has no action for it).
                Dim timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "fMsg")
                        If box Is Nothing Then Return
                        timer.Dispose()
                        Console.WriteLine("says " & box.Controls.OfType(Of Label)().First().Text)
                        Driver.tagged(box, [Enum].Parse(GetType(MsgBoxResult), words(2))).PerformClick()
                    End Sub
                timer.Start()
                Return Jobs.step(form, {"click", words(1)})
        End Select
        Return True
    End Function

    Private Function watchdog(ByVal form As Form) As Timer
        Return DirectCast(form.GetType().GetField("_adminwatchdog", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Timer)
    End Function

    ' A method of the object's own (a handler, or a control's event method).
    Private Sub invoke(ByVal target As Object, ByVal method As String, ByVal ParamArray args() As Object)
        Dim type = target.GetType()
        Dim info As Reflection.MethodInfo = Nothing
        While info Is Nothing
            info = type.GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly)
            type = type.BaseType
        End While
        info.Invoke(target, args)
    End Sub

End Module
