Option Strict On

Imports solrenor
Imports solrenor.cConvert
Imports solrenor.mStrings

''' <summary>
'''ASQL resultset object, equivalent to Datatable
''' </summary>
Public Class cASQLResultSet

    Private columncountproperty As Integer
    Private corelist As List(Of String())
    Private coreindex As Integer = -1
    Private totalcount As Long

    ''' <summary>
    '''Constructor
    ''' </summary>
    ''' <param name="columns">Columns</param>
    Public Sub New(ByVal columns As Integer)

        columncountproperty = columns
        corelist = New List(Of String())

        coreindex = -1

    End Sub

    ''' <summary>
    '''Return an empty resultset that is exhausted
    ''' </summary>
    Public Shared Function [Error]() As cASQLResultSet

        ' With zero columns and no rows, the first Read returns False.
        Return New cASQLResultSet(0)

    End Function

    ''' <summary>
    '''Rows
    ''' </summary>
    Public ReadOnly Property RowCount() As Integer
        Get
            Return corelist.Count
        End Get
    End Property

    ''' <summary>
    '''Columns
    ''' </summary>
    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return columncountproperty
        End Get
    End Property

    Public ReadOnly Property ReadIndex() As Integer
        Get
            Return coreindex
        End Get
    End Property

    ''' <summary>
    '''Read the next record in the resultset. Return True when records were loaded
    ''' </summary>
    ''' <remarks>False when Resultset is exhausted</remarks>
    Public Function Read() As Boolean

        ' The index keeps growing past the end, so later calls also return False. Call Item only
        ' after Read returned True.
        coreindex += 1
        If coreindex < corelist.Count Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    '''Read to end of resultset
    ''' </summary>
    Public Function ReadToEnd() As Boolean

        ' Moves the cursor onto the last row. On an empty set the index stays at -1 and False is
        ' returned.
        coreindex = corelist.Count - 1

        Return coreindex > -1

    End Function

    ''' <summary>
    '''Add a record to the resultset
    ''' </summary>
    ''' <param name="record">Record in the form of a list of strings</param>
    Public Sub AddRecord(ByVal record() As String)

        ' Capacity grows from 0 to 5, then to 1000, then by 20000 at a time. So the 6th row raises
        ' it to 1000 and the 1001st row to 21000.
        If corelist.Capacity = corelist.Count Then

            If corelist.Capacity = 0 Then
                corelist.Capacity = 5
            ElseIf corelist.Capacity = 5 Then
                corelist.Capacity = 1000
            Else
                corelist.Capacity += 20000
            End If

        End If

        corelist.Add(record)

    End Sub

    ''' <summary>
    '''Remove a record from the resultset by specifying its index number
    ''' </summary>
    ''' <param name="index">Index number</param>
    Public Sub RemoveRecord(ByVal index As Integer)

        ' The read index is not adjusted, so removing a row at or before it changes which row Item
        ' returns.
        corelist.RemoveAt(index)

    End Sub

    ''' <summary>
    '''Merge a new record into the last record
    ''' </summary>
    ''' <param name="record">Record</param>
    ''' <remarks>If Operation = 1 then bit-join the new record, 2=bit-join each 4-digit hex block</remarks>
    Public Sub UpdateRecord(ByVal record() As String, ByVal operation As Integer, ByVal startindex As Integer)

        ' With no rows there is nothing to merge into.
        If corelist.Count = 0 Then Exit Sub

        Dim myrecord() As String = corelist.Item(corelist.Count - 1)

        ' Changes are made in place on the array stored as the last row. The record passed in must
        ' have at least as many elements as that row.
        For x As Integer = startindex To UBound(myrecord)

            Select Case operation

                Case 1

                    Dim oldbits, newbits As UInteger

                    'Subrecord bit join
                    oldbits = ToUInteger(myrecord(x))
                    newbits = ToUInteger(record(x))

                    myrecord(x) = cConvert.ToString(oldbits Or newbits)

                Case 2

                    ' Fifteen 4-digit hex blocks are ORed, so both values need at least 60
                    ' characters. For example, blocks "00F0" and "0F01" give "0FF1".
                    For y As Integer = 0 To 14

                        Dim oldbits, newbits As UInt16
                        oldbits = UInt16.Parse(myrecord(x).Substring((y * 4), 4), Globalization.NumberStyles.AllowHexSpecifier)
                        newbits = UInt16.Parse(record(x).Substring((y * 4), 4), Globalization.NumberStyles.AllowHexSpecifier)

                        myrecord(x) = myrecord(x).Substring(0, (y * 4)) & _
                            Hex(oldbits Or newbits).PadLeft(4, "0"c) & _
                            myrecord(x).Substring(((y + 1) * 4))

                    Next

            End Select

        Next

    End Sub

    ''' <summary>
    '''Set total count number
    ''' </summary>
    ''' <param name="count">Total count number</param>
    Public Sub SetTotalCount(ByVal count As Int64)

        totalcount = count

    End Sub

    ''' <summary>
    '''Retrieve the specified column of the record last read
    ''' </summary>
    ''' <param name="column">Column</param>
    Public Function Item(ByVal column As Integer) As String

        Return Item(column, False)

    End Function

    ''' <summary>
    '''Retrieve the specified column of the record last read
    ''' </summary>
    ''' <param name="column">Column</param>
    ''' <param name="allownull">Allow returning Nothing or return empty string</param>
    Public Function Item(ByVal column As Integer, ByVal allownull As Boolean) As String

        If coreindex = -1 Then
            Throw New InvalidOperationException("NORTEVIO: The index was not initialized.")
        End If

        If corelist(coreindex) Is Nothing Then
            Throw New NullReferenceException("NORTEVIO: The item was not initialized.")
        End If

        If column > UBound(corelist(coreindex)) Then
            Throw New IndexOutOfRangeException("NORTEVIO: The index is too high. " & cConvert.ToString(column) & " " & cConvert.ToString(UBound(corelist(coreindex))))
        End If

        Dim myresult As String = corelist(coreindex)(column)

        If allownull = False AndAlso myresult Is Nothing Then
            myresult = ""
        End If

        Return myresult

    End Function

    ''' <summary>
    '''Return the total resultset as string
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim myresult As String()
        Dim mylist As String()

        ' Holds Count + 1 slots, with the total count first. For example, 3 rows give 4 entries.
        ReDim myresult(corelist.Count)
        myresult(0) = cConvert.ToString(totalcount)

        For x As Integer = 0 To corelist.Count - 1
            mylist = corelist(x)
            myresult(x + 1) = AJoin(0, mylist)
        Next

        Return AJoin(1, myresult)

    End Function

    Private sortcolumn As Integer

    ''' <summary>
    '''Sort all records based on the values in a particular column
    ''' </summary>
    ''' <param name="column">Column</param>
    Public Sub TextSort(ByVal column As Integer)

        ' The column is kept in a field because the comparison delegate receives only the two
        ' rows. Every row needs this column. The read index still points at a position, not at the
        ' row.
        sortcolumn = column
        corelist.Sort(AddressOf comparerecords)

    End Sub

    Private Function comparerecords(ByVal x() As String, ByVal y() As String) As Integer

        Return String.Compare(x(sortcolumn), y(sortcolumn))

    End Function

End Class
