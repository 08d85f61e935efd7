''' <summary>
''' This is one cell of a binary-safe row: textdata is set for text cells and bytedata for blob
''' cells, as isblob records.
''' </summary>
Public Class cASQLItem
    Public isblob As Boolean
    Public textdata As String
    Public bytedata() As Byte
    Sub New(ByVal blob As Boolean)
        isblob = blob
    End Sub
End Class

''' <summary>Provides SQLite access based on GARLEVEX API</summary>
Public Class cASQLData
    ''' <summary>
    ''' These are SQLite result codes: OK, a row is ready, and the statement has finished.
    ''' SQLITE_BLOB is the blob column type.
    ''' </summary>
    Private Const SQLITEOK = 0
    Private Const SQLITEROW = 100
    Private Const SQLITEDONE = 101
    Private Const SQLITE_BLOB = 4
    ''' <summary>
    ''' These are the number of writes allowed in one automatic transaction before it is committed,
    ''' and the commit timer period in milliseconds.
    ''' </summary>
    Private Const DEFAULTTRANSACTIONLIMIT As Integer = 40000
    Private Const DEFAULTTRANSACTIONTIME As Integer = 25000
    'low-level interface to SQLite DLL
    Private Declare Function sqlite3_open Lib "atsasql.dll" (ByVal filename As IntPtr, ByRef database As IntPtr) As Integer
    Private Declare Function sqlite3_close Lib "atsasql.dll" (ByVal database As IntPtr) As Integer
    Private Declare Function sqlite3_prepare_v2 Lib "atsasql.dll" (ByVal database As IntPtr, ByVal query As IntPtr, ByVal size As Integer, ByRef statement As IntPtr, ByVal tail As IntPtr) As Integer
    Private Declare Function sqlite3_finalize Lib "atsasql.dll" (ByVal statement As IntPtr) As Integer
    Private Declare Function sqlite3_reset Lib "atsasql.dll" (ByVal statement As IntPtr) As Integer
    Private Declare Function sqlite3_bind_int Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal index As Integer, ByVal value As Integer) As Integer
    Private Declare Function sqlite3_bind_int64 Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal index As Integer, ByVal value As Long) As Integer
    Private Declare Function sqlite3_bind_double Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal index As Integer, ByVal value As Double) As Integer
    Private Declare Function sqlite3_bind_text Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal index As Integer, ByVal value As IntPtr, ByVal size As Integer, ByVal destructor As IntPtr) As Integer
    Private Declare Function sqlite3_bind_blob Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal index As Integer, ByVal value As IntPtr, ByVal size As Integer, ByVal destructor As IntPtr) As Integer
    Private Declare Function sqlite3_step Lib "atsasql.dll" (ByVal statement As IntPtr) As Integer
    Private Declare Function sqlite3_column_count Lib "atsasql.dll" (ByVal statement As IntPtr) As Integer
    Private Declare Function sqlite3_column_type Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal column As Integer) As Integer
    Private Declare Function sqlite3_column_text Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal column As Integer) As IntPtr
    Private Declare Function sqlite3_column_blob Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal column As Integer) As IntPtr
    Private Declare Function sqlite3_column_bytes Lib "atsasql.dll" (ByVal statement As IntPtr, ByVal column As Integer) As Integer
    Private Declare Function sqlite3_exec Lib "atsasql.dll" (ByVal database As IntPtr, ByVal query As IntPtr, ByVal callback As IntPtr, ByVal argument As IntPtr, ByVal errormessage As IntPtr) As Integer
    Private database As IntPtr
    'support for multiple prepared statements with same connection (useful fo single write thread, many read threads)
    Private statements As Collections.Generic.Dictionary(Of Integer, IntPtr)
    Private internalsafehandle As System.Threading.AutoResetEvent
    Private internalclosed As Boolean
    Private transactionmode As Integer '0 implicit, 1 explicit
    Private transactionexcounter As Integer
    Private transactiontimer As Threading.Timer
    Private transactionlimit As Integer
    Public Sub New()
        statements = New Collections.Generic.Dictionary(Of Integer, IntPtr)
        ' The event starts signaled and acts as a mutex: each public method waits on it and must
        ' Set it on every exit path, or all later callers block.
        internalsafehandle = New System.Threading.AutoResetEvent(True)
        database = IntPtr.Zero
        internalclosed = True
        transactionmode = 1 'do not switch back on timer
        transactionlimit = DEFAULTTRANSACTIONLIMIT
    End Sub
    'make GARLEVEX and SQlite library thread safe for concurrent writers (this is NOT the case by default)
    ''' <summary>Make GARLEVEX and SQLite library thread safe for concurrent writes.<br />
    ''' Please note that this does not mean safe for concurrent reads.</summary>
    ''' <remarks>This is implemented via a signal-based lock, so, unlike busy loops, this function wait-locks and does not consume CPU resource while waiting for access.<br />
    ''' TAKE SPECIAL CARE TO ALWAYS CALL THIS BEFORE ANY QUERY THAT CAN WRITE (update, insert or upsert)<br />
    ''' Also make sure to concurrently make all (!) subsequent writes in the critical region before calling cASQL.EnsureAtomicStop.<br />
    ''' Do NOT use in GARLEVEX 5.x (SQliteDB) as it can cause permanent locks to the database cache due to commit failure in some scenarios.<br />
    ''' Due to automatic transactions for multiple prepared statements in this class, calling these functions will have no obvious effect.</remarks>
    Public Sub EnsureAtomicStart()
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Sub
        End If
        'In GARLEVEX 6.0 we rather have the policy of no global transaction enabled by default, but if support for multi-thread writing single db instance is required, transactionmode will be set to 0 (implicit mode)
        If transactionmode > 0 Then transactionmode = 0
        internalsafehandle.Set()
    End Sub
    Public Sub EnsureAtomicStop()
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Sub
        End If
        'upon release instruct GARLEVEX to go back to default mode (requires to commit if too long without interruption
        transactionmode = 1
        ' The threshold is half the limit, 20000 writes with the default of 40000. Below it the
        ' transaction stays open until the timer or a later write commits it.
        If transactionexcounter >= transactionlimit / 2.0# Then
            runoncecore("COMMIT")
            transactionexcounter = 0
        End If
        internalsafehandle.Set()
    End Sub
    ''' <summary>Compress the vacuum if data was removed from the database</summary>
    ''' <remarks>Note that compression will grow the database file while processing, do not activate this if the file is to exceed disk size while being compressed<br />
    ''' Only available in GARLEVEX 6.0, returns true if it was successful</remarks>
    Public Function RunVacuum() As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return False
        End If
        ' SQLite cannot run VACUUM inside an open transaction, so pending writes are committed
        ' first.
        If transactionexcounter > 0 Then
            runoncecore("COMMIT")
            transactionexcounter = 0
        End If
        Dim res As Boolean = runoncecore("VACUUM")
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>Open SQL database (using UTF-8 encoding)</summary>
    ''' <param name="path">The path to the database file</param>
    ''' <returns>Returns true if successful</returns>
    Public Function Open(path As String) As Boolean
        internalsafehandle.WaitOne()
        Dim res As Boolean = opencore(path)
        'create a thread to check for transaction timeout if there are no writes so data can be committed
        transactiontimer = New Threading.Timer(AddressOf transactiontimercallback, Nothing, DEFAULTTRANSACTIONTIME, DEFAULTTRANSACTIONTIME)
        internalclosed = False
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>Closes the database<br />
    ''' All prepared queries will be automatically finalized and removed by the system</summary>
    ''' <remarks>Finalizing queries causes caches to be written back. Since these can be relatively large, the minimal potential delay during this call (for database without active transaction) is between 50ms and 200ms</remarks>
    Public Function Close() As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return True
        End If
        ' Stopping the timer first prevents new ticks; a tick already waiting on the lock will
        ' find internalclosed set and exit.
        transactiontimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
        transactiontimer.Dispose()
        ' Pending writes are committed before the statements are finalized and the connection is
        ' closed.
        If transactionexcounter > 0 Then
            runoncecore("COMMIT")
            transactionexcounter = 0
        End If
        Dim res As Boolean = closecore()
        internalclosed = True
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>Prepares a query (SQL command)</summary>
    ''' <param name="key">The key that will be used to refer to the query in subsequent calls</param>
    ''' <param name="query">The SQL query or SQL command</param>
    ''' <returns>Returns true if the query was successfully prepared</returns>
    ''' <remarks>During this call SQLite parses the query, extracts parameters and prepares the query execution.</remarks>
    Public Function PrepareQuery(key As Integer, query As String) As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            ' On a closed instance this returns False, the default value.
            Exit Function
        End If
        Dim res As Boolean = preparequerycore(key, query)
        internalsafehandle.Set()
        Return res
    End Function
    Public Function UnprepareQuery(key As Integer, remove As Boolean) As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Function
        End If
        ' With remove False the key stays registered, so PrepareQuery refuses that key until it is
        ' removed.
        Dim res As Boolean = unpreparequerycore(key, remove)
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>Runs a prepared SQL command</summary>
    ''' <param name="key">The key of the prepared query or SQL command</param>
    ''' <param name="params">The parameters for the query (some SQL commands do not require parameters)</param>
    ''' <returns>Returns true if the query was successfully run</returns>
    ''' <remarks>This function is meant preferentially for update commands (the key being the update code or id)<br />
    ''' Objects must be stored using SQLite affinities in order to create compatible tables</remarks>
    Public Function RunOnce(key As Integer, ParamArray params() As Object) As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Function
        End If
        ' Every keyed run counts as a write and joins the batch transaction, even when binding
        ' fails.
        checktransactionstart()
        Dim res As Boolean = updatepreparedquerycore(key, params)
        If res Then
            res = runoncecore(key)
        End If
        checktransactionstop()
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>Runs a SQL query once without parameters (not binary safe)</summary>
    ''' <param name="query">The SQL command to be run</param>
    ''' <returns>Returns true if the command was successfully run</returns>
    ''' <remarks>This function is preferentially meant for initializing database and tables</remarks>
    Public Function RunOnce(query As String) As Boolean
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Function
        End If
        checktransactionstart()
        Dim res As Boolean = runoncecore(query)
        checktransactionstop()
        internalsafehandle.Set()
        Return res
    End Function
    ''' <summary>
    ''' DataCallback receives each row as strings; DataCallback2 receives cASQLItem cells, with
    ''' Nothing for NULL or empty cells.
    ''' </summary>
    Public Delegate Sub DataCallback(ByVal row() As String)
    Public Delegate Sub DataCallback2(ByVal row() As cASQLItem)

    Public Function RunResult(key As Integer, customoffset As Long, customlimit As Long, callback As DataCallback, ParamArray params() As Object) As cASQLResultSet
        'Uses this to encapsulate functions in the class and exclude them from acces and insert locks
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        ' This is the read path, so no transaction is started or counted here.
        Try
            If updatepreparedquerycore(key, params) Then
                res = runresultcore(key, customoffset, customlimit, callback)
            Else
                res = cASQLResultSet.Error()
            End If
        Finally
            internalsafehandle.Set()
        End Try
        Return res
    End Function
    Public Function RunResult2(key As Integer, customoffset As Long, customlimit As Long, callback As DataCallback2, ParamArray params() As Object) As cASQLResultSet
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        Try
            If updatepreparedquerycore(key, params) Then
                res = runresultcore(key, customoffset, customlimit, callback)
            Else
                res = cASQLResultSet.Error()
            End If
        Finally
            internalsafehandle.Set()
        End Try
        Return res
    End Function
    Public Function RunResult(query As String, customoffset As Long, customlimit As Long, callback As DataCallback) As cASQLResultSet
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        Try
            res = runresultcore(query, customoffset, customlimit, callback)
        Finally
            internalsafehandle.Set()
        End Try
        Return res
    End Function
    Public Function RunResult2(query As String, customoffset As Long, customlimit As Long, callback As DataCallback2) As cASQLResultSet
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        Try
            res = runresultcore(query, customoffset, customlimit, callback)
        Finally
            internalsafehandle.Set()
        End Try
        Return res
    End Function
    Public Function RunResult(query As String) As cASQLResultSet
        Return RunResult(query, 0, 0, Nothing)
    End Function
    Public Function RunResult(key As Integer) As cASQLResultSet
        Return RunResult(key, 0, 0, Nothing)
    End Function
    ''' <summary>
    ''' The buffer holds the UTF-8 bytes plus one zero byte for calls that read up to a terminator,
    ''' and bytesize excludes that zero. Example: "é" is 2 bytes, so 3 are allocated and bytesize is
    ''' 2. The caller must free it with freeutf8.
    ''' </summary>
    Private Function allocutf8(s As String, ByRef bytesize As Integer) As IntPtr
        Dim utf8buffer() As Byte = System.Text.Encoding.UTF8.GetBytes(s)
        Dim utf8ptr As IntPtr
        Dim utf8size As Integer = utf8buffer.Length
        utf8ptr = Runtime.InteropServices.Marshal.AllocHGlobal(utf8size + 1)
        Runtime.InteropServices.Marshal.Copy(utf8buffer, 0, utf8ptr, utf8size)
        Runtime.InteropServices.Marshal.WriteByte(utf8ptr, utf8size, 0)
        bytesize = utf8size
        Return utf8ptr
    End Function
    Private Sub freeutf8(pointer As IntPtr)
        Runtime.InteropServices.Marshal.FreeHGlobal(pointer)
    End Sub
    Private Function opencore(path As String) As Boolean
        Dim res As Integer
        Dim bytesize As Integer = 0
        Dim pathstr As IntPtr = allocutf8(path, bytesize)
        res = sqlite3_open(pathstr, database)
        freeutf8(pathstr)
        Return (res = SQLITEOK)
    End Function
    Private Function closecore() As Boolean
        Dim res As Integer
        If statements.Count > 0 Then
            ' Statements are finalized without removal because removing entries during For Each
            ' would break the enumeration; the dictionary is cleared after the loop.
            For Each st As KeyValuePair(Of Integer, IntPtr) In New List(Of KeyValuePair(Of Integer, IntPtr))(statements)
                unpreparequerycore(st.Key, False)
            Next
            statements.Clear()
        End If
        res = sqlite3_close(database)
        Return (res = SQLITEOK)
    End Function
    Private Function preparequerycore(key As Integer, query As String) As Boolean
        If database = IntPtr.Zero Then Return False
        'check for statement key conflict?
        If statements.ContainsKey(key) Then Return False
        Dim bytelength As Integer = 0
        Dim querystr As IntPtr = allocutf8(query, bytelength)
        Dim res As Integer
        Dim statement As IntPtr
        'I changed the unicode to ansi variant, to avoid automatic null termination
        res = sqlite3_prepare_v2(database, querystr, bytelength, statement, IntPtr.Zero)
        freeutf8(querystr)
        If res <> SQLITEOK Then
            'error
            Return False
        Else
            statements.Add(key, statement)
            Return True
        End If
    End Function

    Private Function unpreparequerycore(key As Integer, remove As Boolean) As Boolean
        If database = IntPtr.Zero Then Return False
        'check for statement key conflict?
        If Not statements.ContainsKey(key) Then Return False
        Dim res As Integer
        Dim statement As IntPtr = statements(key)
        res = sqlite3_finalize(statement)
        If remove Then statements.Remove(key) Else statements(key) = IntPtr.Zero
        Return (res = SQLITEOK)
    End Function
    Private Function updatepreparedquerycore(key As Integer, params As Object()) As Boolean
        If database = IntPtr.Zero Then Return False
        'check for statement key conflict?
        If Not statements.ContainsKey(key) Then Return False
        Dim vartextptr As IntPtr
        Dim vartextsize As Integer
        Dim destructor As IntPtr
        Dim pinnedarray As Runtime.InteropServices.GCHandle
        Dim pinnedptr As IntPtr
        Dim res As Integer
        Dim paramindex As Integer
        Dim statement As IntPtr = statements(key)
        ' Reset rewinds a statement left mid-run or at its end by a previous call. It does not
        ' clear earlier bindings, so any parameter not rebound here keeps its old value.
        res = sqlite3_reset(statement)
        If res <> SQLITEOK Then
            'Log result/update error
        End If
        ' Parameters map by position, array index 0 to SQL index 1. An empty ParamArray gives
        ' UBound -1 and binds nothing.
        For paramindex = 0 To UBound(params)
            If TypeOf params(paramindex) Is Integer Then
                res = sqlite3_bind_int(statement, paramindex + 1, CInt(params(paramindex)))
            ElseIf TypeOf params(paramindex) Is UInteger Then
                ' UInteger goes to the 64-bit bind because values above 2147483647 would not fit
                ' the 32-bit one.
                res = sqlite3_bind_int64(statement, paramindex + 1, CLng(params(paramindex)))
            ElseIf TypeOf params(paramindex) Is Short Then
                res = sqlite3_bind_int(statement, paramindex + 1, CInt(params(paramindex)))
            ElseIf TypeOf params(paramindex) Is Long Then
                res = sqlite3_bind_int64(statement, paramindex + 1, CLng(params(paramindex)))
            ElseIf TypeOf params(paramindex) Is Double Then
                res = sqlite3_bind_double(statement, paramindex + 1, CDbl(params(paramindex)))
            ElseIf TypeOf params(paramindex) Is String Then
                vartextptr = allocutf8(CType(params(paramindex), String), vartextsize)
                ' -1 is SQLITE_TRANSIENT, which makes SQLite copy the text before bind returns;
                ' only that copy allows the buffer to be freed on the next line.
                destructor = New IntPtr(-1) ' sqlite3 marker for transient
                res = sqlite3_bind_text(statement, paramindex + 1, vartextptr, vartextsize, destructor)
                freeutf8(vartextptr)
            ElseIf TypeOf params(paramindex) Is Byte() Then
                Dim blobdata() As Byte = CType(params(paramindex), Byte())
                pinnedarray = Runtime.InteropServices.GCHandle.Alloc(blobdata, Runtime.InteropServices.GCHandleType.Pinned)
                pinnedptr = pinnedarray.AddrOfPinnedObject()
                ' Same transient marker: SQLite takes its own copy, so the pin can be released
                ' right after binding and the caller's array may change afterwards.
                destructor = New IntPtr(-1) ' sqlite3 marker for transient
                res = sqlite3_bind_blob(statement, paramindex + 1, pinnedptr, blobdata.Length, destructor)
                pinnedarray.Free()
            Else
                ' Any other type, including Nothing, Boolean, Single and Decimal, fails the whole
                ' call; parameters bound before it stay bound.
                res = -1
            End If
            If res <> SQLITEOK Then
                'handle error
                Return False
            End If
        Next
        Return True
    End Function
    Private Function runoncecore(key As Integer) As Boolean
        If database = IntPtr.Zero Then Return False
        'check for statement key conflict?
        If Not statements.ContainsKey(key) Then Return False
        Dim statement As IntPtr = statements(key)
        Dim result As Integer
        ' Success means SQLITE_DONE. A statement that yields a row returns SQLITE_ROW, counts as a
        ' failure here and stays mid-run until the next reset.
        result = sqlite3_step(statement)
        Return result = SQLITEDONE
    End Function
    Private Function runoncecore(query As String) As Boolean
        If database = IntPtr.Zero Then Return False
        Dim res As Integer
        Dim querystr As IntPtr = allocutf8(query, 0)
        res = sqlite3_exec(database, querystr, IntPtr.Zero, IntPtr.Zero, IntPtr.Zero)
        freeutf8(querystr)
        Return (res = SQLITEOK)
    End Function
    Private Function runresultcore(key As Integer, customoffset As Long, customlimit As Long, callback As DataCallback) As cASQLResultSet
        Dim result As Integer
        Dim varindex As Integer
        Dim varcount As Long
        Dim columncount As Integer
        Dim cellptr As IntPtr
        Dim customcount As Long
        Dim totalcount As Long
        Dim cellbytes() As Byte = New Byte(63) {}
        Dim cellbytesize As Integer
        Dim cellbytesize_new As Integer
        Dim performcallback As Boolean

        If database = IntPtr.Zero Then Return cASQLResultSet.Error()
        'check for statement key conflict?
        If Not statements.ContainsKey(key) Then Return cASQLResultSet.Error()
        Dim statement As IntPtr = statements(key)
        columncount = sqlite3_column_count(statement)
        ' A statement with no result columns, such as an INSERT, returns Error without being
        ' stepped.
        If columncount = 0 Then Return cASQLResultSet.Error()
        Dim results As New cASQLResultSet(columncount)
        cellbytesize = 64

        result = sqlite3_step(statement)
        ' The loop steps through every row, even outside the page, so totalcount counts the whole
        ' result. Example: offset 20, limit 10 and 95 rows gives rows 20 to 29 and a total of 95.
        While result = SQLITEROW
            'Row
            If customlimit > 0 Then
                If varcount >= customoffset And customcount < customlimit Then
                    performcallback = True
                Else
                    performcallback = False
                End If
            Else
                performcallback = True
            End If
            If performcallback Then
                Dim row(columncount - 1) As String
                For varindex = 0 To columncount - 1
                    ' Text is fetched before the byte count because fetching text may convert the
                    ' value, and the count then reflects the converted form.
                    cellptr = sqlite3_column_text(statement, varindex)
                    cellbytesize_new = sqlite3_column_bytes(statement, varindex)
                    'do checks for zero length strings and maybe NULL strings
                    If cellptr <> IntPtr.Zero Then
                        If cellbytesize_new = 0 Then
                            row(varindex) = ""
                        Else
                            ' The scratch buffer only grows and is shared by all cells. GetString
                            ' copies the bytes out and reads only the first cellbytesize_new of
                            ' them.
                            If cellbytesize_new > cellbytesize Then
                                cellbytesize = cellbytesize_new
                                ReDim cellbytes(cellbytesize - 1)
                            End If
                            Runtime.InteropServices.Marshal.Copy(cellptr, cellbytes, 0, cellbytesize_new)
                            'convert from potential UTF-8
                            row(varindex) = System.Text.Encoding.UTF8.GetString(cellbytes, 0, cellbytesize_new)
                        End If
                    End If
                Next
                If callback Is Nothing Then
                    results.AddRecord(row)
                Else
                    ' The callback runs while this instance still holds its lock, so calling any
                    ' public method of the same instance from inside it blocks forever; the event
                    ' is not reentrant.
                    callback.Invoke(row)
                End If
                customcount += 1
            End If
            result = sqlite3_step(statement)
            varcount += 1
            totalcount += 1
        End While
        'we ignore the callback case for the total counts (otherwise just reuse higher level subroutine)
        If customlimit = 0 Then totalcount = -1
        results.SetTotalCount(totalcount)
        Return results
    End Function

    Private Function runresultcore(key As Integer, customoffset As Long, customlimit As Long, callback As DataCallback2) As cASQLResultSet
        Dim result As Integer
        Dim varindex As Integer
        Dim varcount As Long
        Dim columncount As Integer
        Dim cellptr As IntPtr
        Dim customcount As Long
        Dim totalcount As Long
        Dim cellbytes() As Byte = New Byte(63) {}
        Dim cellbytesize As Integer
        Dim cellbytesize_new As Integer
        Dim blobtest As Boolean
        Dim performcallback As Boolean
        If database = IntPtr.Zero Then Return cASQLResultSet.Error()
        'check for statement key conflict?
        If Not statements.ContainsKey(key) Then Return cASQLResultSet.Error()
        Dim statement As IntPtr = statements(key)
        columncount = sqlite3_column_count(statement)
        If columncount = 0 Then Return cASQLResultSet.Error()
        Dim results As New cASQLResultSet(columncount)
        cellbytesize = 64

        result = sqlite3_step(statement)
        While result = SQLITEROW
            'Row
            If customlimit > 0 Then
                If varcount >= customoffset And customcount < customlimit Then
                    performcallback = True
                Else
                    performcallback = False
                End If
            Else
                performcallback = True
            End If
            If performcallback Then
                Dim row(columncount - 1) As cASQLItem
                For varindex = 0 To columncount - 1
                    ' The type is checked before fetching, since asking for text would convert a
                    ' blob. Here NULL and empty cells both stay Nothing, unlike the string
                    ' variant.
                    If sqlite3_column_type(statement, varindex) <> SQLITE_BLOB Then
                        blobtest = False
                        cellptr = sqlite3_column_text(statement, varindex)
                    Else
                        blobtest = True
                        cellptr = sqlite3_column_blob(statement, varindex)
                    End If
                    cellbytesize_new = sqlite3_column_bytes(statement, varindex)
                    If cellptr = IntPtr.Zero Or cellbytesize_new = 0 Then
                        'NULL or empty cells are left as Nothing
                    Else
                        If Not blobtest Then
                            row(varindex) = New cASQLItem(False)
                            If cellbytesize_new > cellbytesize Then
                                cellbytesize = cellbytesize_new
                                ReDim cellbytes(cellbytesize - 1)
                            End If
                            Runtime.InteropServices.Marshal.Copy(cellptr, cellbytes, 0, cellbytesize_new)
                            'convert from potential UTF-8
                            row(varindex).textdata = System.Text.Encoding.UTF8.GetString(cellbytes, 0, cellbytesize_new)
                        Else
                            'allocate the exact size to ensure no cross-reference memory checks
                            'handle BLOB reading (string case is similar)
                            row(varindex) = New cASQLItem(True)
                            ' Blob data gets its own exact-size array because it is handed to the
                            ' caller as is, while text goes through the shared buffer.
                            ReDim row(varindex).bytedata(cellbytesize_new - 1)
                            Runtime.InteropServices.Marshal.Copy(cellptr, row(varindex).bytedata, 0, cellbytesize_new)
                        End If
                    End If
                Next
                If callback Is Nothing Then
                Else
                    callback.Invoke(row)
                End If
                customcount += 1
            End If
            result = sqlite3_step(statement)
            varcount += 1
            totalcount += 1
        End While
        'we ignore the callback case for the total counts (otherwise just reuse higher level subroutine)
        If customlimit = 0 Then totalcount = -1
        results.SetTotalCount(totalcount)
        Return results
    End Function
    Private Function runresultcore(query As String, customoffset As Long, customlimit As Long, callback As DataCallback) As cASQLResultSet
        ' Key -1 is reserved for one-off text queries and is prepared and finalized within this
        ' call. If a caller has prepared key -1 itself, preparing fails here and the query returns
        ' Error.
        If Not preparequerycore(-1, query) Then
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        Try
            res = runresultcore(-1, customoffset, customlimit, callback)
        Finally
            ' Passing True drops the key so the next one-off query can use -1 again.
            unpreparequerycore(-1, True)
        End Try
        Return res
    End Function
    Private Function runresultcore(query As String, customoffset As Long, customlimit As Long, callback As DataCallback2) As cASQLResultSet
        If Not preparequerycore(-1, query) Then
            Return cASQLResultSet.Error()
        End If
        Dim res As cASQLResultSet
        Try
            res = runresultcore(-1, customoffset, customlimit, callback)
        Finally
            unpreparequerycore(-1, True)
        End Try
        Return res
    End Function

    Private Sub checktransactionstart()
        ' The counter is the number of writes since BEGIN, and the first write after a commit
        ' opens a new transaction. Reads never start one, but on this connection they see
        ' uncommitted writes.
        If transactionexcounter = 0 Then
            runoncecore("BEGIN")
        End If
        transactionexcounter += 1
    End Sub
    Private Sub checktransactionstop()
        If transactionmode = 0 Then Exit Sub
        ' With the default limit a COMMIT happens every 40000 writes, and only in mode 1.
        If transactionexcounter >= transactionlimit Then
            runoncecore("COMMIT")
            transactionexcounter = 0
        End If
    End Sub
    Private Sub transactiontimercallback(state As Object)
        'this timer ensures that transactions will be committed to the database at least every 25 seconds
        'also, this must never be disabled, as it workarounds a perhaps bug in ASQL 6.0 where cache does not commit scheduled item (by checking null params) and blocks ALL further update commands
        internalsafehandle.WaitOne()
        If internalclosed Then
            internalsafehandle.Set()
            Exit Sub
        End If
        ' This runs on a thread-pool thread every 25000 ms and takes the same lock as the public
        ' methods. In mode 0 it leaves the transaction open.
        If transactionmode = 1 And transactionexcounter > 0 Then
            runoncecore("COMMIT")
            transactionexcounter = 0
        End If
        internalsafehandle.Set()
    End Sub
    End Class
