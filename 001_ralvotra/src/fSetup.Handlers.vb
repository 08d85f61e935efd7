' Event handlers for a setup dialog: loading a workspace, PTZ sensitivity and sound preview,
' joystick button assignment, a Windows credential check, and links between checkboxes, spinners
' and radio buttons. In the joystick section, NumericUpDown3 picks a button (1-based), SComboBox4
' picks its function index, and SComboBox1, SComboBox2 or NumericUpDown9 supply the numbers stored
' in localjoybuttonconfiguration. While stored settings are copied into the controls,
' eventblockflag is set, so the change events that follow only redraw and write nothing back.
' SComboBox1.Tag tells its handler whether the list holds servers (0) or live views (1).
Imports telmevia.mMaster
Imports ixleza.ats
Imports solrenoron
Imports solrenor.cConvert
Imports System.Security.Cryptography
Imports System.IO
Imports jalderex
Imports pelverex
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Partial Public Class fSetup
  Inherits telmevia.fSkin

#Region " Windows Form Designer generated code "

  Public Delegate Sub LoadWorkspaceEventHandler(ByVal id As Integer)
  Public Delegate Sub SaveWorkspaceEventHandler(ByVal name As String, ByVal count As Integer)
  Public Delegate Sub UpdateUserCodeEventHandler(ByVal username As String)

#End Region


#Region "Workspace"


  ''' <summary>
  ''' The list index is turned into an id through workspaceids, so that array must stay in the same
  ''' order as SListBox2's items. With nothing selected, message 64 is shown and no event is raised.
  ''' </summary>
  Private Sub SButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton3.Click
    If SListBox2.SelectedIndex = -1 Then
      MsgBox2(Me, GetText(Name, 64), MsgBoxStyle.Critical, "NORTEVIO Security")
      Exit Sub
    End If
    RaiseEvent LoadWorkspace(workspaceids(SListBox2.SelectedIndex))
    Activate()
  End Sub
#End Region

