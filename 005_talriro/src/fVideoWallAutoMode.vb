' Edits an ordered sequence of video wall steps, each pairing a view id with a delay in seconds.
' Setup loads a mode's saved actions in actionid order, and the Load handler fills the combo box
' with all views sorted by name. The add, remove and move handlers change viewidlist, delaylist
' and SListBox2 at the same index, so the three stay parallel. Confirming requires at least one
' step.
Imports ixleza.ats
Imports solrenor

Public Class fVideoWallAutoMode
    ''' <summary>
    ''' Upper limit on steps; the add handler refuses once the list box holds exactly this many.
    ''' </summary>
    Const MAXVIEWS As Integer = 1000

    ''' <summary>
    ''' Parallel to SComboBox1's items: entry i is the view id of combo item i.
    ''' </summary>
    Private videowallviewids() As Integer

    ''' <summary>
    ''' Parallel to delaylist and to SListBox2's items, so every edit must touch all three at the
    ''' same index.
    ''' </summary>
    Friend viewidlist As New List(Of Integer)
    Friend delaylist As New List(Of Integer)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call to use IsDPIAware
        Me.afterinitialize()
        ' End IsDPIAware

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Takes columns 2 and 3 of each action row as view id and delay, appending to the lists
    ''' without clearing them, then renders the list box.
    ''' </summary>
    Public Sub Setup(id As Integer)
        observerset = observerdata.RunResult("SELECT * FROM VIDEOWALLAUTOMODEACTIONS WHERE modeid=" & cConvert.ToString(id) & " ORDER BY actionid")
        Do While observerset.Read
            viewidlist.Add(cConvert.ToInteger(observerset.Item(2)))
            delaylist.Add(cConvert.ToInteger(observerset.Item(3)))
        Loop

        refreshautomode()
    End Sub

    Private Sub refreshautomode()
        Dim line As String = String.Empty

        For i As Integer = 0 To viewidlist.Count - 1
            observerset = observerdata.RunResult("SELECT name FROM VIDEOWALLVIEWS WHERE id=" & cConvert.ToString(viewidlist.Item(i)))
            If observerset.Read Then
                line = observerset.Item(0)
            End If

            ' Produces text such as "Lobby, 10 s", the same format the add handler uses.
            line &= ", " & cConvert.ToString(delaylist.Item(i)) & " s"

            SListBox2.Items.Add(line)
        Next
    End Sub

    Private Sub refreshvideowallviews()
        Dim idlist As New List(Of Integer)

        observerset = observerdata.RunResult("SELECT * FROM VIDEOWALLVIEWS")
        ' Sorts by the name column before reading so the combo order and idlist order match.
        observerset.TextSort(1)
        SComboBox1.BeginUpdate()
        Do While observerset.Read
            idlist.Add(cConvert.ToInteger(observerset.Item(0)))
            SComboBox1.Items.Add(observerset.Item(1))
        Loop
        SComboBox1.EndUpdate()

        videowallviewids = idlist.ToArray
    End Sub

    Private Sub fVideoWallAutoMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadTexts(Me)

        refreshvideowallviews()
    End Sub

    Private Sub UcPanelButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton4.Click
        ' With no view chosen, focus moves to the combo box and nothing is added.
        If SComboBox1.SelectedIndex =  - 1 Then
            SComboBox1.Focus()
            Return
        End If

        If SListBox2.Items.Count =  MAXVIEWS Then
            Return
        End If


        ' The combo index is translated to a view id through videowallviewids.
        Dim viewid As Integer = videowallviewids(SComboBox1.SelectedIndex)
        Dim delay As Integer = CInt(NumericUpDown1.Value)

        viewidlist.Add(viewid)
        delaylist.Add(delay)

        SListBox2.Items.Add(CStr(SComboBox1.SelectedItem) & ", " & delay & " s")
    End Sub

    Private Sub UcPanelButton3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton3.MouseDown
        If SListBox2.SelectedIndex = - 1 Then
            Return
        End If

        ' Removing the same index from all three collections keeps them aligned.
        Dim idx As Integer = SListBox2.SelectedIndex

        SListBox2.Items.RemoveAt(idx)
        viewidlist.RemoveAt(idx)
        delaylist.RemoveAt(idx)
    End Sub

    Private Sub UcPanelButton1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton1.MouseDown
        ' The first entry cannot move up.
        If SListBox2.SelectedIndex =  - 1 OrElse SListBox2.SelectedIndex = 0 Then
            Return
        End If

        Dim i As Integer = SListBox2.SelectedIndex
        Dim temp As String = SListBox2.Items.Item(i)

        SListBox2.BeginUpdate()
        SListBox2.Items.RemoveAt(i)
        SListBox2.Items.Insert(i - 1, temp)
        SListBox2.SelectedIndex = i - 1
        SListBox2.EndUpdate()

        ' Swaps the same positions in both lists; e.g. selecting index 2 moves it to 1 and the old
        ' entry at 1 shifts to 2.
        Dim itemp As Integer = viewidlist.Item(i)

        viewidlist.RemoveAt(i)
        viewidlist.Insert(i - 1, itemp)

        itemp = delaylist.Item(i)
        delaylist.RemoveAt(i)
        delaylist.Insert(i - 1, itemp)
    End Sub

    Private Sub UcPanelButton2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UcPanelButton2.MouseDown
        ' The last entry cannot move down.
        If SListBox2.SelectedIndex = - 1 OrElse SListBox2.SelectedIndex = SListBox2.Items.Count - 1 Then
            Return
        End If

        Dim i As Integer = SListBox2.SelectedIndex
        Dim temp As String = SListBox2.Items.Item(i)

        SListBox2.BeginUpdate()
        SListBox2.Items.RemoveAt(i)
        SListBox2.Items.Insert(i + 1, temp)
        SListBox2.SelectedIndex = i + 1
        SListBox2.EndUpdate()

        Dim itemp As Integer = viewidlist.Item(i)

        viewidlist.RemoveAt(i)
        viewidlist.Insert(i + 1, itemp)

        itemp = delaylist.Item(i)
        delaylist.RemoveAt(i)
        delaylist.Insert(i + 1, itemp)
    End Sub

    Private Sub SButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' An empty sequence shows an error text and leaves the dialog open.
        If SListBox2.Items.Count = 0 Then
            MsgBox2(Me, GetText(Me.Name, 7), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        ' Setting DialogResult closes the modal dialog with OK.
        MyBase.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
