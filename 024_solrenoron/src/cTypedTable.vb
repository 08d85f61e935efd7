''' <summary>
''' Base of the typed tables of cServerDataSet and cAdministratorDataSet. A table makes rows of its
''' row class TRow, so NewRow, Select() and Item give TRow, and Select() results can be cast to
''' TRow().
''' </summary>
Public MustInherit Class cTypedTable(Of TRow As cTypedRow)
    Inherits DataTable

    Private ReadOnly rowfactory As Func(Of DataRowBuilder, TRow)

    Protected Sub New(ByVal tablename As String, ByVal rowfactory As Func(Of DataRowBuilder, TRow), ByVal ParamArray columns() As DataColumn)
        MyBase.New(tablename)
        Me.rowfactory = rowfactory
        Me.Columns.AddRange(columns)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As TRow
        Get
            Return DirectCast(Rows(index), TRow)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Rows.Count
        End Get
    End Property

    ' The row type also makes the arrays that Select() returns TRow arrays.
    Protected Overrides Function GetRowType() As Type
        Return GetType(TRow)
    End Function

    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return rowfactory(builder)
    End Function

End Class

''' <summary>
''' Base of the typed rows: reading a null column throws StrongTypingException, as in a typed data
''' set, so callers test IsxNull first for the columns that may be missing.
''' </summary>
Public MustInherit Class cTypedRow
    Inherits DataRow

    Protected Sub New(ByVal builder As DataRowBuilder)
        MyBase.New(builder)
    End Sub

    Protected Function GetField(Of T)(ByVal column As String) As T
        Dim value As Object = Me(column)
        If Convert.IsDBNull(value) Then
            Throw New StrongTypingException("The value for column '" & column & "' in table '" & Table.TableName & "' is DBNull.")
        End If
        Return DirectCast(value, T)
    End Function

End Class
