Imports ixleza
Imports ixleza.ats
Imports solrenor

Public Class fLicenseKey
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Friend, so other code in the same assembly can read it after the dialog closes. Setup seeds
    ''' it, and SButton1_Click rebuilds it from the seven license boxes.
    ''' </summary>
    Friend licensekey As String
    Friend controlcode As String
    ''' <summary>
    ''' Set to "EMPTY" when one of the two all-letter license keys is confirmed; otherwise it is the
    ''' concatenation of the seven activation boxes.
    ''' </summary>
    Friend activationkey As String

    ''' <summary>
    ''' 32 = 2 + 6 × 5, matching how keys are split across seven boxes (one of 2 characters, six of
    ''' 5).
    ''' </summary>
    Private Const KEYSIZE As Integer = 32
    Private Const ATEASACTIVATIONURL1 As String = "http://www.nortevio.example/supportactivation.php"
    Private Const ATEASACTIVATIONURL2 As String = "http://www.nortevio.example/supportactivation2.php"

    ''' <summary>
    ''' Upper bound 6 gives seven slots. They are filled in fLicenseKey_Load, so every handler that
    ''' loops over them relies on Load having run first.
    ''' </summary>
    Private licenseboxes(6) As TextBox
    Private activationboxes(6) As TextBox

    ''' <summary>
    ''' WithEvents lets pageloader_Loaded receive the Loaded event. Each online request creates a
    ''' fresh loader.
    ''' </summary>
    Private WithEvents pageloader As solrenoron.cPageLoader
    ''' <summary>
    ''' True while a request is pending. SButton4_Click uses it to refuse a second request, and
    ''' FormClosing uses it to close the loader.
    ''' </summary>
    Private pageloading As Boolean
    Private pageloadresult As Integer
    Private pageloaddata As String

    Public Sub New()

        InitializeComponent()
        afterinitialize()

    End Sub

    ''' <summary>
    ''' The key is only shown when it is exactly KEYSIZE long. Because VB's And evaluates both
    ''' operands, currentlicensekey.Length is read even for "EMPTY", so the argument must not be
    ''' Nothing.
    ''' </summary>
    Public Sub Setup(ByVal currentlicensekey As String, ByVal currentcontrolcode As String)

        licensekey = currentlicensekey
        controlcode = currentcontrolcode
        activationkey = String.Empty

        If currentlicensekey <> "EMPTY" And currentlicensekey.Length = KEYSIZE Then
            ' Offsets 0, 2, 7, 12, 17, 22 and 27 with lengths 2 and 5 cover characters 0 to 31
            ' exactly.
            TextBox1.Text = currentlicensekey.Substring(0, 2)
            TextBox2.Text = currentlicensekey.Substring(2, 5)
            TextBox3.Text = currentlicensekey.Substring(7, 5)
            TextBox4.Text = currentlicensekey.Substring(12, 5)
            TextBox5.Text = currentlicensekey.Substring(17, 5)
            TextBox6.Text = currentlicensekey.Substring(22, 5)
            TextBox7.Text = currentlicensekey.Substring(27, 5)
        End If

        ' TextBox8 is not in the key handlers, so the control code is neither filtered nor
        ' auto-advanced.
        TextBox8.Text = controlcode

    End Sub

    Private Sub fLicenseKey_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If pageloading Then pageloader.Close()

    End Sub

    Private Sub fLicenseKey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadTexts(Me)

        SButton6.Text = GetText(Me.Name, 25)
        Label18.Text &= " " & ats.admin.systemversion

        licenseboxes(0) = TextBox1
        licenseboxes(1) = TextBox2
        licenseboxes(2) = TextBox3
        licenseboxes(3) = TextBox4
        licenseboxes(4) = TextBox5
        licenseboxes(5) = TextBox6
        licenseboxes(6) = TextBox7

        ' Designer numbering does not follow visual order here. Index 0 is TextBox10 and index 6
        ' is TextBox9, the same order pagecallback uses when filling them.
        activationboxes(0) = TextBox10
        activationboxes(1) = TextBox15
        activationboxes(2) = TextBox14
        activationboxes(3) = TextBox13
        activationboxes(4) = TextBox12
        activationboxes(5) = TextBox11
        activationboxes(6) = TextBox9

    End Sub

    Private Sub keypresshandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox9.KeyPress, TextBox10.KeyPress, TextBox11.KeyPress, TextBox12.KeyPress, TextBox13.KeyPress, TextBox14.KeyPress, TextBox15.KeyPress

        ' Keys.Back is 8. Any character that is not a hex digit or backspace is swallowed by
        ' setting Handled.
        Select Case Asc(e.KeyChar)
            Case Keys.Back ' leave backspace alone
            Case 65 To 70, 97 To 102, 48 To 57 ' allowed characters: a-f (upper and lowercase), 0-9
            Case Else
                e.Handled = True
        End Select

    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        Dim ix As Integer

        licensekey = String.Empty
        activationkey = String.Empty

        For ix = 0 To 6
            licensekey &= licenseboxes(ix).Text
            activationkey &= activationboxes(ix).Text
        Next

        ' On a short key, focus moves to the first box that is not full and the dialog stays open.
        ' For example, 31 characters with box 4 holding 4 of 5 focuses TextBox4.
        If licensekey.Length < KEYSIZE Then
            For ix = 0 To 6
                If licenseboxes(ix).Text.Length < licenseboxes(ix).MaxLength Then
                    licenseboxes(ix).Focus()
                    Exit Sub
                End If
            Next
        End If

        ' The all-D and all-E keys skip the activation-key requirement. Any other key needs all 32
        ' activation characters before continuing.
        If licensekey <> "DDDDDDDDDDDDDDDDDDDDDDDDDDDDDDDD" And licensekey <> "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE" And activationkey.Length < KEYSIZE Then
            For ix = 0 To 6
                If activationboxes(ix).Text.Length < activationboxes(ix).MaxLength Then
                    activationboxes(ix).Focus()
                    Exit Sub
                End If
            Next
        End If

        ' The all-D key is accepted only when the stored key is "EMPTY" or already all-D.
        ' Otherwise message 22 is shown and the dialog stays open.
        If licensekey = "DDDDDDDDDDDDDDDDDDDDDDDDDDDDDDDD" Then
            activationkey = "EMPTY"
            If ats.admin.licensekey <> "EMPTY" And ats.admin.licensekey <> "DDDDDDDDDDDDDDDDDDDDDDDDDDDDDDDD" Then
                MsgBox2(Me, GetText(Me.Name, 22), MsgBoxStyle.Critical, "NORTEVIO Security")
                Exit Sub 'disabled licensekeys not accepted
            End If
        End If

        ' The all-E key is accepted when the stored key is "EMPTY", all-D or all-E.
        If licensekey = "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE" Then
            activationkey = "EMPTY"
            If ats.admin.licensekey <> "EMPTY" And ats.admin.licensekey <> "DDDDDDDDDDDDDDDDDDDDDDDDDDDDDDDD" And ats.admin.licensekey <> "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE" Then
                MsgBox2(Me, GetText(Me.Name, 22), MsgBoxStyle.Critical, "NORTEVIO Security")
                Exit Sub 'disabled licensekeys not accepted
            End If
        End If

        ' Setting DialogResult on a modal form closes it. The caller then reads licensekey and
        ' activationkey.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub textchangedhandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged, TextBox3.TextChanged, TextBox4.TextChanged, TextBox5.TextChanged, TextBox6.TextChanged, TextBox7.TextChanged, TextBox9.TextChanged, TextBox10.TextChanged, TextBox11.TextChanged, TextBox12.TextChanged, TextBox13.TextChanged, TextBox14.TextChanged, TextBox15.TextChanged
        Dim box As TextBox = CType(sender, TextBox)

        ' SelectNextControl arguments are forward, tab-stop only, not nested, and wrap around. A
        ' full box therefore passes focus along the tab order automatically.
        If box.Text.Length = box.MaxLength Then SelectNextControl(box, True, True, False, True)

    End Sub

    Private Sub gotfocushandler(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus, TextBox2.GotFocus, TextBox3.GotFocus, TextBox4.GotFocus, TextBox5.GotFocus, TextBox6.GotFocus, TextBox7.GotFocus, TextBox9.GotFocus, TextBox10.GotFocus, TextBox11.GotFocus, TextBox12.GotFocus, TextBox13.GotFocus, TextBox14.GotFocus, TextBox15.GotFocus
        Dim box As TextBox = CType(sender, TextBox)

        ' Selecting the whole text means typing into a filled box replaces it instead of being
        ' blocked by MaxLength.
        box.SelectionStart = 0
        box.SelectionLength = box.Text.Length

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' Any failure to launch the browser is ignored so the dialog keeps working.
        Try
            System.Diagnostics.Process.Start("http://www.nortevio.example")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked

        Try
            System.Diagnostics.Process.Start("mailto:support@nortevio.example")
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        Try
            System.Diagnostics.Process.Start(ATEASACTIVATIONURL1)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub SButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton5.Click
        Dim ix As Integer

        For ix = 0 To 6
            licenseboxes(ix).Text = String.Empty
            activationboxes(ix).Text = String.Empty
        Next

        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Clears the activation boxes first so a stale key cannot sit beside a new request. It then
    ''' validates the license key the same way SButton1_Click does.
    ''' </summary>
    Private Sub SButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton4.Click
        Dim ix As Integer

        If pageloading Then Exit Sub

        For ix = 0 To 6
            activationboxes(ix).Text = String.Empty
        Next

        licensekey = String.Empty

        For ix = 0 To 6
            licensekey &= licenseboxes(ix).Text
        Next

        If licensekey.Length < KEYSIZE Then
            For ix = 0 To 6
                If licenseboxes(ix).Text.Length < licenseboxes(ix).MaxLength Then
                    licenseboxes(ix).Focus()
                    Exit Sub
                End If
            Next
        End If

        ' The all-letter keys are never sent online; message 16 is shown instead.
        If licensekey = "DDDDDDDDDDDDDDDDDDDDDDDDDDDDDDDD" Or licensekey = "EEEEEEEEEEEEEEEEEEEEEEEEEEEEEEEE" Then
            MsgBox2(Me, GetText(Me.Name, 16), MsgBoxStyle.Information, "NORTEVIO Security")
            Exit Sub 'disabled licensekeys not accepted
        End If

        ' Returns immediately. The reply arrives through pageloader_Loaded and pagecallback.
        getactivationkeyonline()

    End Sub

    ''' <summary>
    ''' The local activationkey shadows the field, so this method only fills the activation boxes.
    ''' The field is set when SButton1_Click reads those boxes back.
    ''' </summary>
    Private Sub pagecallback()
        Dim errored As Boolean
        Dim activationkey As String = String.Empty
        Dim amountdays As Integer
        Dim myvariables() As String = Nothing
        Dim validationid As String
        Dim tempstring As String

        ' State is reset before any check, so every exit path hides the busy text and re-enables
        ' the request button.
        pageloading = False
        UcMsgTextBox2.Visible = False
        SButton4.Enabled = True

        ' A negative result from the loader is treated as a connection error (message 17).
        If pageloadresult < 0 Then
            MsgBox2(Me, GetText(Me.Name, 17), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub 'connection error
        End If

        ' The reply must carry a hidden value of the form "key|days". For example, "AB-CDE…|2"
        ' splits into two parts, giving a UBound of 1.
        validationid = extracthiddenvariable(pageloaddata, "forateasobserver")
        If validationid = String.Empty Then errored = True

        If Not errored Then
            myvariables = validationid.Split("|"c)
            If UBound(myvariables) <> 1 Then errored = True
        End If

        If Not errored Then
            activationkey = myvariables(0).Replace("-", "")
            tempstring = myvariables(1).Replace(" ", "")

            ' Checks only set errored and parsing continues, so all failures end in the single
            ' message 18 below.
            If activationkey.Length <> KEYSIZE Then errored = True

            If IsNumeric(tempstring) Then
                amountdays = cConvert.ToInteger(tempstring)

                ' Only -1 to 3 days are accepted. Label20 shows the number, or text 21 for -1.
                Select Case amountdays
                    Case -1, 0, 1, 2, 3
                        ' ok
                    Case Else
                        errored = True

                End Select

            Else
                errored = True
            End If

        End If

        If errored Then
            MsgBox2(Me, GetText(Me.Name, 18), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub 'not a valid answer
        End If

        ' The same 2/5 split as in Setup. Each assignment fills its box to MaxLength, which also
        ' fires textchangedhandler and moves focus along.
        TextBox10.Text = activationkey.Substring(0, 2)
        TextBox15.Text = activationkey.Substring(2, 5)
        TextBox14.Text = activationkey.Substring(7, 5)
        TextBox13.Text = activationkey.Substring(12, 5)
        TextBox12.Text = activationkey.Substring(17, 5)
        TextBox11.Text = activationkey.Substring(22, 5)
        TextBox9.Text = activationkey.Substring(27, 5)

        If amountdays >= 0 Then
            Label20.Text = CStr(amountdays)
        Else
            Label20.Text = GetText(Me.Name, 21)
        End If

    End Sub

    ''' <summary>
    ''' Builds the form body
    ''' "filled=filled&amp;lic1=..&amp;…&amp;lic7=..&amp;controlcode=..&amp;versionnumber=N". Values
    ''' are concatenated as typed.
    ''' </summary>
    Private Sub getactivationkeyonline()
        Dim postdata As String
        Dim systemversion As solrenoron.cVersion
        Dim ix As Integer

        ' Shows the busy text and disables the button until pagecallback undoes both.
        UcMsgTextBox2.Visible = True
        SButton4.Enabled = False

        postdata = "filled=filled&"

        For ix = 0 To 6
            postdata &= "lic" & cConvert.ToString(ix + 1) & "=" & licenseboxes(ix).Text & "&"
        Next

        postdata &= "controlcode=" & TextBox8.Text & "&"

        systemversion = solrenoron.cVersion.FromString(ats.admin.systemversion)

        postdata &= "versionnumber=" & cConvert.ToString(systemversion.GetShortVersionNumber)

        ' Set before Load so FormClosing can close the loader as soon as the request exists.
        pageloading = True
        pageloader = New solrenoron.cPageLoader
        pageloader.Load(ATEASACTIVATIONURL2, postdata)

    End Sub

    Private Sub pageloader_Loaded(ByVal result As Integer, ByVal data As String) Handles pageloader.Loaded

        ' The result is stored in fields before BeginInvoke marshals the work. pagecallback then
        ' runs on the form's UI thread, where controls may be changed.
        pageloadresult = result
        pageloaddata = data
        Me.BeginInvoke(New MethodInvoker(AddressOf pagecallback))

    End Sub

    ''' <summary>
    ''' Matches the exact text `&lt;input name="NAME" type="hidden"` and reads up to the next
    ''' "/&gt;". For example, `&lt;input name="x" type="hidden" value="A|2" /&gt;` gives the trimmed
    ''' text `value="A|2"`, which becomes A|2. Any other attribute order, spacing or quoting returns
    ''' String.Empty.
    ''' </summary>
    Private Function extracthiddenvariable(ByVal data As String, ByVal name As String) As String
        Dim temp As String
        Dim ix As Integer
        Dim ixend As Integer

        temp = "<input name=" & Chr(34) & name & Chr(34) & " type=" & Chr(34) & "hidden" & Chr(34)

        ix = data.IndexOf(temp)

        If ix = -1 Then Return String.Empty
        ix = ix + temp.Length

        ixend = data.IndexOf("/>", ix)
        If ixend = -1 Then Return String.Empty

        temp = data.Substring(ix, ixend - ix).Trim

        If Not temp.StartsWith("value=") Then Return String.Empty

        Return temp.Substring(6).Trim(Chr(34))

    End Function

    ''' <summary>
    ''' Pads each license box with "E" to its MaxLength. With box lengths of 2 and 5 as Setup's
    ''' split implies, this yields the 32-character all-E key. Activation boxes are cleared because
    ''' that key needs none.
    ''' </summary>
    Private Sub SButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton6.Click
        Dim ix As Integer

        For ix = 0 To 6
            licenseboxes(ix).Text = "".PadLeft(licenseboxes(ix).MaxLength, "E"c)
            activationboxes(ix).Text = String.Empty
        Next

        ' The auto-advance from TextChanged moves focus while boxes fill, so focus is set
        ' explicitly to the OK button afterwards.
        SButton1.Focus()

    End Sub

End Class
