Imports pelverex
Imports Xunit

' The program's own Main, run in an application domain whose folder is a fresh copy of the
' program (its data folder holding only the template iobserver.db), its windows answered as a user
' would answer them.
Public Class StartTests

    <Fact>
    Public Sub FirstStartRecordsTheChoicesAndTheNextStartReadsThemBack()
        ' Two monitors on this screen leave less than 1024 pixels each.
        Assert.InRange(Screen.PrimaryScreen.Bounds.Width, 1024, 2047)
        Dim folder = install()
        Try
            Assert.Equal({"fLanguage", "fMonitors", "fMsg"}, start(folder, "fLanguage=RadioButton3", "fMonitors=RadioButton2", "fMsg=OK"))
            Assert.Equal("1|2|2", String.Join("|", read(folder, "SYSTEM", "FIRSTLAUNCH"), read(folder, "LOCAL", "LANGUAGE"), read(folder, "LOCAL", "MONITORS")))

            ' Not a first start: the stored two monitors are too many for the screen, so only the
            ' number of monitors is asked again, then the main window opens in the stored language.
            Assert.Equal({"fMonitors", "fObserver", "language=2 monitors=1", "fMsg"}, start(folder, "fMonitors=RadioButton1", "fObserver=close", "fMsg=Yes"))
            Assert.Equal("1", read(folder, "LOCAL", "MONITORS"))
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub DatabaseOfAnUnknownVersionIsRefused()
        Dim folder = install()
        Try
            Dim path = IO.Path.Combine(folder, "data", "observer.db")
            IO.File.Copy(IO.Path.Combine(folder, "data", "iobserver.db"), path)
            Dim db As New cASQLData
            Assert.True(db.Open(path))
            Assert.True(db.RunOnce("UPDATE SYSTEM SET value='9.9.9' WHERE variable='VERSION'"))
            Assert.True(db.Close())

            ' Main's own message, and no window of the program.
            Assert.Equal({"MessageBoxForm"}, start(folder, "MessageBoxForm=OK"))
            Assert.Equal("9.9.9|0", String.Join("|", read(folder, "SYSTEM", "VERSION"), read(folder, "SYSTEM", "FIRSTLAUNCH")))
        Finally
            IO.Directory.Delete(folder, True)
        End Try
    End Sub

    Friend Shared Function install() As String
        Dim source = IO.Path.GetDirectoryName(GetType(StartTests).Assembly.Location)
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "observer" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "data"))
        For Each file In IO.Directory.GetFiles(source)
            IO.File.Copy(file, IO.Path.Combine(folder, IO.Path.GetFileName(file)))
        Next
        IO.File.Copy(IO.Path.Combine(source, "data", "iobserver.db"), IO.Path.Combine(folder, "data", "iobserver.db"))
        Return folder
    End Function

    ' Runs observer's Main in a process of its own, started in the folder by this assembly's
    ' Driver; returns the windows that came up, in order.
    Friend Shared Function start(ByVal folder As String, ByVal ParamArray actions() As String) As String()
        Return start(folder, Nothing, actions)
    End Function

    ' errors, when given, gets what the program and the programs that it starts write to standard error.
    Friend Shared Function start(ByVal folder As String, ByVal errors As Text.StringBuilder, ByVal actions() As String) As String()
        Dim info As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName, """" & IO.Path.Combine(folder, "observer.Tests.dll") & """ " & String.Join(" ", actions)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = errors IsNot Nothing}
        Using child = Process.Start(info)
            Dim output = child.StandardOutput.ReadToEndAsync()
            Dim errortext = If(errors Is Nothing, Nothing, child.StandardError.ReadToEndAsync())
            If Not child.WaitForExit(60000) Then child.Kill()
            If errors IsNot Nothing Then errors.Append(errortext.Result)
            Assert.True(child.HasExited AndAlso child.ExitCode = 0, "observer did not end: " & output.Result)
            Return output.Result.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Friend Shared Function read(ByVal folder As String, ByVal table As String, ByVal variable As String) As String
        Dim db As New cASQLData
        Assert.True(db.Open(IO.Path.Combine(folder, "data", "observer.db")))
        Dim rs = db.RunResult("SELECT value FROM " & table & " WHERE variable='" & variable & "'")
        Assert.True(rs.Read())
        Dim value = rs.Item(0)
        db.Close()
        Return value
    End Function

End Class

' In the program's process: answers each window that comes up with the next action naming its
' type (a radio button to choose before OK, a message box button, or close), and prints the
' windows in the order they came up.
Public Module Driver

    <STAThread>
    Public Sub Main(ByVal actions() As String)
        Dim answered As New HashSet(Of Form)
        ' After "/player <file>", the program's own command line, the actions are the lines of the file "actions" beside it.
        Dim pending As New Queue(Of String)(If(actions.FirstOrDefault() = "/player", IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "actions")), actions))
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each form In Application.OpenForms.Cast(Of Form).ToArray()
                    If Not form.Visible OrElse Not answered.Add(form) Then Continue For
                    Dim name = form.GetType().Name
                    Console.WriteLine(name)
                    If pending.Count = 0 OrElse Not pending.Peek().StartsWith(name & "=") Then Continue For
                    Dim what = pending.Dequeue().Substring(name.Length + 1)
                    If name = "fObserver" Then Console.WriteLine("language=" & ixleza.ats.atslocal.languageused & " monitors=" & ixleza.ats.atslocal.monitors)
                    form.BeginInvoke(Sub() answer(form, what))
                Next
            End Sub
        timer.Start()
        Try
            Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "observer.exe")).EntryPoint.Invoke(Nothing, Nothing)
        Finally
            timer.Dispose()
        End Try
    End Sub

    Private Sub answer(ByVal form As Form, ByVal what As String)
        Select Case form.GetType().Name
            Case "fLanguage", "fMonitors"
                DirectCast(form.Controls.Find(what, True)(0), RadioButton).Checked = True
                DirectCast(form.Controls.Find("SButton1", True)(0), Button).PerformClick()
            Case "fMsg"
                tagged(form, [Enum].Parse(GetType(MsgBoxResult), what, True)).PerformClick()
            Case Else
                ' "+" marks the steps of JobsTests (Steps.run); the others are LoginTests' (Jobs.answer).
                If what.StartsWith("+") Then
                    If Not Steps.run(form, what.Substring(1)) Then form.Close()
                ElseIf Not Jobs.answer(form, what) Then
                    form.Close()
                End If
        End Select
    End Sub

    ' The button of the form (at any depth) whose Tag is the given value.
    Friend Function tagged(ByVal form As Form, ByVal tag As Object) As Button
        Dim pending As New Queue(Of Control)(form.Controls.Cast(Of Control)())
        While pending.Count > 0
            Dim control = pending.Dequeue()
            If TypeOf control Is Button AndAlso Equals(control.Tag, tag) Then Return DirectCast(control, Button)
            For Each child As Control In control.Controls
                pending.Enqueue(child)
            Next
        End While
        Return Nothing
    End Function

End Module
