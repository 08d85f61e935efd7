''' <summary>Asks for the name (TextBox2) and the description (TextBox1) of a bookmark.</summary>
Public Class fBookmark
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Label2 and TextBox2 take the name, and Label1 and TextBox1 take the description.
    ''' </summary>
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Public WithEvents TextBox1 As TextBox
    Public WithEvents TextBox2 As TextBox
    Friend WithEvents Button1 As telmevia.sButton
    Friend WithEvents Button2 As telmevia.sButton

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        LoadTexts(Me)
    End Sub

    ''' <summary>
    ''' A name of spaces alone counts as empty: "  " trims to "" and keeps OK disabled, as it is
    ''' when the form opens.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        ' A bookmark needs a name.
        Button1.Enabled = TextBox2.Text.Trim() <> ""
    End Sub

    Private Sub InitializeComponent()
        Label2 = New Label With {.Name = "Label2", .Location = New Point(12, 12), .AutoSize = True, .AccessibleDescription = "text|2", .Text = "Name"}
        TextBox2 = New TextBox With {.Name = "TextBox2", .Location = New Point(12, 30), .Size = New Size(360, 22), .MaxLength = 50}
        Label1 = New Label With {.Name = "Label1", .Location = New Point(12, 60), .AutoSize = True, .AccessibleDescription = "text|3", .Text = "Description"}
        TextBox1 = New TextBox With {.Name = "TextBox1", .Location = New Point(12, 78), .Size = New Size(360, 80), .Multiline = True, .MaxLength = 255}
        Button1 = New telmevia.sButton With {.Name = "Button1", .Location = New Point(206, 170), .Size = New Size(80, 26), .DialogResult = DialogResult.OK, .Enabled = False, .AccessibleDescription = "text|4", .Text = "OK"}
        Button2 = New telmevia.sButton With {.Name = "Button2", .Location = New Point(292, 170), .Size = New Size(80, 26), .DialogResult = DialogResult.Cancel, .AccessibleDescription = "text|5", .Text = "Cancel"}
        SuspendLayout()
        Name = "fBookmark"
        AccessibleDescription = "text|1"
        Text = "Bookmark"
        ClientSize = New Size(384, 208)
        FormBorderStyle2 = telmevia.fSkin.FormStyle.FIXED
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.None
        Controls.AddRange(New Control() {Label2, TextBox2, Label1, TextBox1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ResumeLayout(False)
    End Sub

End Class
