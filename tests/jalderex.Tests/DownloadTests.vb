Imports System.Net
Imports System.Threading
Imports jalderex
Imports Xunit

Public Class DownloadTests

    ''' <summary>
    ''' Serve starts an HttpListener on a free loopback port and answers it on a background thread.
    ''' /update.msi gets the content bytes, /moved.msi gets a redirect to /update.msi, and any other
    ''' path gets a 404. The port comes from binding a TcpListener to port 0 so the system picks an
    ''' unused one. The prefix is handed back ByRef so the caller can build its URLs.
    ''' </summary>
    Private Shared Function Serve(content() As Byte, ByRef prefix As String) As HttpListener
        Dim port As Integer
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        ' The probe has to let go of the port before the HttpListener can bind the same one.
        probe.Stop()
        prefix = "http://127.0.0.1:" & port & "/"
        Dim listener As New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        Dim t As New Thread(Sub()
                                Try
                                    ' Stopping the listener from the test makes GetContext throw,
                                    ' and the Catch then ends the thread.
                                    While listener.IsListening
                                        Dim ctx = listener.GetContext()
                                        If ctx.Request.Url.AbsolutePath = "/update.msi" Then
                                            ctx.Response.OutputStream.Write(content, 0, content.Length)
                                        ElseIf ctx.Request.Url.AbsolutePath = "/moved.msi" Then
                                            ctx.Response.Redirect("/update.msi")
                                        Else
                                            ctx.Response.StatusCode = 404
                                        End If
                                        ' Closing the response sends it in all three branches,
                                        ' including the redirect and the 404.
                                        ctx.Response.Close()
                                    End While
                                Catch ex As Exception
                                End Try
                            End Sub)
        ' As a background thread it cannot keep the test process alive after the tests end.
        t.IsBackground = True
        t.Start()
        Return listener
    End Function

    ''' <summary>
    ''' Download starts cUpdate.DownloadUpdate and blocks for up to 20 seconds until the Downloaded
    ''' event hands over its result code. The value 99 is returned only if that event never fires,
    ''' and in that case the Assert fails first.
    ''' </summary>
    Private Shared Function Download(url As String, path As String, update As cUpdate) As Integer
        Dim result As Integer = 99
        Dim done As New ManualResetEvent(False)
        ' The handler is attached before the download starts, so an event raised at once is still
        ' caught.
        AddHandler update.Downloaded, Sub(r)
                                          result = r
                                          done.Set()
                                      End Sub
        update.DownloadUpdate(url, path)
        Assert.True(done.WaitOne(20000))
        Return result
    End Function

    <Fact>
    Public Sub DownloadsAFileAndReportsAMissingOne()
        ' VB array bounds are inclusive, so this gives 300001 bytes. The fixed seed 7 makes them
        ' the same on every run.
        Dim content(300000) As Byte
        Call New Random(7).NextBytes(content)
        Dim prefix As String = Nothing
        Dim listener = Serve(content, prefix)
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".msi")
        Try
            Dim update As New cUpdate
            ' A result of 0 must come with a file identical byte for byte to what was served, and
            ' DownloadedTotal must equal its length.
            Assert.Equal(0, Download(prefix & "update.msi", path, update))
            Assert.Equal(content, IO.File.ReadAllBytes(path))
            Assert.Equal(content.Length, update.DownloadedTotal)
            ' The 404 for an unknown path reports -2.
            Assert.Equal(-2, Download(prefix & "missing.msi", path & ".2", New cUpdate))
            ' Redirects are not followed: the answer to one is no installer.
            Assert.Equal(-2, Download(prefix & "moved.msi", path & ".3", New cUpdate))
            ' The refused download leaves no file behind at its target path.
            Assert.False(IO.File.Exists(path & ".3"))
        Finally
            ' The Finally block stops the server and deletes the first file even when an assertion
            ' fails.
            listener.Stop()
            IO.File.Delete(path)
        End Try
    End Sub

End Class
