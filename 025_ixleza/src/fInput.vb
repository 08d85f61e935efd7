''' <summary>The dialog of InputBox: a prompt, a label, one line of text, OK and Cancel.</summary>
Public Class fInput
    Inherits Form

    Friend WithEvents IcImageBox1 As icImageBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Private ReadOnly allowempty As Boolean

    ''' <summary>The text entered.</summary>
    Public ReadOnly Property Value As String
        Get
            Return TextBox1.Text
        End Get
    End Property

    Public Sub New(ByVal prompt As String, ByVal label As String, ByVal title As String, ByVal defaultvalue As String, ByVal maxlength As Integer, ByVal image As Image, ByVal allowempty As Boolean, ByVal passwordchar As Char)
        InitializeComponent()
        Me.allowempty = allowempty
        Text = title
        Label1.Text = prompt
        Label2.Text = label
        IcImageBox1.Image = image
        If maxlength > 0 Then TextBox1.MaxLength = maxlength
        If passwordchar <> ChrW(0) Then TextBox1.PasswordChar = passwordchar
        TextBox1.Text = If(defaultvalue, "")
        Button1.Text = buttontext(MsgBoxResult.Ok)
        Button2.Text = buttontext(MsgBoxResult.Cancel)
        updateok()
    End Sub

    ' Texts 1 and 2 of class fMsg (OK, Cancel) in the language in use, else English.
    Private Shared Function buttontext(ByVal value As MsgBoxResult) As String
        Dim text As String = GetText("fMsg", CInt(value))
        If text <> "" Then Return text
        Return value.ToString()
    End Function

    Private Sub updateok()
        Button1.Enabled = allowempty OrElse TextBox1.Text.Trim() <> ""
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        updateok()
    End Sub

    Private Sub InitializeComponent()
        IcImageBox1 = New icImageBox With {.Location = New Point(12, 12), .Size = New Size(48, 48), .ImageMode = icImageBox.ImageModeEnum.Zoom}
        Label1 = New Label With {.Location = New Point(72, 12), .Size = New Size(300, 34)}
        Label2 = New Label With {.Location = New Point(72, 50), .AutoSize = True}
        TextBox1 = New TextBox With {.Location = New Point(72, 70), .Size = New Size(300, 22)}
        Button1 = New Button With {.Location = New Point(206, 104), .Size = New Size(80, 26), .DialogResult = DialogResult.OK}
        Button2 = New Button With {.Location = New Point(292, 104), .Size = New Size(80, 26), .DialogResult = DialogResult.Cancel}
        SuspendLayout()
        ClientSize = New Size(384, 142)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        AutoScaleMode = AutoScaleMode.None
        Controls.AddRange(New Control() {IcImageBox1, Label1, Label2, TextBox1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ResumeLayout(False)
    End Sub

End Class
