' Collects a closing comment: a counter shows the characters left, OK needs non-blank text, and a
' checkbox swaps typing for a stored text. The checkbox is usable only if Setup allowed it before
' the form loaded.
Imports telmevia
Imports ixleza

Public Class fCloseAlarm
    Inherits fSkin
    ''' <summary>
    ''' This is read in Load, so Setup must run before the form is shown.
    ''' </summary>
    Private setupallownocomment As Boolean
    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub
    Public Sub Setup(allownocomment As Boolean)
        setupallownocomment = allownocomment
    End Sub

    Private Sub fCloseAlarm_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ats.LoadTexts(Me)
        ' Runs the counter once so the label is right before any typing.
        TextBox1_TextChanged(TextBox1, New System.EventArgs)
        CheckBox1.Enabled = setupallownocomment
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As System.EventArgs) Handles TextBox1.TextChanged
        ' With MaxLength 200 and 50 characters typed, this shows "150 (200)".
        Label2.Text = CStr(TextBox1.MaxLength - TextBox1.Text.Length) & " (" & TextBox1.MaxLength & ")"
    End Sub

    Private Sub SButton1_Click(sender As Object, e As System.EventArgs) Handles SButton1.Click
        ' Se non c'è niente non metto la dialog result su ok
        If TextBox1.Text.Trim(New Char() {" ", Chr(13), Chr(10), Chr(9)}) = "" Then
            ' Text that is blank after trimming spaces, CR, LF and tabs leaves DialogResult unset.
            TextBox1.Focus()
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        TextBox1.Enabled = Not CheckBox1.Checked
        If Not TextBox1.Enabled Then
            ' Checking the box locks it and fills it with a stored text; unchecking empties it for
            ' fresh typing.
            TextBox1.Text = ats.GetText(Name, 8)
        Else
            TextBox1.Text = ""
        End If
    End Sub

End Class
