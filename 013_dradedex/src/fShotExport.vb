' Dialog that gathers options for exporting a snapshot as a JPEG file: the target path, an
' optional signing certificate from the current user's personal store, and an optional date stamp
' with its style, colour and size. On load it fills the certificate list and starts in the compact
' layout with Panel1 hidden. Checkbox handlers enable or disable the controls that belong to each
' option. The export button checks the input, stores the choices in the Friend fields for the
' caller to read, and sets DialogResult to OK.
Imports ixleza.ats
Imports System.Security.Cryptography.X509Certificates
Imports telmevia.mMaster
Public Class fShotExport
    Inherits telmevia.fSkin


    ''' <summary>
    ''' Nothing unless signing is checked; when set, it is the certificate picked in SComboBox1 and
    ''' it has a private key.
    ''' </summary>
    Friend includecertificate As X509Certificate2

    ''' <summary>
    ''' -1 means no date stamp. 0 to 3 come from RadioButton2, RadioButton4, RadioButton3 and
    ''' RadioButton1 in that order. includecolor and includesize are updated only when a stamp is
    ''' wanted.
    ''' </summary>
    Friend includedate As Integer
    Friend includecolor As Color
    Friend includesize As Integer

    ''' <summary>
    ''' Kept in the same order as the SComboBox1 items, so the combo's SelectedIndex indexes this
    ''' collection directly.
    ''' </summary>
    Private certificates As X509Certificate2Collection
    Private store As X509Store

    Private exportresult As Integer
    Private signresult As Integer

    ''' <summary>
    ''' Both extensions are compared without regard to case, so "shot.JPEG" is kept as it is.
    ''' </summary>
    Private Const JPEGEXT As String = ".jpg"
    Private Const JPEGEXT2 As String = ".jpeg"

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Private Sub fExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTexts(Me)
        showcompact(True)
        loadcertificates()
        SComboBox2.SelectedIndex = 2
    End Sub

    Private Sub loadcertificates()
        store = New X509Store(StoreName.My, StoreLocation.CurrentUser)
        ' If the store cannot be opened, certificates stays Nothing and the combo stays empty, so
        ' no certificate can be selected.
        Try
            store.Open(OpenFlags.MaxAllowed)
        Catch ex As Exception
            Exit Sub
        End Try

        ' A copy: Mono's store empties the collection it handed out when it closes.
        certificates = New X509Certificate2Collection(store.Certificates)

        For i As Integer = 0 To certificates.Count - 1
            SComboBox1.Items.Add(ExtractCertKey(certificates(i).Subject, "CN") + " (" + ExtractCertKey(certificates(i).Issuer, "CN") + ")")
        Next
        store.Close()
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        CheckBox1.Enabled = CheckBox3.Checked
        SComboBox1.Enabled = CheckBox3.Checked
        SButton1.Enabled = CheckBox3.Checked
        SComboBox2.Enabled = CheckBox3.Checked
        ' Clearing the selection means a fresh choice is needed after signing is turned back on.
        If Not SComboBox1.Enabled Then
            SComboBox1.SelectedIndex = -1
        End If
    End Sub

    Private Sub SButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton1.Click
        If SComboBox1.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' Passing the form's handle makes it the parent of the certificate viewer window.
        X509Certificate2UI.DisplayCertificate(certificates(SComboBox1.SelectedIndex), Me.Handle)
    End Sub

    Private Sub SButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton4.Click
        If mastercloseflag Then
            Exit Sub
        End If

        If SaveFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If

        TextBox1.Text = SaveFileDialog1.FileName


    End Sub

    Private Sub SButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Dim filename As String
        filename = TextBox1.Text
        filename = filename.Trim
        If filename = "" Then
            TextBox1.Focus()
            Exit Sub
        End If

        ' For example, "shot" becomes "shot.jpg".
        If Not filename.EndsWith(JPEGEXT, True, Nothing) AndAlso Not filename.EndsWith(JPEGEXT2, True, Nothing) Then
            filename = filename & JPEGEXT
        End If

        ' Rejects any path whose start matches snapshotpath, ignoring case.
        If filename.StartsWith(snapshotpath, True, Nothing) Then
            MsgBox2(Me, GetText(Me.Name, 16), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult)) ' Can not export to NORTEVIO secure folder!
            TextBox1.Focus()
            Exit Sub
        End If

        ' The box is updated with the trimmed name and its extension.
        TextBox1.Text = filename

        If CheckBox3.Checked Then
            If SComboBox1.SelectedIndex = -1 Then
                ' Expands the options first, so the empty combo is visible when it gets focus.
                If Not Panel1.Visible Then
                    showcompact(False)
                End If
                SComboBox1.Focus()
                Exit Sub
            End If
            includecertificate = certificates(SComboBox1.SelectedIndex)
            ' Signing needs the private key, so a certificate that holds only a public key is
            ' refused.
            If Not includecertificate.HasPrivateKey Then
                MsgBox2(Me, GetText(Me.Name, 15), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult)) ' The certificate is not correct!
                Exit Sub
            End If
        Else
            includecertificate = Nothing
        End If

        If Not CheckBox2.Checked Then
            includedate = -1
        Else
            If RadioButton2.Checked Then
                includedate = 0
            ElseIf RadioButton4.Checked Then
                includedate = 1
            ElseIf RadioButton3.Checked Then
                includedate = 2
            ElseIf RadioButton1.Checked Then
                includedate = 3
            End If
            includecolor = Label2.BackColor
            includesize = CInt(NumericUpDown1.Value)
        End If

        ' This is the only place that sets OK, so the Friend fields hold the current choices
        ' whenever the caller sees OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub SButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton5.Click
        If mastercloseflag Then
            Exit Sub
        End If
        If ColorDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        Label2.BackColor = ColorDialog1.Color
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        RadioButton1.Enabled = CheckBox2.Checked
        RadioButton2.Enabled = CheckBox2.Checked
        RadioButton3.Enabled = CheckBox2.Checked
        RadioButton4.Enabled = CheckBox2.Checked
        SButton5.Enabled = CheckBox2.Checked
        NumericUpDown1.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' Each call adds or removes Panel1.Height from the form, so calls must alternate. Otherwise,
    ''' for example, compacting twice shrinks the form by twice the panel height. SButton6 and
    ''' SButton7 are shown only in the matching state, which keeps the calls alternating.
    ''' </summary>
    Private Sub showcompact(ByVal compact As Boolean)
        If compact Then
            Panel1.Visible = False
            Me.Height = Me.Height - Panel1.Height
        Else
            Me.Height = Me.Height + Panel1.Height
            Panel1.Visible = True
        End If
        SButton7.Visible = compact
        SButton6.Visible = Not compact
    End Sub

    Private Sub SButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton6.Click
        showcompact(True)
    End Sub

    Private Sub SButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton7.Click
        showcompact(False)
    End Sub
End Class
