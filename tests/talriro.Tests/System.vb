''' <summary>
''' The system as the program has it after a login: the local database made from the template
''' script, the stand-in server (licensed, on free loopback ports) with the administrator data set
''' (ats.commander) and its recorder as server context 0 (commanders(0), servers(0)).
''' </summary>
Public Class StandInSystem
    Implements IDisposable

    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "talriro-tests-" & Guid.NewGuid.ToString("N"))
    Public ReadOnly standin As server.cStandInServer
    Public ReadOnly data As New pelverex.cASQLData
    ''' <summary>What the administrator server and the recorder send, in order.</summary>
    Public ReadOnly adminanswers As New BlockingCollection(Of String())
    Public ReadOnly serveranswers As New BlockingCollection(Of String())
    ''' <summary>The test's windows, closed (as the user closes them) before the system goes.</summary>
    Public ReadOnly windows As New List(Of Form)

    Public Sub New()
        ' Each stand-in system that a test closes keeps a pool thread or two (of the server half's
        ' connections); enough threads at hand that the next test's login is not kept waiting.
        ThreadPool.SetMinThreads(64, 64)
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
        Directory.CreateDirectory(folder)
        Dim script = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(StandInSystem).Assembly.Location), "iobserver.sql"))
        Assert.True(data.Open(Path.Combine(folder, "observer.db")))
        Assert.True(data.RunOnce(script))
        observerdata = data
        atslocal = New cLocal With {.monitors = 1, .eventshowall = 1, .eventcount = 50, .ptzsensitivity = 3, .aspectratio = 1, .maxdigitalzoom = 1}

        Dim datafile = Path.Combine(folder, "server.xml")
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(StandInSystem).Assembly.Location), "server.xml"), datafile)
        Dim adminport = FreePort(), serverport = FreePort()
        standin = New server.cStandInServer(datafile, adminport, serverport, "PROFESSIONAL")
        standin.Start()
        WaitListening(adminport)
        WaitListening(serverport)

        commander = connect(adminport, 2, adminanswers)
        commander.SendCommand({"user", "login", "admin", "observer", "4.2.0", "", "0", "WIN", "", "0"}, 0)
        Dim login = expect(adminanswers, "user", "login")
        admin = New cAdmin With {.userid = CInt(login(5)), .userinternalid = CInt(login(6)), .username = "admin", .group = login(7), .systemversion = login(15)}
        commander.SendCommand({"dataset", "get", "administrator"}, 0)
        administratordataset = New cAdministratorDataSet
        administratordataset.ReadXml(New StringReader(expect(adminanswers, "dataset", "get")(5)))

        atssystem.serverport = serverport
        Dim row = administratordataset.SERVERS(0)
        servers(0) = New cServer With {.id = row.id, .name = row.name, .lanaddress = row.lanaddress, .profile = "DEFAULT", .online = True, .opened = True}
        commanders(0) = connect(serverport, 3, serveranswers)
        commanders(0).SendCommand({"dataset", "get", "server", "4.2.0", "1", "0", cConvert.ToString(standin.SessionId)}, 0)
        Dim values = expect(serveranswers, "dataset", "get")
        Assert.Equal("ok", values(6))
        servers(0).serverdataset.ReadXml(New StringReader(values(5)))
        servers(0).hasdataactual = True
        servers(0).hasdataonce = True
        serverids = {1S}
        If ixleza.ats.timer Is Nothing Then ixleza.ats.timer = New dalbemex.cTimer(0)
        If netmanager Is Nothing Then
            netmanager = New pelbera.cNetManager
            netmanager.Open(Nothing, False)
        End If
    End Sub

    Private Shared Function connect(ByVal port As Integer, ByVal group As Integer, ByVal answers As BlockingCollection(Of String())) As cCommander
        Dim client As New cCommander(1, "nortevio", "observer", 0)
        Dim status As New BlockingCollection(Of Integer)
        client.SetConnectionParams(group, connectiondeskey, connectiondesiv, connectionaeskey, connectionaesiv)
        AddHandler client.Command, Sub(sender, values, c, s) answers.Add(values)
        AddHandler client.Status1, Sub(sender, r, address, context) status.Add(r)
        client.Connect("127.0.0.1", port, "")
        Dim result As Integer = 1
        status.TryTake(result, 5000)
        Assert.Equal(0, result)
        Return client
    End Function

    ''' <summary>The next answer of a topic and action, skipping others (at most 10 s).</summary>
    Public Shared Function expect(ByVal answers As BlockingCollection(Of String()), ByVal topic As String, ByVal action As String) As String()
        Dim values() As String = Nothing
        Dim deadline = Date.UtcNow.AddSeconds(10)
        While answers.TryTake(values, CInt(Math.Max(0, (deadline - Date.UtcNow).TotalMilliseconds)))
            If values(2) = topic AndAlso (action Is Nothing OrElse values(3) = action) Then Return values
        End While
        Throw New Xunit.Sdk.XunitException("no " & topic & " " & action)
    End Function

    ''' <summary>Opens a private view of 4 tiles in the window, camera 2 and camera 1 in the first two, showing pictures.</summary>
    Public Sub openview(ByVal form As fLiveView)
        data.RunOnce("INSERT INTO LIVEVIEWS VALUES(1, 'Gate', 4, 0, 0, 0)")
        data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 0, 1, 2, 0, 0)")
        data.RunOnce("INSERT INTO LIVEVIEWDEVICES VALUES(1, 1, 1, 1, 0, 0)")
        form.OpenLocalView(1)
        Assert.True(waitfor(Function() viewer(form, 0).MediaStatusEx = 2 AndAlso viewer(form, 1).MediaStatusEx = 2))
    End Sub

    ''' <summary>Runs the message loop until the condition holds (at most 10 s).</summary>
    Public Shared Function waitfor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim clock = Stopwatch.StartNew()
        While Not condition() AndAlso clock.ElapsedMilliseconds < 10000
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Application.DoEvents()
        Return condition()
    End Function

    ''' <summary>The first row of a query of the local database, its fields joined by blanks ("" when none).</summary>
    Public Function row(ByVal sql As String) As String
        Dim result = data.RunResult(sql)
        If Not result.Read() Then Return ""
        Return String.Join(" ", Enumerable.Range(0, result.ColumnCount).Select(Function(i) CStr(result.Item(i))))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In windows
            form.Close()
            form.Dispose()
        Next
        commanders(0).Close()
        commander.Close()
        standin.Close()
        observerdata = Nothing
        data.Close()
        Try
            Directory.Delete(folder, True)
        Catch ex As IOException
        End Try
    End Sub

End Class