#Region "PTZ"
  Private Sub SSlider1_ValueScroll(ByVal sender As Object) Handles SSlider1.ValueScroll
    ' Slider moves are copied to atslocal.ptzsensitivity only while updateflag is set.
    If Not updateflag Then Exit Sub
    atslocal.ptzsensitivity = SSlider1.Value
  End Sub
  Private Sub SButton11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton11.Click
    ' An empty path or a file that does not exist returns silently, with no message.
    If TextBox2.Text = "" Then Exit Sub
    If File.Exists(TextBox2.Text) = False Then Exit Sub
    Me.PlaySound(TextBox2.Text, 0, 131072)
  End Sub

  Private Sub SButton12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton12.Click
    If mastercloseflag Then Exit Sub
    If OpenFileDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub
    ' Nothing happens while mastercloseflag is set. Long paths are cut to their first 250
    ' characters, so a 300-character path keeps characters 1 to 250.
    TextBox2.Text = OpenFileDialog1.FileName.Substring(0, Math.Min(OpenFileDialog1.FileName.Length, 250))
  End Sub

  ''' <summary>
  ''' Keys.D0 to Keys.D9 have the same codes as the characters '0' to '9', and Keys.Back has the
  ''' code of backspace. So only digits and backspace get through the empty Case, and every other
  ''' typed key is swallowed.
  ''' </summary>
  Private Sub numericvalidationhandler(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
    Select Case e.KeyChar
      Case ChrW(Keys.D0), ChrW(Keys.D1), ChrW(Keys.D2), ChrW(Keys.D3), ChrW(Keys.D4), ChrW(Keys.D5), ChrW(Keys.D6), ChrW(Keys.D7), ChrW(Keys.D8), ChrW(Keys.D9), ChrW(Keys.Back)
      Case Else
        e.Handled = True
    End Select
  End Sub
#End Region

#Region "IO"

  ''' <summary>
  ''' Value 0 means no button is chosen, so every detail control is hidden and cleared and the
  ''' function list is disabled. Otherwise button n reads element n-1.
  ''' </summary>
  Private Sub NumericUpDown3_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown3.ValueChanged
    If NumericUpDown3.Value = 0 Then
      SComboBox4.SelectedIndex = -1
      SComboBox4.Enabled = False
      Label45.Visible = False
      Label47.Visible = False
      SComboBox1.Visible = False
      SComboBox2.Visible = False
      SComboBox1.Items.Clear()
      SComboBox2.Items.Clear()
      NumericUpDown9.Visible = False
      Exit Sub
    Else
      SComboBox4.Enabled = True
    End If
    Dim iid As Integer = NumericUpDown3.Value
    ' When the function index changes, setting it fires SComboBox4_SelectedIndexChanged. That
    ' handler fills SComboBox1 with servers or views before the lookups below. The flag stops the
    ' handlers from saving the values being restored.
    eventblockflag = True
    SComboBox4.SelectedIndex = localjoybuttonconfiguration(iid - 1).functionid
    Dim i As Integer
    ' Items read like "12 - name", so FindString with "12 - " matches the server by its leading
    ' id. Selecting the server fills the camera list through SComboBox1's handler, which is why
    ' the camera is searched only after a server is found. An index of -1 clears the selection.
    If SComboBox4.SelectedIndex = 4 Then
      i = SComboBox1.FindString(solrenor.cConvert.ToString(localjoybuttonconfiguration(iid - 1).number1) & " - ")
      SComboBox1.SelectedIndex = i
      If i > -1 Then
        i = SComboBox2.FindString(solrenor.cConvert.ToString(localjoybuttonconfiguration(iid - 1).number2) & " - ")
        SComboBox2.SelectedIndex = i
      End If
    End If
    If SComboBox4.SelectedIndex = 5 Then
      ' localviewids holds ids in the same order as SComboBox1's items, so the id's position in
      ' the array is its list index.
      i = Array.IndexOf(localviewids, localjoybuttonconfiguration(iid - 1).number1)
      SComboBox1.SelectedIndex = i
    End If
    If SComboBox4.SelectedIndex = 6 Then
      NumericUpDown9.Value = localjoybuttonconfiguration(iid - 1).number1
    End If
    eventblockflag = False
  End Sub
  ''' <summary>
  ''' A cleared selection (-1) is ignored.
  ''' </summary>
  Private Sub SComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SComboBox4.SelectedIndexChanged
    If SComboBox4.SelectedIndex = -1 Then Exit Sub
    Select Case SComboBox4.SelectedIndex
      ' Functions 0 to 3 take no parameters. Unless settings are being restored, the choice is
      ' saved at once, with both numbers set to zero and the entry marked as changed.
      Case 0 To 3
        Label45.Visible = False
        Label47.Visible = False
        SComboBox1.Visible = False
        SComboBox2.Visible = False
        SComboBox1.Items.Clear()
        SComboBox2.Items.Clear()
        NumericUpDown9.Visible = False
        If eventblockflag Then Exit Select
        Dim iid As Integer = NumericUpDown3.Value
        localjoybuttonconfiguration(iid - 1).functionid = SComboBox4.SelectedIndex
        localjoybuttonconfiguration(iid - 1).number1 = 0
        localjoybuttonconfiguration(iid - 1).number2 = 0
        localjoybuttonconfiguration(iid - 1).changed = True
      ' Nothing is saved here. Saving waits until a camera is picked in SComboBox2.
      Case 4
        Label45.Text = GetText(Name, 83)
        Label47.Text = GetText(Name, 84)
        Label45.Visible = True
        Label47.Visible = True
        LoadServers(SComboBox1)
        SComboBox1.Visible = True
        SComboBox1.Tag = 0
        SComboBox2.Items.Clear()
        SComboBox2.Visible = True
        NumericUpDown9.Visible = False
      ' Saving waits until a view is picked. Tag 1 makes SComboBox1's handler store the view id.
      Case 5
        Label45.Text = GetText(Name, 85)
        Label45.Visible = True
        Label47.Visible = False
        loadlocalviews()
        SComboBox1.Visible = True
        SComboBox1.Tag = 1
        SComboBox2.Items.Clear()
        SComboBox2.Visible = False
        NumericUpDown9.Visible = False
      Case 6
        Label45.Text = GetText(Name, 104)
        Label45.Visible = True
        Label47.Visible = False
        SComboBox1.Visible = False
        SComboBox2.Visible = False
        SComboBox1.Items.Clear()
        SComboBox2.Items.Clear()
        NumericUpDown9.Visible = True
        ' This direct call saves the spinner's current value, because choosing this function needs
        ' no further input. The call does nothing while eventblockflag is set.
        NumericUpDown9_ValueChanged(NumericUpDown9, New System.EventArgs)
    End Select
  End Sub
  ''' <summary>
  ''' Item names and their column-0 ids are added in the same row order, so SComboBox1 item i always
  ''' pairs with localviewids(i). Both are rebuilt on every call, and the shared observerset is
  ''' replaced.
  ''' </summary>
  Private Sub loadlocalviews()
    Dim viewids As New List(Of Integer)
    observerset = observerdata.RunResult("SELECT * FROM LIVEVIEWS")
    observerset.TextSort(1)
    SComboBox1.Items.Clear()
    While observerset.Read
      viewids.Add(ToInteger(observerset.Item(0)))
      SComboBox1.Items.Add(observerset.Item(1))
    End While
    localviewids = viewids.ToArray
  End Sub
  Private Sub SComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SComboBox1.SelectedIndexChanged
    If SComboBox1.SelectedIndex = -1 Then Exit Sub
    Dim iid As Integer
    Select Case CInt(SComboBox1.Tag)
      Case 0 'camera
        ' The parsed id less one indexes servers, so an item whose id is 3 uses servers(2).
        Dim serverid As Short = ParseID(SComboBox1.SelectedItem) - 1
        Dim cams() As cServerDataSet.DEVICESRow, restrict As String
        restrict = ixleza.ats.GetRestrictionString(False, serverid, CameraPermissions.View)
        ' "ALL" takes every device row. Any other value is an id list placed inside an IN filter.
        If restrict = "ALL" Then
          cams = servers(serverid).serverdataset.DEVICES.Select
        Else
          cams = servers(serverid).serverdataset.DEVICES.Select("id IN (" & restrict & ")")
        End If
        SComboBox2.Items.Clear()
        SComboBox2.BeginUpdate()
        ' An empty result has UBound -1, so the loop is skipped and the camera list stays empty.
        ' BeginUpdate and EndUpdate stop the list redrawing after each item.
        For i As Integer = 0 To UBound(cams)
          SComboBox2.Items.Add(solrenor.cConvert.ToString(cams(i).id) & " - " & cams(i).name)
        Next
        SComboBox2.EndUpdate()
      Case 1
        ' Selecting a view saves it straight away, unless the selection is being restored.
        If Not eventblockflag Then
          iid = NumericUpDown3.Value
          localjoybuttonconfiguration(iid - 1).functionid = SComboBox4.SelectedIndex
          localjoybuttonconfiguration(iid - 1).number1 = localviewids(SComboBox1.SelectedIndex)
          localjoybuttonconfiguration(iid - 1).number2 = 0
          localjoybuttonconfiguration(iid - 1).changed = True
        End If
    End Select
  End Sub
  ''' <summary>
  ''' Saves function 4 once a camera is picked. number1 is the server id as parsed, not reduced by
  ''' one as in the server lookup above, and number2 is the camera id.
  ''' </summary>
  Private Sub SComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SComboBox2.SelectedIndexChanged
    If SComboBox2.SelectedIndex = -1 Then Exit Sub
    If eventblockflag Then Exit Sub
    Dim iid As Integer = NumericUpDown3.Value
    localjoybuttonconfiguration(iid - 1).functionid = SComboBox4.SelectedIndex
    localjoybuttonconfiguration(iid - 1).number1 = ParseID(SComboBox1.SelectedItem)
    localjoybuttonconfiguration(iid - 1).number2 = ParseID(SComboBox2.SelectedItem)
    localjoybuttonconfiguration(iid - 1).changed = True
  End Sub

  Private Sub NumericUpDown7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown7.Click
    RadioButton30.PerformClick()
  End Sub
#End Region

#Region " Authorize - Logon, Unlock, AEW1 "

  ''' <summary>
  ''' The three text boxes are passed to Impersonate. On failure, message 99 is shown. The
  ''' administrator flag is read while impersonating, and impersonation ends before any message box
  ''' appears. Result messages are 97 for an administrator and 98 otherwise.
  ''' </summary>
  Private Sub SButton13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton13.Click
    Dim imp As New cImpersonator
    If Not imp.Impersonate(TextBox4.Text.Trim, TextBox5.Text, TextBox6.Text.Trim) Then
      MsgBox2(Me, GetText(Name, 99), MsgBoxStyle.Critical, "NORTEVIO Security")
      Exit Sub
    End If
    Dim isadministrator As Boolean = imp.IsAdministrator
    imp.Unimpersonate()
    If isadministrator Then
      MsgBox2(Me, GetText(Name, 97), MsgBoxStyle.Information, "NORTEVIO Security")
    Else
      MsgBox2(Me, GetText(Name, 98), MsgBoxStyle.Exclamation, "NORTEVIO Security")
    End If
  End Sub

