' Hosts a custom-button control in a form so the user can run configured button commands with up
' to four text arguments. On load the form measures its vertical margin around the control and
' opens it. DimensionCallback and SetupCallback then feed the control a row count and button
' descriptions read from the CUSTOMBUTTON table. A click checks permission and sends a nine-part
' "custombutton run" command to ats.commander.
Imports solrenoron.cAdministratorDataSet
Imports atscontrols2.ucCustomButtons
Imports ixleza

Public Class fButtons

    ''' <summary>
    ''' Client-area height not taken by the button control, measured on load. While it is zero or
    ''' less, the form is never auto-resized.
    ''' </summary>
    Private drawincrease As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        afterinitialize()

    End Sub

    Public Sub DimensionCallback(ByVal rows As Integer)

        ' A row count of zero closes the form instead of resizing the control.
        If rows = 0 Then
            Me.Close()
            Exit Sub
        End If

        UcCustomButtons1.SetRows(rows)

    End Sub

    Public Sub SetupCallback()

        Dim buttondescriptions As New Dictionary(Of Integer, String)
        Dim mybuttons() As CUSTOMBUTTONRow

        mybuttons = ats.administratordataset.CUSTOMBUTTON.Select()

        For i = 0 To UBound(mybuttons)

            ' When several rows share an id, only the first row's description is kept, so Add
            ' never throws on a duplicate key.
            If Not buttondescriptions.ContainsKey(mybuttons(i).id) Then buttondescriptions.Add(mybuttons(i).id, mybuttons(i).description)

        Next

        UcCustomButtons1.ResetDescriptions(buttondescriptions)

    End Sub

    Private Sub fButtons_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set before Open, so any SizeChanged raised while the control opens already has the
        ' margin to resize with.
        drawincrease = Me.ClientSize.Height - UcCustomButtons1.Height
        ats.LoadTexts(Me)
        UcCustomButtons1.Open(False, ats.GetText(Me.Name, 2))

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged

        Me.TopMost = CheckBox1.Checked

    End Sub

    Private Sub SButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton3.Click

        TextBox1.Text = String.Empty
        TextBox2.Text = String.Empty
        TextBox3.Text = String.Empty
        TextBox4.Text = String.Empty

    End Sub

    Private Sub UcCustomButtons1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcCustomButtons1.SizeChanged

        ' The form height follows the control: a 300-pixel control with a 40-pixel margin gives
        ' 340 plus the skin border heights.
        If drawincrease > 0 Then Me.Height = UcCustomButtons1.Height + drawincrease + drawskintopborder + drawskinbottomborder

    End Sub

    Private Sub fButtons_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        If drawincrease > 0 Then Me.Height = UcCustomButtons1.Height + drawincrease + drawskintopborder + drawskinbottomborder

    End Sub


    Private Sub UcCustomButtons1_ButtonClicked(ByVal id As Integer) Handles UcCustomButtons1.ButtonClicked

        Dim parameters(8) As String
        Dim commandresult As Integer

        If Not ats.GetCommonPermission(ats.CommonPermissions.CustomButton, True) Then

            ats.MsgBox2(Me, ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            Exit Sub

        End If

        parameters(0) = "custombutton"
        parameters(1) = "run"
        parameters(2) = solrenor.cConvert.ToString(ats.admin.userid)
        parameters(3) = solrenor.cConvert.ToString(ats.admin.userinternalid)
        parameters(4) = solrenor.cConvert.ToString(id)
        parameters(5) = TextBox1.Text.Trim
        parameters(6) = TextBox2.Text.Trim
        parameters(7) = TextBox3.Text.Trim
        parameters(8) = TextBox4.Text.Trim

        commandresult = ats.commander.SendCommand(parameters, 0S, False, 0, False)

        ' Only -1 counts as failure; any other result is accepted silently.
        If commandresult = -1 Then

            ats.MsgBox2(Me, ats.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            Exit Sub

        End If

    End Sub

End Class
