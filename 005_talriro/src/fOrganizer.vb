' Lets the user sort live views into named live groups, using three list boxes: all groups, the
' views of the selected group, and free views whose livegroup is 0. Each list box has a matching
' id list, with ids stored at the same index as the names shown. Each button writes its change to
' the database through observerdata and then reloads the lists it affected. The loaders share the
' observerset field, so each one reads its result fully before the next query runs.
Imports ixleza.ats
Imports solrenor.cConvert

Public Class fOrganizer
    ''' <summary>
    ''' Holds the database id of each group at the same index as its name in SListBox1; every lookup
    ''' by SelectedIndex depends on this alignment.
    ''' </summary>
    Dim livegroupids2 As New List(Of Integer)
    Dim liveviewids2 As New List(Of Integer)
    ''' <summary>
    ''' Mirrors SListBox3, the views whose livegroup is 0.
    ''' </summary>
    Dim liveviewfreeids2 As New List(Of Integer)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        afterinitialize()

    End Sub
    ''' <summary>
    ''' Texts come from GetText, keyed by the form name and an entry number; the window title and
    ''' Label3 share entry 1.
    ''' </summary>
    Private Sub loadtexts()
        Me.Text = GetText(Me.Name, 1)
        Label3.Text = GetText(Me.Name, 1)
        SFrameLabel1.Text = GetText(Me.Name, 2)
        Label1.Text = GetText(Me.Name, 3)
        Label2.Text = GetText(Me.Name, 4)
        Label4.Text = GetText(Me.Name, 5)
        SButton1.Text = GetText(Me.Name, 6)
        SButton3.Text = GetText(Me.Name, 7)
        SButton2.Text = GetText(Me.Name, 8)
    End Sub
    Private Sub fOrganizer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        loadtexts()
        loadlivegroups()
        loadfreeliveviews()
    End Sub
    ''' <summary>
    ''' Both group and view lists are emptied because no group is selected after a reload. The rows
    ''' are sorted before reading, so each name and its id are added in the same order.
    ''' </summary>
    Private Sub loadlivegroups()
        SListBox1.SelectedIndex = -1
        SListBox2.SelectedIndex = -1
        SListBox1.Items.Clear()
        SListBox2.Items.Clear()
        livegroupids2.Clear()
        liveviewids2.Clear()
        observerset = observerdata.RunResult("SELECT * FROM LIVEGROUPS")
        observerset.TextSort(1)
        While observerset.Read
            Dim id As Integer = ToInteger(observerset.Item(0))
            Dim groupname As String = observerset.Item(1)
            SListBox1.Items.Add(groupname)
            livegroupids2.Add(id)
        End While
    End Sub

    Private Sub loadfreeliveviews()
        SListBox3.SelectedIndex = -1
        SListBox3.Items.Clear()
        liveviewfreeids2.Clear()
        ' A livegroup value of 0 marks a view with no group; deleting a group and removing a view
        ' both write this value.
        observerset = observerdata.RunResult("SELECT * FROM LIVEVIEWS WHERE livegroup=0")
        observerset.TextSort(1)
        While observerset.Read
            Dim id As Integer = ToInteger(observerset.Item(0))
            Dim viewname As String = observerset.Item(1)
            SListBox3.Items.Add(viewname)
            liveviewfreeids2.Add(id)
        End While
    End Sub

    Private Sub loadliveviews(ByVal livegroupid As Integer)
        SListBox2.SelectedIndex = -1
        SListBox2.Items.Clear()
        liveviewids2.Clear()
        observerset = observerdata.RunResult("SELECT * FROM LIVEVIEWS WHERE livegroup=" & solrenor.cConvert.ToString(livegroupid))
        observerset.TextSort(1)
        While observerset.Read
            Dim id As Integer = ToInteger(observerset.Item(0))
            Dim viewname As String = observerset.Item(1)
            SListBox2.Items.Add(viewname)
            liveviewids2.Add(id)
        End While
    End Sub

    ''' <summary>
    ''' A reload sets the selection to -1, which raises this event, so the guard prevents an index
    ''' lookup on an empty id list.
    ''' </summary>
    Private Sub SListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SListBox1.SelectedIndexChanged
        If SListBox1.SelectedIndex = -1 Then Exit Sub
        loadliveviews(livegroupids2.Item(SListBox1.SelectedIndex))
    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        Dim group As String = InputBox(Me, GetText(Me.Name, 14), GetText(Me.Name, 15), "NORTEVIO Security", "", 15, IcImageBox1.Image, False, ChrW(0), True)
        ' Nothing means the dialog was cancelled; an empty name still continues.
        If group Is Nothing Then Exit Sub
        ' Quotes are doubled so the name stays a valid SQL literal; an existing group with the
        ' same name is rejected with message 9.
        observerset = observerdata.RunResult("SELECT id FROM LIVEGROUPS WHERE name='" & group.Replace("'", "''") & "'")
        If observerset.Read Then
            MsgBox2(Me, GetText(Me.Name, 9), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        ' GetNewValue provides the id for the new row. Selecting the name after the reload raises
        ' SelectedIndexChanged, which loads the new group's empty view list.
        Dim groupid As Integer = GetNewValue("LIVEGROUPS", "id")
        observerdata.RunOnce("INSERT INTO LIVEGROUPS(id,name) VALUES(" & solrenor.cConvert.ToString(groupid) & ",'" & group.Replace("'", "''") & "')")
        loadlivegroups()
        SListBox1.SelectedItem = group
    End Sub

    Private Sub SButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton3.Click
        If SListBox1.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 10), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        Dim res As MsgBoxResult = MsgBox2(Me, GetText(Me.Name, 11), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "NORTEVIO Security", 0)
        If res = MsgBoxResult.No Then Exit Sub
        Dim groupid As Integer = livegroupids2.Item(SListBox1.SelectedIndex)
        ' Views are moved back to group 0 before the group row is deleted, between
        ' EnsureAtomicStart and EnsureAtomicStop, so no view is left pointing at a deleted id.
        observerdata.EnsureAtomicStart()
        observerdata.RunOnce("UPDATE LIVEVIEWS SET livegroup=0 WHERE livegroup=" & solrenor.cConvert.ToString(groupid))
        observerdata.RunOnce("DELETE FROM LIVEGROUPS WHERE id=" & solrenor.cConvert.ToString(groupid))
        observerdata.EnsureAtomicStop()
        loadlivegroups()
        loadfreeliveviews()
    End Sub

    Private Sub UcPanelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton1.Click
        If SListBox2.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 12), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        ' Sets the view's livegroup to 0, then reloads the selected group and the free list, so
        ' the view moves from SListBox2 to SListBox3.
        Dim viewid As Integer = liveviewids2.Item(SListBox2.SelectedIndex)
        observerdata.RunOnce("UPDATE LIVEVIEWS SET livegroup=0 WHERE id=" & solrenor.cConvert.ToString(viewid))
        loadliveviews(livegroupids2.Item(SListBox1.SelectedIndex))
        loadfreeliveviews()
    End Sub

    Private Sub UcPanelButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton2.Click
        ' Assigning a view needs both a free view and a target group to be selected.
        If SListBox3.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 12), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        If SListBox1.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 13), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If
        Dim viewid As Integer = liveviewfreeids2.Item(SListBox3.SelectedIndex)
        Dim groupid As Integer = livegroupids2.Item(SListBox1.SelectedIndex)
        ' For example, groupid 3 and viewid 7 produce "UPDATE LIVEVIEWS SET livegroup=3 WHERE
        ' id=7".
        observerdata.RunOnce("UPDATE LIVEVIEWS SET livegroup=" & solrenor.cConvert.ToString(groupid) & " WHERE id=" & solrenor.cConvert.ToString(viewid))
        loadliveviews(groupid)
        loadfreeliveviews()
    End Sub
End Class