#End Region

  ''' <summary>
  ''' Unchecking disables NumericUpDown8 and resets it to 1. CheckBox11 and CheckBox12 below follow
  ''' the same pattern, with defaults 10 and 15.
  ''' </summary>
  Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
    NumericUpDown8.Enabled = CheckBox9.Checked
    If Not NumericUpDown8.Enabled Then NumericUpDown8.Value = 1
  End Sub

  ''' <summary>
  ''' Stores the spinner value as number1. It runs both on user changes and when SComboBox4's case 6
  ''' calls it directly. It is skipped when no function is selected or while settings are being
  ''' restored.
  ''' </summary>
  Private Sub NumericUpDown9_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown9.ValueChanged
    If SComboBox4.SelectedIndex = -1 Then Exit Sub
    If eventblockflag Then Exit Sub
    Dim iid As Integer = NumericUpDown3.Value
    localjoybuttonconfiguration(iid - 1).functionid = SComboBox4.SelectedIndex
    localjoybuttonconfiguration(iid - 1).number1 = NumericUpDown9.Value
    localjoybuttonconfiguration(iid - 1).number2 = 0
    localjoybuttonconfiguration(iid - 1).changed = True
  End Sub

  Private Sub updateuserlanguage(ByVal languageid As Integer)
    ' The change is sent only when all of these hold: the system version is at least 4.0.4 (4.1.6
    ' for language ids 4 and 5), the administrator connection is online, and a USERPOLICYPARAM3
    ' row exists with value "1". For example, version 4.1.0 stops here for id 5 but continues for
    ' id 3.
    If cVersion.FromString(admin.systemversion).CompareTo(New cVersion(4, 0, 4)) < 0 Then Exit Sub
    If languageid = 4 Or languageid = 5 Then
      If cVersion.FromString(admin.systemversion).CompareTo(New cVersion(4, 1, 6)) < 0 Then Exit Sub
    End If
    If Not administratoronline Then Exit Sub
    Dim updatepf() As cAdministratorDataSet.SYSTEM2Row = administratordataset.SYSTEM2.Select("variable='USERPOLICYPARAM3'")
    ' UBound -1 means there is no such row. OrElse keeps updatepf(0) from being read on an empty
    ' array.
    If UBound(updatepf) = -1 OrElse updatepf(0).value <> "1" Then Exit Sub
    Dim parameters(4) As String
    parameters(0) = "user" : parameters(1) = "language"
    ' The command parameters are, in order: "user", "language", the user id, the internal user id
    ' and the language id.
    parameters(2) = solrenor.cConvert.ToString(admin.userid) : parameters(3) = solrenor.cConvert.ToString(admin.userinternalid) : parameters(4) = solrenor.cConvert.ToString(languageid)
    commander.SendCommand(parameters, 0, False, 0, False)
  End Sub

  ''' <summary>
  ''' CheckBox7 and CheckBox10 exclude each other. Checking one clears the other, and that clearing
  ''' triggers nothing further because each handler acts only on a check.
  ''' </summary>
  Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
    If CheckBox7.Checked Then CheckBox10.Checked = False
  End Sub

  Private Sub CheckBox10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox10.CheckedChanged
    If CheckBox10.Checked Then CheckBox7.Checked = False
  End Sub


#Region " Button click events - Corresponding to the label text "
  ''' <summary>
  ''' Each image box forwards its click to a radio button, and several image boxes share the same
  ''' radio button.
  ''' </summary>
  Private Sub IcImageBox10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox10.Click
    RadioButton3.PerformClick()
  End Sub
  Private Sub IcImageBox11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox11.Click
    RadioButton4.PerformClick()
  End Sub
  Private Sub IcImageBox12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox12.Click
    RadioButton4.PerformClick()
  End Sub
  Private Sub IcImageBox13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox13.Click
    RadioButton13.PerformClick()
  End Sub
  Private Sub IcImageBox14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox14.Click
    RadioButton13.PerformClick()
  End Sub
  Private Sub IcImageBox15_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox15.Click
    RadioButton13.PerformClick()
  End Sub
  Private Sub IcImageBox16_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox16.Click
    RadioButton12.PerformClick()
  End Sub
  Private Sub IcImageBox17_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox17.Click
    RadioButton12.PerformClick()
  End Sub
  Private Sub IcImageBox18_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox18.Click
    RadioButton12.PerformClick()
  End Sub
  Private Sub IcImageBox19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox19.Click
    RadioButton12.PerformClick()
  End Sub
  Private Sub IcImageBox20_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles IcImageBox20.Click
    RadioButton30.PerformClick()
  End Sub
#End Region

  Private Sub CheckBox11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox11.CheckedChanged
    NumericUpDown10.Enabled = CheckBox11.Checked
    If Not NumericUpDown10.Enabled Then NumericUpDown10.Value = 10
  End Sub

  Private Sub UcPanelButton6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton6.Click
    MsgBox2(Me, GetText(Name, 111), MsgBoxStyle.Information, "NORTEVIO Security")
  End Sub

  Private Sub UcPanelButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton1.Click
    MsgBox2(Me, GetText(Name, 112), MsgBoxStyle.Information, "NORTEVIO Security")
  End Sub

  Private Sub CheckBox12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox12.CheckedChanged
    NumericUpDown11.Enabled = CheckBox12.Checked
    If Not NumericUpDown11.Enabled Then NumericUpDown11.Value = 15
  End Sub

End Class
