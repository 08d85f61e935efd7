''' <summary>
''' A form that lists every object owning elements of snmpclass 'OUTPUT', shows the outputs of the
''' object picked in SListBox1 in UcOutputs1, and sends a pulse command when one of them is
''' activated. The objectids array is filled once on load and shares its indexes with the list
''' items, so selection and activation both translate the current list index back to an object id
''' through it.
''' </summary>
Public Class fExternalOutput
    Inherits telmevia.fSkin
    Const DEFAULTPULSETIME As Integer = 5

    ''List of object ids
    Dim objectids() As Integer

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    Private Sub fExternalOutput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ixleza.ats.LoadTexts(Me)
        ''load
        loadexternaldevices()
    End Sub

    Private Sub loadexternaldevices()
        Dim exdevices() As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
        'gather objects with OUTPUTS
        exdevices = CType(ixleza.ats.administratordataset.OBJECTELEMENTS.Select("snmpclass='OUTPUT'", "objectid"), solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow())

        ' Sized for the worst case of one object per element row, then trimmed once duplicates are
        ' dropped.
        ReDim objectids(UBound(exdevices))

        Dim objcounter As Integer = 0
        Dim previd As Integer

        ' Rows come sorted by objectid, so a simple increase test drops repeats: ids 3,3,5 give
        ' objectids {3,5}; previd starts at 0, so ids of 0 or below are skipped.
        For i As Integer = 0 To UBound(exdevices)
            If exdevices(i).objectid > previd Then
                objectids(objcounter) = exdevices(i).objectid
                previd = exdevices(i).objectid
                objcounter += 1
            End If
        Next
        ReDim Preserve objectids(0 To objcounter - 1)

        'load outputs objects by main number
        SListBox1.BeginUpdate()
        Dim objs() As solrenoron.cAdministratorDataSet.OBJECTSRow
        For i As Integer = 0 To UBound(objectids)
            ' Fetches the object row by id to build the "id - name" label, keeping item order
            ' equal to objectids order.
            objs = CType(ixleza.ats.administratordataset.OBJECTS.Select("id=" & solrenor.cConvert.ToString(objectids(i))), solrenoron.cAdministratorDataSet.OBJECTSRow())
            SListBox1.Items.Add(solrenor.cConvert.ToString(objs(0).id) & " - " & objs(0).name)
        Next
        SListBox1.EndUpdate()
    End Sub

    Private Sub SListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SListBox1.SelectedIndexChanged
        Dim exdevices() As solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow
        Dim objid As Integer
        Dim names As New List(Of String)
        Dim numbers As New List(Of Integer)
        ' Index is -1 when the selection is cleared.
        If SListBox1.SelectedIndex = -1 Then Exit Sub
        objid = objectids(SListBox1.SelectedIndex)
        ' Outputs come ordered by snmpnumber, keeping names and numbers paired by position for
        ' UcOutputs1.
        exdevices = CType(ixleza.ats.administratordataset.OBJECTELEMENTS.Select("objectid=" & solrenor.cConvert.ToString(objid) & " AND snmpclass='OUTPUT'", "snmpnumber"), solrenoron.cAdministratorDataSet.OBJECTELEMENTSRow())
        'load outputs objects by main number
        For i As Integer = 0 To UBound(exdevices)
            names.Add(exdevices(i).name)
            numbers.Add(exdevices(i).snmpnumber)
        Next
        'open
        UcOutputs1.Open(names.ToArray, numbers.ToArray, DEFAULTPULSETIME)
    End Sub

    Private Sub UcOutputs1_Activate(ByVal output As Integer, ByVal pulsetime As Integer, ByVal persistflag As Boolean) Handles UcOutputs1.Activate
        ' Builds a six-part pulse command: three keywords, then the selected object's id, the
        ' output number and the pulse time.
        Dim parameters(5) As String
        parameters(0) = "object"
        parameters(1) = "output"
        parameters(2) = "pulse"
        parameters(3) = solrenor.cConvert.ToString(objectids(SListBox1.SelectedIndex))
        parameters(4) = solrenor.cConvert.ToString(output)
        parameters(5) = solrenor.cConvert.ToString(pulsetime)
        ixleza.ats.commander.SendCommand(parameters, 0, False, 0, False)
    End Sub

    Private Sub SButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Me.Close()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Keeps the form above other windows while checked.
        Me.TopMost = CheckBox1.Checked
    End Sub
End Class
