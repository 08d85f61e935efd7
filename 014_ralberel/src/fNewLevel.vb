''' <summary>
''' Dialog that collects a name and a checkbox choice: the button rejects blank or whitespace-only
''' input by refocusing the text box, otherwise stores the trimmed name and checkbox state for the
''' caller to read.
''' </summary>
Public Class fNewLevel
    Inherits telmevia.fSkin

    Friend resultname As String
    Friend resultbefore As Boolean

    Public Sub New()

        InitializeComponent()
        afterinitialize()

    End Sub

    Private Sub fNewLevel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ixleza.ats.LoadTexts(Me)
    End Sub
    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click

        If Me.TextBox1.Text.Trim = String.Empty Then
            Me.TextBox1.Focus()
            Exit Sub
        End If

        resultname = Me.TextBox1.Text.Trim
        resultbefore = CheckBox1.Checked
        ' Setting DialogResult closes a modally shown form, so callers should read the result
        ' fields only after OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
