Imports Xunit

' Observer's own jobs (issue 18, second half), each run through Main in a process of its own by
' StartTests' helpers, its windows answered by the Driver and the Steps below.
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
            Dim windows = StartTests.start(folder, "fLanguage=RadioButton1", "fMonitors=RadioButton1", "fObserver=click:IcImageBox4", "fVersion=wait:Label3:observer.msi", "fMsg=Yes")
            Assert.True(request.Wait(5000), "no request reached the proxy")
            Assert.StartsWith("GET http://www.vendor.example/supportversion.php ", request.Result)
            Assert.Equal({"fLanguage", "fMonitors", "fObserver", "language=1 monitors=1", "fVersion", "Label3=9.9.9 (released http://127.0.0.1/observer.msi)", "fMsg"}, windows)
        Finally
            page.Stop()
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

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
        Dim parts = what.Split(":"c)
        Select Case parts(0)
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
                        If owner IsNot Nothing Then later(Sub() owner.Close())
                    End Sub
                timer.Start()
            Case Else
                Return False
        End Select
        Return True
    End Function

    ' Runs the action once the modal loop that is running has ended.
    Private Sub later(ByVal action As Action)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   timer.Dispose()
                                   action()
                               End Sub
        timer.Start()
    End Sub

End Module
