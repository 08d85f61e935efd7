' Edits one device's tour, which is an ordered list of actions (preset, speed, delay) plus a
' resume time and a random flag. Setup must be called first: it stores the server context, device
' and tour ids, and then fills the action list and preset combo from that server's dataset. The
' actionlist field and SListBox2 stay index-aligned, because every add, delete and move changes
' both at the same position. On save, the actions are serialized into tourdata and the other
' values are copied to Friend fields, which the caller reads after DialogResult becomes OK.
Imports ixleza.ats
Imports solrenoron.cVersion
Imports solrenor.mStrings
Imports solrenor.cConvert

Public Class fEditTour
    ''' <summary>
    ''' The add handler silently does nothing once the list holds this many actions.
    ''' </summary>
    Private Const MAXACTIONS As Integer = 500
    Private Const DEFAULTSPEED As Integer = 80
    Private servercontext As Short
    Private deviceid As Short
    Private tourid As Integer

    Private actiontext1, actiontext2, actiontext3 As String

    ''' <summary>
    ''' The delay is always kept in seconds; a value entered in minutes is multiplied by 60 before
    ''' it is stored.
    ''' </summary>
    Private Structure sAction
        Dim presetid As Integer
        Dim speed As Integer
        Dim delay As Integer
    End Structure
    ''' <summary>
    ''' Item i here describes the same action as SListBox2 item i. Both must be changed together.
    ''' </summary>
    Private actionlist As New List(Of sAction)

    ''' <summary>
    ''' These three fields are only filled when the user confirms; the caller reads them afterwards.
    ''' </summary>
    Friend tourdata As String
    Friend tourresumetime As Integer
    Friend tourrandom As Integer

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        afterinitialize()

    End Sub

    ''' <summary>
    ''' The action texts are fetched before loadtour runs, because getactiontext builds every list
    ''' line from them.
    ''' </summary>
    Public Sub Setup(ByVal servercontext As Short, ByVal deviceid As Short, ByVal tourid As Integer, ByVal tourname As String, ByVal tourresumetime As Integer, ByVal tourrandom As Integer)
        Me.servercontext = servercontext
        Me.deviceid = deviceid
        Me.tourid = tourid

        LoadTexts(Me)

        Label3.Text &= " - " & tourname

        ' Not supported before 4.0.3
        If solrenoron.cVersion.FromString(admin.systemversion).CompareTo(New solrenoron.cVersion(4, 0, 3)) < 0 Then

            ' On older systems the random option is disabled, but it is still checked or unchecked
            ' from tourrandom below.
            CheckBox1.Enabled = False

        End If

        actiontext1 = GetText(Name, 11)
        actiontext2 = GetText(Name, 12)
        actiontext3 = GetText(Name, 13)

        ' Load the tour actions
        loadtour()

        ' Load the presets
        loadpresets()

        ' Tour resume time
        NumericUpDown3.Value = tourresumetime

        ' Tour random
        CheckBox1.Checked = (tourrandom = 1)

        ' This selection fires SComboBox3_SelectedIndexChanged, which gives the seconds unit its
        ' minimum delay of 6.
        SComboBox3.SelectedIndex = 0

    End Sub

    Private Sub loadtour()
        ' Actions
        Dim tex As String
        ' Only rows for this tour and device are read, sorted by actionid, so the stored order is
        ' kept. With no rows the array is empty, UBound returns -1 and the loop is skipped.
        Dim sret() As solrenoron.cServerDataSet.TOURACTIONSRow = servers(servercontext).serverdataset.TOURACTIONS.Select("tourid=" & tourid & " AND deviceid=" & deviceid, "actionid ASC")
        Dim a As sAction

        SListBox2.BeginUpdate()

        For i As Integer = 0 To UBound(sret)
            a.presetid = sret(i).presetid
            a.speed = sret(i).speed
            a.delay = sret(i).delay
            ' sAction is a structure, so reusing a for each row still adds an independent copy
            ' every time.
            actionlist.Add(a)

            tex = getactiontext(a)
            SListBox2.Items.Add(tex)

        Next

        SListBox2.EndUpdate()

    End Sub

    Private Sub loadpresets()
        ' Presets
        Dim tex As String
        Dim sret() As solrenoron.cServerDataSet.PRESETSRow = servers(servercontext).serverdataset.PRESETS.Select("deviceid=" & deviceid, "id ASC")

        For i As Integer = 0 To UBound(sret)
            ' Items have the form "id - name", and the add handler reads the preset id back from
            ' the selected item's text.
            tex = sret(i).id & " - " & sret(i).name
            SComboBox1.Items.Add(tex)

        Next

    End Sub

    Private Sub SComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SComboBox3.SelectedIndexChanged
        If SComboBox3.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' In minutes the minimum is 1, which equals 60 seconds; in seconds it is 6.
        Select Case SComboBox3.SelectedIndex
            Case 0 ' seconds
                NumericUpDown1.Minimum = 6
            Case 1 ' minutes
                NumericUpDown1.Minimum = 1
        End Select

    End Sub

    Private Sub UcPanelButton3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton3.MouseDown
        Dim index As Integer
        If Me.SListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If
        index = Me.SListBox2.SelectedIndex
        ' The same index is removed from actionlist as well, so both lists stay aligned.
        Me.SListBox2.Items.RemoveAt(index)
        actionlist.RemoveAt(index)

    End Sub

    Private Sub UcPanelButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton1.MouseDown
        ' A value of 0 or less covers both "nothing selected" and "first item", and neither can
        ' move up.
        If SListBox2.SelectedIndex <= 0 Then
            Exit Sub
        End If
        Dim index As Integer = SListBox2.SelectedIndex
        Dim tex As String = SListBox2.Items(index)
        Dim a As sAction

        SListBox2.BeginUpdate()
        SListBox2.Items.RemoveAt(index)
        ' For example, the item at index 3 is reinserted at 2 and the selection follows it. The
        ' matching action is moved in actionlist below.
        SListBox2.Items.Insert(index - 1, tex)
        SListBox2.SelectedIndex = index - 1
        SListBox2.EndUpdate()

        a = actionlist.Item(index)
        actionlist.RemoveAt(index)
        actionlist.Insert(index - 1, a)

    End Sub

    Private Sub UcPanelButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton2.MouseDown
        If SListBox2.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' The last item cannot move down.
        If SListBox2.SelectedIndex = SListBox2.Items.Count - 1 Then
            Exit Sub
        End If
        Dim index As Integer = SListBox2.SelectedIndex
        Dim tex As String = SListBox2.Items(index)
        Dim a As sAction

        SListBox2.BeginUpdate()
        SListBox2.Items.RemoveAt(index)
        SListBox2.Items.Insert(index + 1, tex)
        SListBox2.SelectedIndex = index + 1
        SListBox2.EndUpdate()

        a = actionlist.Item(index)
        actionlist.RemoveAt(index)
        actionlist.Insert(index + 1, a)

    End Sub

    Private Sub UcPanelButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton4.Click
        Dim tex As String
        Dim a As sAction

        If SComboBox1.SelectedIndex = -1 Then
            SComboBox1.Focus()
            Exit Sub
        End If
        If SListBox2.Items.Count >= MAXACTIONS Then
            Exit Sub
        End If

        ' Collect the action data
        a.presetid = ParseID(SComboBox1.SelectedItem)
        a.speed = NumericUpDown2.Value
        a.delay = NumericUpDown1.Value
        If SComboBox3.SelectedIndex = 1 Then
            ' For example, 2 in the minutes unit is stored as 120 seconds.
            a.delay = a.delay * 60
        End If

        tex = getactiontext(a)
        SListBox2.Items.Add(tex)
        SListBox2.SelectedIndex = SListBox2.Items.Count - 1

        actionlist.Add(a)

    End Sub

    Private Function getactiontext(ByVal action As sAction) As String
        Dim tm As String
        Dim tex As String = actiontext1 & " " & action.presetid
        tex = tex & ", " & actiontext2 & " " & action.speed
        ' Delays up to 60 are shown in seconds, and longer ones in whole minutes, truncated: 60
        ' shows as 60 seconds, while 90 gives Int(1.5) = 1 minute.
        If action.delay <= 60 Then
            tm = (action.delay & " ") + SComboBox3.Items(0)
        Else
            tm = (Int(action.delay / 60) & " ") + SComboBox3.Items(1)
        End If
        tex = tex & ", " & actiontext3 & " " & tm & "."
        getactiontext = tex
    End Function

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        Dim i As Integer
        ' An empty tour is rejected with a message, and the dialog stays open.
        If SListBox2.Items.Count < 1 Then
            MsgBox2(Me, GetText(Me.Name, 14), MsgBoxStyle.Critical, "NORTEVIO Security", CType(0, MsgBoxResult))
            Exit Sub
        End If

        ' Collect the tour data
        tourdata = String.Empty
        Dim a As sAction

        ' Each action's three values are joined into one string, and these strings are then joined
        ' in list order to form tourdata.
        Dim s(actionlist.Count - 1) As String
        For i = 0 To actionlist.Count - 1
            a = actionlist.Item(i)
            s(i) = AJoin(0, a.presetid, a.speed, a.delay)

        Next
        tourdata = AJoin(1, s)

        ' Collect the tour resume time value
        tourresumetime = NumericUpDown3.Value

        ' Collect the tour random value
        tourrandom = IIf(CheckBox1.Checked = True, 1, 0)

        ' Close the form
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class
