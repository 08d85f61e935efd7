Imports Xunit

Public Class UpdateTests

    Private Shared ReadOnly updater As String = GetType(iupdate.fProgress).Assembly.Location
    ' The recognition token that observer passes, as mUpdate holds it.
    Private Shared ReadOnly token As String = CStr(GetType(iupdate.mUpdate).GetField("RECOGNITION", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing))

    ''' <summary>Starts the updater with the command line that observer's updateobserver builds and
    ''' waits (bounded) for it to end; returns its standard error.</summary>
    Private Shared Function Run(ByVal recognition As String) As String
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim cmdline = solrenor.mStrings.AJoin(0, recognition, "OBSERVER", IO.Path.Combine(dir, "observer_setup_64.msi"), dir)
        Dim info As New ProcessStartInfo("mono", """" & updater & """ " & cmdline) With {.UseShellExecute = False, .RedirectStandardError = True}
        Using p = Process.Start(info)
            Dim errors = p.StandardError.ReadToEndAsync()
            Assert.True(p.WaitForExit(30000), "the updater did not end")
            Return errors.Result
        End Using
    End Function

    <Fact>
    Public Sub BadArgumentsReturnWithoutAWindow()
        ' The test runner's command line is not the updater's four arguments.
        iupdate.mUpdate.Main()
        Assert.Equal(0, Application.OpenForms.Count)
    End Sub

    <Fact>
    Public Sub WrongTokenEndsAtOnce()
        Assert.Equal("", Run(token & "x"))
    End Sub

    <Fact>
    Public Sub StartedAsObserverStartsItRunsToTheServiceStep()
        ' It passes the argument checks, shows fProgress and takes the update mutex; the first
        ' Windows step, stopping the server's service, ends the run here: Mono's ServiceController
        ' implements nothing on Linux.
        Dim errors = Run(token)
        Assert.Contains("NotImplementedException", errors)
        Assert.Contains("jalderex.cUpdate.FinalizeServer", errors)
    End Sub

End Class
