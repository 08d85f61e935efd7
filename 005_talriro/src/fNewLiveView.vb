' Dialog for naming a new live view and choosing its tile layout from three groups: square grids,
' wide grids and other layouts. Setup turns each layout label into a number with galvefen.ParseID.
' When Setup is given an existing mode, it checks the radio button of the group that holds it,
' selects that entry and locks the combo. Each radio button's CheckedChanged handler refills the
' combo from its group, but only while the combo is enabled. The OK button stores the trimmed name
' and the parsed mode in the Friend fields for the caller.
Imports solrenoron
Imports ixleza
Imports telmevia

Public Class fNewLiveView
    Friend liveviewname As String
    Friend liveviewmode As Integer

    ''' <summary>
    ''' The parsed lists below keep the order of these arrays, so a position in a list equals the
    ''' combo position once that group is shown.
    ''' </summary>
    Dim squaremodes() As String = {"1 (1 x 1)", "4 (2 x 2)", "9 (3 x 3)", "16 (4 x 4)", _
                                   "25 (5 x 5)", "36 (6 x 6)", "49 (7 x 7)", "64 (8 x 8)", _
                                   "81 (9 x 9)", "100 (10 x 10)"}
    Dim widemodes() As String = {"6 (3 x 2)", "8 (4 x 2)", "12 (4 x 3)", "15 (5 x 3)", "20 (5 x 4)", _
                                 "18 (6 x 3)", "24 (6 x 4)", "28 (7 x 4)", "35 (7 x 5)", _
                                 "40 (8 x 5)", "48 (8 x 6)", "54 (9 x 6)", "63 (9 x 7)", _
                                 "60 (10 x 6)", "70 (10 x 7)", "84 (12 x 7)", "96 (12 x 8)", _
                                 "91 (13 x 7)"}
    Dim othermodes() As String = {"10 (2 + 8)", "13 (1 + 12)", "17 (1 + 16)", _
                                  "21 (1 + 20)"}
    Dim squarelist As New List(Of Integer)
    Dim widelist As New List(Of Integer)
    Dim otherlist As New List(Of Integer)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        afterinitialize()

    End Sub

    Public Sub Setup(ByVal mode As Integer)
        Dim i, j, k, index As Integer

        For i = 0 To UBound(squaremodes)
            squarelist.Add(galvefen.ParseID(squaremodes(i)))
        Next
        For j = 0 To UBound(widemodes)
            widelist.Add(galvefen.ParseID(widemodes(j)))
        Next
        For k = 0 To UBound(othermodes)
            otherlist.Add(galvefen.ParseID(othermodes(k)))
        Next

        ' Checking a radio button fires its CheckedChanged handler, provided it was not already
        ' checked. The combo is still enabled at that point, so it fills with that group. The
        ' saved index is then applied and the combo is locked. A mode found in no group leaves
        ' index at -1, checks no button and still disables the combo.
        If mode > 0 Then
            index = squarelist.IndexOf(mode)
            If index = -1 Then
                index = widelist.IndexOf(mode)
                If index = -1 Then
                    index = otherlist.IndexOf(mode)
                    If index <> -1 Then
                        RadioButton3.Checked = True
                    End If
                Else
                    RadioButton2.Checked = True
                End If
            Else
                RadioButton1.Checked = True
            End If
            If index > -1 Then
                SComboBox1.SelectedIndex = index
            End If
            SComboBox1.Enabled = False
        Else
            ' With no existing mode, the square group is shown with its default selection and the
            ' combo stays editable.
            RadioButton1.Checked = True
        End If

    End Sub

    Private Sub fNewLiveView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        galvefen.LoadTexts(Me)
        TextBox1.Select()
        ' CheckBox2 is disabled when the system version is earlier than 4.2.0.
        If cVersion.FromString(galvefen.admin.systemversion).CompareTo(New cVersion(4, 2, 0)) < 0 Then
            CheckBox2.Enabled = False
        End If
    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' Look for errors
        If TextBox1.Text.Trim = "" Then
            ' An empty or whitespace-only name keeps the dialog open with the cursor in the name
            ' box.
            TextBox1.Focus()
            Exit Sub
        End If
        liveviewname = TextBox1.Text.Trim
        ' The mode is parsed from the selected label the same way Setup parsed it, so it matches
        ' the value stored for that entry.
        liveviewmode = galvefen.ParseID(SComboBox1.SelectedItem)
        ' Setting DialogResult closes the dialog when it is shown modally.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ' A disabled combo means Setup has fixed the mode, so its items and selection are left
            ' as they are.
            If SComboBox1.Enabled Then
                SComboBox1.Items.Clear()
                Dim i As Integer
                For i = 0 To UBound(squaremodes)
                    SComboBox1.Items.Add(squaremodes(i))
                Next
                ' Index 1 makes "4 (2 x 2)" the default square layout; the other groups default to
                ' their first entry.
                SComboBox1.SelectedIndex = 1
            End If
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            If SComboBox1.Enabled Then
                SComboBox1.Items.Clear()
                Dim i As Integer
                For i = 0 To UBound(widemodes)
                    SComboBox1.Items.Add(widemodes(i))
                Next
                SComboBox1.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            If SComboBox1.Enabled Then
                SComboBox1.Items.Clear()
                Dim i As Integer
                For i = 0 To UBound(othermodes)
                    SComboBox1.Items.Add(othermodes(i))
                Next
                SComboBox1.SelectedIndex = 0
            End If
        End If
    End Sub

    Private Sub UcPanelButton6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton6.Click
        ' Shows this form's text entry 10 in an information box.
        galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 10), MsgBoxStyle.Information, "NORTEVIO Security", CType(0, MsgBoxResult))
    End Sub

End Class
