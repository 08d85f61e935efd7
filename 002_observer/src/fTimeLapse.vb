''' <summary>
''' The time-lapse settings of a download: how often a picture is taken from the recording
''' (frameinput 1 to 5, sent to the server as it is, the longest span first allowing the most days)
''' and how many of those pictures make one second of the video (frameoutput).
''' </summary>
Public Class fTimeLapse
    Inherits telmevia.fSkin

    Public frameinput As Integer
    Public frameoutput As Integer

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SButton2 As telmevia.sButton

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Public Sub Setup(ByVal input As Integer, ByVal output As Integer)
        frameinput = input
        frameoutput = output
    End Sub

    Private Sub fTimeLapse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ats.LoadTexts(Me)
        ComboBox1.SelectedIndex = frameinput - 1
        NumericUpDown1.Value = frameoutput
    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        frameinput = ComboBox1.SelectedIndex + 1
        frameoutput = CInt(NumericUpDown1.Value)
    End Sub

    ' The rate combo holds five entries; its texts come from LoadTexts (combo|3).
    Private Sub InitializeComponent()
        SuspendLayout()
        Label1 = New Label With {.Name = "Label1", .Text = "Take one picture", .AccessibleDescription = "text|2", .Bounds = New Rectangle(12, 14, 180, 18)}
        ComboBox1 = New ComboBox With {.Name = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList, .AccessibleDescription = "combo|3", .Bounds = New Rectangle(200, 10, 160, 22)}
        ComboBox1.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Label2 = New Label With {.Name = "Label2", .Text = "Pictures per second of the video", .AccessibleDescription = "text|4", .Bounds = New Rectangle(12, 46, 280, 18)}
        NumericUpDown1 = New NumericUpDown With {.Name = "NumericUpDown1", .Minimum = 1, .Maximum = 25, .Bounds = New Rectangle(300, 42, 60, 22)}
        SButton1 = New telmevia.sButton With {.Name = "SButton1", .Text = "OK", .AccessibleDescription = "text|5", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(194, 80, 80, 26)}
        SButton2 = New telmevia.sButton With {.Name = "SButton2", .Text = "Cancel", .AccessibleDescription = "text|6", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(280, 80, 80, 26)}
        Controls.AddRange(New Control() {Label1, ComboBox1, Label2, NumericUpDown1, SButton1, SButton2})
        AcceptButton = SButton1
        CancelButton = SButton2
        Name = "fTimeLapse"
        Text = "Time-lapse"
        AccessibleDescription = "text|1"
        FormBorderStyle2 = telmevia.fSkin.FormStyle.FIXED
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(372, 118)
        ResumeLayout(False)
    End Sub

End Class
