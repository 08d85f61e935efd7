Imports ixleza

''' <summary>
''' Login control with two modes held in mode: 0 collects user name, password and server and raises
''' Login, while 1, set by ChangePassword, reuses the same two text boxes as new password and
''' confirmation and raises Password.
''' </summary>
Public Class ucLogin

    'events
    Public Event Login(ByVal username As String, ByVal password As String, ByVal servername As String, ByVal forced As Boolean)
    Public Event Password(ByVal password As String)

    ''' <summary>
    ''' Gates the Enter-key submit paths; validatedata and validatedata2 clear it before raising
    ''' their events, so the host must set LoginEnabled back to True to allow another attempt.
    ''' </summary>
    Private loginenabledproperty As Boolean = True

    ''' <summary>
    ''' 0 for login, 1 after ChangePassword; nothing shown sets it back to 0.
    ''' </summary>
    Private mode As Integer
    ''' <summary>
    ''' Minimum length and strength flag stored by ChangePassword for validatedata2 to check
    ''' against.
    ''' </summary>
    Private userpolicyparam1 As Integer
    Private userpolicyparam2 As Integer

    Public Property LoginEnabled() As Boolean
        Get
            Return loginenabledproperty
        End Get
        Set(ByVal value As Boolean)
            loginenabledproperty = value
            ' Setting the property either way also clears the password box.
            TextBox2.Text = String.Empty
        End Set
    End Property

    Public Sub LoadTexts()
        Label1.Text = ats.GetText("ucLogin", 1)
        Label2.Text = ats.GetText("ucLogin", 2)
    End Sub

    Public Sub LoadHistory(ByVal history As List(Of String))
        Dim n As Integer

        ' Items are appended without clearing, so a second call adds the entries again; the first
        ' entry becomes the selected server text.
        For n = 0 To history.Count - 1
            SComboBox1.Items.Add(history(n))
        Next

        If history.Count > 0 Then
            SComboBox1.Text = history(0)
        End If
    End Sub

    ''' <summary>
    ''' Switches to change-password mode: labels change, TextBox1 becomes masked, the server box is
    ''' hidden, and Enter in TextBox2 now goes to validatedata2.
    ''' </summary>
    Public Sub ChangePassword(ByVal param1 As Integer, ByVal param2 As Integer)

        userpolicyparam1 = param1
        userpolicyparam2 = param2

        Label1.Text = ats.GetText("ucLogin", 3)
        Label2.Text = ats.GetText("ucLogin", 4)

        TextBox1.Text = String.Empty
        TextBox1.PasswordChar = "*"c
        TextBox2.Text = String.Empty

        SComboBox1.Visible = False
        TextBox1.Focus()

        mode = 1

    End Sub

    Public Sub ForceLogin(ByVal username As String)

        ' Does nothing when no server is filled in; otherwise fills the user name and a fixed
        ' password literal and submits with forced True, without checking LoginEnabled.
        If SComboBox1.Text = String.Empty Then
            Exit Sub
        End If
        TextBox1.Text = username
        TextBox2.Text = "reserved_nortevio2202"

        ' Refresh draws the filled boxes before the Login event handlers run.
        Me.Refresh()

        validatedata(True)

    End Sub

    ''' <summary>
    ''' The fixed literal used by ForceLogin passes regardless of length; otherwise "Ab1" with
    ''' param1 4 fails on length, and "abcd1" with nonzero param2 fails for lacking an uppercase
    ''' letter.
    ''' </summary>
    Public Function IsPasswordCompatibleWithPolicy(ByVal password As String, ByVal param1 As Integer, ByVal param2 As Integer) As Boolean
        If password = "reserved_nortevio2202" Then Return True
        If password = String.Empty Then Return False
        If password.Length < param1 Then Return False
        If param2 <> 0 Then
            If Not isstrongpassword(password) Then Return False
        End If
        Return True
    End Function

    Private Sub resetpasswords()
        TextBox1.Text = String.Empty
        TextBox2.Text = String.Empty
        TextBox1.Focus()
    End Sub

    Private Sub gotfocushandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus, TextBox2.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        ' 13 is the Enter key; with an empty user name focus stays here.
        If e.KeyValue = 13 Then
            If TextBox1.Text.Length > 0 Then
                TextBox2.Focus()
            End If
        End If

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown

        If e.KeyValue = 13 Then
            If TextBox2.Text.Length > 0 Then
                ' With no server text, Enter moves focus to the combo box instead of submitting.
                If SComboBox1.Text.Length = 0 Then
                    SComboBox1.Focus()
                    Exit Sub
                End If
                If loginenabledproperty Then
                    If mode = 0 Then validatedata(False)
                    If mode = 1 Then validatedata2()
                End If
            End If
        End If

    End Sub

    Private Sub SComboBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SComboBox1.KeyDown
        If e.KeyValue = 13 Then
            If SComboBox1.Text.Length > 0 Then
                If loginenabledproperty Then
                    validatedata(False)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks fields in the order user, password, server and focuses the first empty one; forced
    ''' passes through to Login so handlers can tell ForceLogin from a typed submit.
    ''' </summary>
    Private Sub validatedata(ByVal forced As Boolean)

        If TextBox1.Text = String.Empty Then
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text = String.Empty Then
            TextBox2.Focus()
            Exit Sub
        End If

        If SComboBox1.Text = String.Empty Then
            SComboBox1.Focus()
            Exit Sub
        End If

        loginenabledproperty = False

        RaiseEvent Login(TextBox1.Text, TextBox2.Text, SComboBox1.Text, forced)

    End Sub

    Private Sub validatedata2()

        If TextBox1.Text = String.Empty Then
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text = String.Empty Then
            TextBox2.Focus()
            Exit Sub
        End If

        ' Case-sensitive match of new password and confirmation; every failure below shows a
        ' message and clears both boxes so the user starts over.
        If String.Compare(TextBox1.Text, TextBox2.Text, False) <> 0 Then
            ats.MsgBox2(Me.ParentForm, ats.GetText("ucLogin", 6), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            resetpasswords()
            Exit Sub
        End If

        If TextBox1.Text.Length < userpolicyparam1 Then
            ats.MsgBox2(Me.ParentForm, ats.GetText("ucLogin", 5).Replace("<n>", solrenor.cConvert.ToString(userpolicyparam1)), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            resetpasswords()
            Exit Sub
        End If

        ' Rejects a new password equal to the admin user name, ignoring case.
        If String.Compare(ats.admin.username, TextBox1.Text, True) = 0 Then
            ats.MsgBox2(Me.ParentForm, ats.GetText("ucLogin", 7), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            resetpasswords()
            Exit Sub
        End If

        ' Strength is enforced only when userpolicyparam2 is exactly 1; And does not
        ' short-circuit, so isstrongpassword runs either way.
        If userpolicyparam2 = 1 And Not isstrongpassword(TextBox1.Text) Then
            ats.MsgBox2(Me.ParentForm, ats.GetText("ucLogin", 8), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            resetpasswords()
            Exit Sub
        End If

        loginenabledproperty = False

        RaiseEvent Password(TextBox1.Text)

    End Sub

    Private Function isstrongpassword(ByVal password As String) As Boolean

        Dim hasuppercase As Boolean
        Dim haslowercase As Boolean
        Dim hasnumber As Boolean
        Dim n As Integer

        ' Each flag is ORed across all characters, so "aB3" sets all three and returns True, while
        ' an empty string returns False.
        For n = 0 To password.Length - 1
            haslowercase = haslowercase Or Char.IsLower(password(n))
            hasuppercase = hasuppercase Or Char.IsUpper(password(n))
            hasnumber = hasnumber Or Char.IsDigit(password(n))
        Next

        Return haslowercase And hasuppercase And hasnumber

    End Function

End Class
