' Edits the ordered list of actions belonging to one auto mode, where each action names a server,
' a device on that server and a delay, and saves the list to the AUTOMODEACTIONS table. Setup must
' run after construction. It loads captions and unit names first, because loadautomode and
' getactiontext build each list entry from them, and then it loads any stored actions and the
' server list. The list box shows the actions and the actions Collection holds them in the same
' order, so every add, delete and move changes both. The list box is 0-based and the Collection is
' 1-based, which is why index + 1 appears throughout.
Imports solrenor
Imports ixleza

Public Class fAutoMode

    ''' <summary>
    ''' Zero means a new auto mode with no stored rows, and saveautomode replaces it with a fresh id
    ''' on first save.
    ''' </summary>
    Friend automodeid As Integer
    ''' <summary>
    ''' Upper bound on list entries; an add beyond it is silently ignored.
    ''' </summary>
    Const MAXACTIONS As Integer = 1000
    ''' <summary>
    ''' Caption prefixes that getactiontext puts in front of each part of a list entry.
    ''' </summary>
    Private servertext, devicetext, delaytext As String
    ''' <summary>
    ''' Holds cAutoMode.sAction values, where Collection position n always matches list box index n
    ''' - 1.
    ''' </summary>
    Private actions As New Collection
    Public Sub New()
        InitializeComponent()
        Me.afterinitialize()
    End Sub
    Public Sub Setup(ByVal automodeid As Integer)
        Me.loadtexts()
        Me.loadautomode(automodeid)
        galvefen.LoadServers(Me.SComboBox2)
        ' Selecting the first delay unit fires SComboBox3_SelectedIndexChanged, which sets the
        ' delay minimum to 6.
        Me.SComboBox3.SelectedIndex = 0
    End Sub
    Private Sub loadtexts()
        Me.Text = galvefen.GetText(Me.Name, 1)
        Me.Label3.Text = galvefen.GetText(Me.Name, 1)
        Me.SFrameLabel1.Text = galvefen.GetText(Me.Name, 2)
        Me.SFrameLabel2.Text = galvefen.GetText(Me.Name, 3)
        Me.SButton1.Text = galvefen.GetText(Me.Name, 4)
        Me.SButton2.Text = galvefen.GetText(Me.Name, 5)
        Me.Label6.Text = galvefen.GetText(Me.Name, 6)
        ' getactiontext reads these unit names back by index 0 and 1, so they must be added in
        ' this order.
        Me.SComboBox3.Items.Add(galvefen.GetText(Me.Name, 7))
        Me.SComboBox3.Items.Add(galvefen.GetText(Me.Name, 8))
        Me.Label1.Text = galvefen.GetText(Me.Name, 12)
        Me.Label2.Text = galvefen.GetText(Me.Name, 13)
        Me.servertext = galvefen.GetText(Me.Name, 9)
        Me.devicetext = galvefen.GetText(Me.Name, 10)
        Me.delaytext = galvefen.GetText(Me.Name, 11)
    End Sub
    Private Sub loadautomode(ByVal automodeid As Integer)
        Me.automodeid = automodeid
        If automodeid = 0 Then Exit Sub
        ' Ordering by actionid restores the order that saveautomode wrote; columns 2 to 4 hold
        ' serverid, deviceid and delay.
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(automodeid) & " ORDER BY actionid ASC")
        Me.SListBox2.BeginUpdate()
        While galvefen.observerset.Read
            Dim act As New cAutoMode.sAction, text As String
            act.serverid = cConvert.ToShort(galvefen.observerset.Item(2))
            act.deviceid = cConvert.ToShort(galvefen.observerset.Item(3))
            act.delay = cConvert.ToInteger(galvefen.observerset.Item(4))
            Me.actions.Add(act)
            text = Me.getactiontext(act)
            Me.SListBox2.Items.Add(text)
        End While
        Me.SListBox2.EndUpdate()
    End Sub
    Private Sub SComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SComboBox2.SelectedIndexChanged
        Dim servercontext As Short
        If Me.SComboBox2.SelectedIndex = -1 Then Exit Sub
        ' Server ids are 1-based while galvefen.servers is indexed from 0, so id 3 maps to
        ' servers(2).
        servercontext = galvefen.ParseID(Me.SComboBox2.SelectedItem) - 1
        Dim devices() As solrenoron.cServerDataSet.DEVICESRow, request As String
        request = galvefen.GetRestrictionString(False, servercontext, galvefen.CameraPermissions.None)
        ' Any result other than "ALL" is used as the id list of an IN filter, which limits the
        ' device combo to those ids.
        If request = "ALL" Then
            devices = galvefen.servers(servercontext).serverdataset.DEVICES.Select()
        Else
            devices = galvefen.servers(servercontext).serverdataset.DEVICES.Select("id IN (" & request & ")")
        End If
        Me.SComboBox1.Items.Clear()
        Me.SComboBox1.BeginUpdate()
        For i As Integer = 0 To UBound(devices)
            Me.SComboBox1.Items.Add(solrenor.cConvert.ToString(devices(i).id) & " - " & devices(i).name)
        Next i
        Me.SComboBox1.EndUpdate()
    End Sub
    Private Sub SComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SComboBox3.SelectedIndexChanged
        If Me.SComboBox3.SelectedIndex = -1 Then Exit Sub
        Select Case Me.SComboBox3.SelectedIndex
            Case Is = 0
                ' The delay minimum depends on the unit: 6 in the first unit, or 1 in the second
                ' unit, which is stored as 60 of the first.
                Me.NumericUpDown1.Minimum = 6
            Case Is = 1
                Me.NumericUpDown1.Minimum = 1
        End Select
    End Sub
    Private Sub UcPanelButton3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton3.MouseDown
        Dim index As Integer
        If Me.SListBox2.SelectedIndex = -1 Then Exit Sub
        index = Me.SListBox2.SelectedIndex
        Me.SListBox2.Items.RemoveAt(index)
        ' Collection removal takes the 1-based position, so list index 2 removes item 3.
        Me.actions.Remove(index + 1)
    End Sub
    Private Sub saveautomode()
        If Me.automodeid = 0 Then Me.automodeid = galvefen.GetNewValue("AUTOMODEACTIONS", "automodeid")
        ' The delete and all the inserts are bracketed by EnsureAtomicStart/Stop so that the
        ' replacement runs as one unit.
        galvefen.observerdata.EnsureAtomicStart()
        galvefen.observerdata.RunOnce("DELETE FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(Me.automodeid))
        ' actionid is the 1-based list position, which loadautomode sorts by on the next load.
        For i As Integer = 1 To Me.actions.Count
            Dim action As cAutoMode.sAction = CType(Me.actions.Item(i), cAutoMode.sAction), req As String
            req = "INSERT INTO AUTOMODEACTIONS (automodeid,actionid,serverid,deviceid,delay) VALUES (" & cConvert.ToString(Me.automodeid) & "," & cConvert.ToString(i) & "," & cConvert.ToString(action.serverid) & "," & cConvert.ToString(action.deviceid) & "," & cConvert.ToString(action.delay) & ")"
            galvefen.observerdata.RunOnce(req)
        Next i
        galvefen.observerdata.EnsureAtomicStop()
    End Sub
    Private Sub UcPanelButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton1.MouseDown
        Dim index As Integer, text As String, action As cAutoMode.sAction, actionid As Integer
        ' Index 0 is already at the top, and -1 means nothing is selected, so both cases exit.
        If Me.SListBox2.SelectedIndex <= 0 Then Exit Sub
        index = Me.SListBox2.SelectedIndex
        text = Me.SListBox2.Items(index)
        Me.SListBox2.BeginUpdate()
        Me.SListBox2.Items.RemoveAt(index)
        Me.SListBox2.Items.Insert(index - 1, text)
        Me.SListBox2.SelectedIndex = index - 1
        Me.SListBox2.EndUpdate()

        ' Add's third argument is Before. The action leaves position index+1 and is put back
        ' before position index; for example, list index 2 leaves position 3 and lands at position
        ' 2, which matches its new list index 1.
        action = CType(Me.actions.Item(index + 1), cAutoMode.sAction)
        Me.actions.Remove(index + 1)
        actionid = index
        Me.actions.Add(action, , actionid)
    End Sub
    Private Sub UcPanelButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton2.MouseDown
        Dim index As Integer, text As String, action As cAutoMode.sAction, actionid As Integer
        If Me.SListBox2.SelectedIndex = -1 Then Exit Sub
        ' The last entry cannot move further down.
        If Me.SListBox2.SelectedIndex = Me.SListBox2.Items.Count - 1 Then Exit Sub
        index = Me.SListBox2.SelectedIndex
        text = Me.SListBox2.Items(index)
        Me.SListBox2.BeginUpdate()
        Me.SListBox2.Items.RemoveAt(index)
        Me.SListBox2.Items.Insert(index + 1, text)
        Me.SListBox2.SelectedIndex = index + 1
        Me.SListBox2.EndUpdate()

        ' Add's fourth argument is After. Once the action is removed, position index+1 holds the
        ' former next item, so the action lands at index+2; for example, list index 0 leaves
        ' position 1, goes after the new position 1 and ends at position 2, which is list index 1.
        action = CType(Me.actions.Item(index + 1), cAutoMode.sAction)
        Me.actions.Remove(index + 1)
        actionid = index + 1
        Me.actions.Add(action, , , actionid)
    End Sub
    Private Sub UcPanelButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton4.Click
        Dim action As cAutoMode.sAction, text As String
        If Me.SComboBox2.SelectedIndex = -1 Then
            Me.SComboBox2.Focus()
            Exit Sub
        End If
        If Me.SComboBox1.SelectedIndex = -1 Then
            Me.SComboBox1.Focus()
            Exit Sub
        End If
        If Me.SListBox2.Items.Count >= MAXACTIONS Then
            Exit Sub
        End If
        action.serverid = galvefen.ParseID(Me.SComboBox2.SelectedItem)
        action.deviceid = galvefen.ParseID(Me.SComboBox1.SelectedItem)
        ' Delays are stored in the first unit, so a value of 5 entered in the second unit is
        ' stored as 300.
        action.delay = Me.NumericUpDown1.Value
        If Me.SComboBox3.SelectedIndex = 1 Then action.delay = action.delay * 60
        text = Me.getactiontext(action)
        Me.SListBox2.Items.Add(text)
        Me.SListBox2.SelectedIndex = Me.SListBox2.Items.Count - 1
        Me.actions.Add(action)
    End Sub
    Private Function getactiontext(ByVal action As cAutoMode.sAction) As String
        Dim devices() As solrenoron.cServerDataSet.DEVICESRow
        getactiontext = Me.servertext & " " & action.serverid
        ' Server and device names are added only when that server is loaded; otherwise the entry
        ' shows just the ids.
        If galvefen.servers(action.serverid - 1) Is Nothing = False Then getactiontext = getactiontext & " - " & galvefen.servers(action.serverid - 1).name
        getactiontext = getactiontext & ", " & Me.devicetext & " " & action.deviceid
        If galvefen.servers(action.serverid - 1) Is Nothing = False Then
            devices = CType(galvefen.servers(action.serverid - 1).serverdataset.DEVICES.Select("id=" & cConvert.ToString(action.deviceid)), solrenoron.cServerDataSet.DEVICESRow())
            If UBound(devices) > -1 Then
                getactiontext = getactiontext & " - " & devices(0).name
            End If
        End If
        getactiontext = getactiontext & ", " & Me.delaytext & " "
        ' A delay of up to 60 is shown in the first unit. A larger delay is shown as a whole count
        ' of the second unit with the remainder dropped, so 150 shows as 2.
        If action.delay <= 60 Then
            getactiontext = getactiontext + (CStr(action.delay) + " " + Me.SComboBox3.Items(0) + ".")
        Else
            getactiontext = getactiontext + (CStr(Int(action.delay / 60)) + " " + Me.SComboBox3.Items(1) + ".")
        End If
    End Function
    Private Sub SButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' An empty list is refused with a message, and nothing is saved.
        If Me.SListBox2.Items.Count < 1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 14), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        Me.saveautomode()
        ' Setting DialogResult closes a modally shown form and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
