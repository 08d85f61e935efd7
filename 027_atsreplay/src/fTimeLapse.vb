''' <summary>
''' The time-lapse settings of the download manager: the input rate that the server is asked for
''' (1 to 5) and the frames per second of the clip written.
''' </summary>
Public Class fTimeLapse
    Inherits telmevia.fSkin

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NumericUpDown1 As NumericUpDown
    Friend WithEvents NumericUpDown2 As NumericUpDown
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    ''' <summary>The values chosen, set when the dialog closes with OK.</summary>
    Public frameinput As Integer
    Public frameoutput As Integer

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' Shows the values in use.
    ''' </summary>
    Public Sub Setup(ByVal frameinput As Integer, ByVal frameoutput As Integer)
        Me.frameinput = frameinput
        Me.frameoutput = frameoutput
        NumericUpDown1.Value = Math.Max(NumericUpDown1.Minimum, Math.Min(NumericUpDown1.Maximum, frameinput))
        NumericUpDown2.Value = Math.Max(NumericUpDown2.Minimum, Math.Min(NumericUpDown2.Maximum, frameoutput))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Only OK copies the boxes back into the fields; Cancel leaves the values that Setup
        ' stored.
        frameinput = CInt(NumericUpDown1.Value)
        frameoutput = CInt(NumericUpDown2.Value)
    End Sub

    Private Sub InitializeComponent()
        Label1 = New Label With {.Location = New Point(12, 16), .AutoSize = True, .Text = "Input rate:"}
        Label2 = New Label With {.Location = New Point(12, 48), .AutoSize = True, .Text = "Output frames per second:"}
        NumericUpDown1 = New NumericUpDown With {.Location = New Point(190, 12), .Size = New Size(60, 22), .Minimum = 1, .Maximum = 5}
        NumericUpDown2 = New NumericUpDown With {.Location = New Point(190, 44), .Size = New Size(60, 22), .Minimum = 1, .Maximum = 30}
        Button1 = New Button With {.Location = New Point(90, 80), .Size = New Size(80, 26), .Text = "OK", .DialogResult = DialogResult.OK}
        Button2 = New Button With {.Location = New Point(176, 80), .Size = New Size(80, 26), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        SuspendLayout()
        ClientSize = New Size(268, 118)
        Text = "Time lapse"
        Controls.AddRange(New Control() {Label1, Label2, NumericUpDown1, NumericUpDown2, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ResumeLayout(False)
    End Sub

End Class
