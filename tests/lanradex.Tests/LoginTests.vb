Imports ixleza
Imports lanradex
Imports Xunit

Public Class LoginTests

    ''' <summary>
    ''' Enter sets both text boxes directly and then presses Enter on the second one, which is what
    ''' submits the form.
    ''' </summary>
    Private Shared Sub Enter(ByVal login As ucLogin, ByVal first As String, ByVal second As String)
        Find(login, "TextBox1").Text = first
        Find(login, "TextBox2").Text = second
        KeyDown(Find(login, "TextBox2"), Keys.Enter)
    End Sub

    <Fact>
    Public Sub RaisesLoginWithTheTypedFields()
        Using login As New ucLogin, f = Shown(login)
            Dim raised As New List(Of String)
            ' The handler records the Login arguments in order: user, password, server, and the
            ' forced flag as text.
            AddHandler login.Login, Sub(user, password, server, forced) raised.AddRange({user, password, server, forced.ToString()})
            ' The first history entry, recorder1, is the server that the Login event reports.
            login.LoadHistory(New List(Of String) From {"recorder1", "recorder2"})
            Type(Find(login, "TextBox1"), "operator")
            Type(Find(login, "TextBox2"), "secret")
            KeyDown(Find(login, "TextBox2"), Keys.Enter)
            Assert.Equal({"operator", "secret", "recorder1", "False"}, raised)
        End Using
    End Sub

    <Fact>
    Public Sub ChangePasswordEnforcesThePolicy()
        ' The user name matters because a password equal to it, "Operator12", is one of the
        ' refused cases.
        ats.admin.username = "Operator12"
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
        Using login As New ucLogin, f = Shown(login)
            Dim passwords As New List(Of String)
            Dim messages As Integer
            AddHandler login.Password, Sub(password) passwords.Add(password)
            login.LoadHistory(New List(Of String) From {"recorder1"})
            login.ChangePassword(8, 1)
            ' Each refusal shows a message box; a timer on its loop closes it.
            Using closer As New Timer With {.Interval = 50}
                ' A Windows Forms timer ticks on the UI thread's message loop, so it also ticks
                ' inside each modal message box's loop. Each fMsg it finds is counted and closed.
                AddHandler closer.Tick, Sub()
                                            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                                If TypeOf open Is fMsg Then
                                                    messages += 1
                                                    open.Close()
                                                End If
                                            Next
                                        End Sub
                closer.Start()
                ' Each refused pair differs from the accepted Secret12 in one way: the two entries
                ' differ, the entry has five characters, it has no capital letter, or it equals
                ' the user name.
                Enter(login, "Secret12", "Secret13")
                Enter(login, "Sec12", "Sec12")
                Enter(login, "secret1234", "secret1234")
                Enter(login, "Operator12", "Operator12")
                Assert.Equal(4, messages)
                ' A refusal leaves the second box empty and raises no Password event.
                Assert.Equal("", Find(login, "TextBox2").Text)
                Assert.Empty(passwords)
                Enter(login, "Secret12", "Secret12")
            End Using
            ' The accepted password is raised exactly once.
            Assert.Equal({"Secret12"}, passwords)
        End Using
    End Sub

End Class
