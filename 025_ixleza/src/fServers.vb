''' <summary>Lets the user pick one of the servers that are online; servercontext is the pick (-1 for none).</summary>
Public Class fServers
    Inherits Form

    Friend WithEvents Label1 As Label
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    Public servercontext As Short = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Lists the user's servers that are online as "id - name".</summary>
    Public Sub Setup()
        LoadTexts(Me)
        ListBox1.Items.Clear()
        For Each id In serverids
            Dim server = servers(id - 1)
            If server IsNot Nothing AndAlso server.online Then ListBox1.Items.Add(solrenor.cConvert.ToString(id) & " - " & server.name)
        Next
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
        Button1.Enabled = ListBox1.Items.Count > 0
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        If ListBox1.SelectedIndex < 0 Then
            servercontext = -1
        Else
            servercontext = CShort(ParseID(ListBox1.SelectedItem) - 1)
        End If
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        If ListBox1.SelectedIndex >= 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub InitializeComponent()
        Label1 = New Label With {.Name = "Label1", .Location = New Point(12, 12), .AutoSize = True, .AccessibleDescription = "text|2", .Text = "Servers"}
        ListBox1 = New ListBox With {.Name = "ListBox1", .Location = New Point(12, 30), .Size = New Size(280, 160)}
        Button1 = New Button With {.Name = "Button1", .Location = New Point(126, 200), .Size = New Size(80, 26), .DialogResult = DialogResult.OK, .AccessibleDescription = "text|3", .Text = "OK"}
        Button2 = New Button With {.Name = "Button2", .Location = New Point(212, 200), .Size = New Size(80, 26), .DialogResult = DialogResult.Cancel, .AccessibleDescription = "text|4", .Text = "Cancel"}
        SuspendLayout()
        Name = "fServers"
        AccessibleDescription = "text|1"
        Text = "Servers"
        ClientSize = New Size(304, 238)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        AutoScaleMode = AutoScaleMode.None
        Controls.AddRange(New Control() {Label1, ListBox1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ResumeLayout(False)
    End Sub

End Class
