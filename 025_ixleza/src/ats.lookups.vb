Imports System.IO
Imports solrenoron

Partial Public Module ats

    Public administratordataset As New cAdministratorDataSet

    ''' <summary>The name of the server at a server context, "" when there is none.</summary>
    Public Function GetServerName(ByVal servercontext As Short) As String
        If servercontext < 0 OrElse servercontext > UBound(servers) OrElse servers(servercontext) Is Nothing Then Return ""
        Return servers(servercontext).name
    End Function

    Private Function devicerow(ByVal servercontext As Short, ByVal deviceid As Short) As cServerDataSet.DEVICESRow
        If servercontext < 0 OrElse servercontext > UBound(servers) OrElse servers(servercontext) Is Nothing Then Return Nothing
        Dim rows = DirectCast(servers(servercontext).serverdataset.DEVICES.Select("id=" & solrenor.cConvert.ToString(deviceid)), cServerDataSet.DEVICESRow())
        If rows.Length = 0 Then Return Nothing
        Return rows(0)
    End Function

    ''' <summary>The name of a device, "" when it is unknown.</summary>
    Public Function GetDeviceName(ByVal servercontext As Short, ByVal deviceid As Short) As String
        Dim row = devicerow(servercontext, deviceid)
        If row Is Nothing OrElse row.IsNull("name") Then Return ""
        Return row.name
    End Function

    ''' <summary>A device as the lists show it: "id - name".</summary>
    Public Function GetDeviceTextSimple(ByVal servercontext As Short, ByVal deviceid As Short) As String
        Return solrenor.cConvert.ToString(deviceid) & " - " & GetDeviceName(servercontext, deviceid)
    End Function

    ''' <summary>The name of a user of the administrator server by id, "" when unknown.</summary>
    Public Function GetUserName(ByVal userid As Integer) As String
        Dim rows = DirectCast(administratordataset.USERS.Select("id=" & solrenor.cConvert.ToString(userid)), cAdministratorDataSet.USERSRow())
        If rows.Length = 0 OrElse rows(0).IsNull("username") Then Return ""
        Return rows(0).username
    End Function

    ''' <summary>
    ''' What a device's type offers: the device's DYNAMICTYPES row in the server's data (or the
    ''' failed server's, for a device a cluster server stands in for); nothing when it has none.
    ''' </summary>
    Public Function GetDeviceType(ByVal servercontext As Short, ByVal deviceid As Short, ByVal devicetypeid As Integer, ByVal cluster As Boolean) As cDeviceType
        Dim result As New cDeviceType With {.id = devicetypeid}
        Dim dataset = serverdata(cluster, servercontext)
        If dataset Is Nothing Then Return result
        Dim rows = dataset.DYNAMICTYPES.Select("id=" & solrenor.cConvert.ToString(deviceid))
        If rows.Length = 0 Then Return result
        Dim row = rows(0)
        result.brandid = column(row, "brandid")
        result.inputs = column(row, "inputs")
        result.outputs = column(row, "outputs")
        result.audiomode = column(row, "audiomode")
        result.autotracking = column(row, "autotracking")
        result.patrolling = column(row, "patrolling")
        Return result
    End Function

    Private Function column(ByVal row As DataRow, ByVal name As String) As Integer
        If Not row.Table.Columns.Contains(name) OrElse row.IsNull(name) Then Return 0
        Return Convert.ToInt32(row(name))
    End Function

    ''' <summary>
    ''' The context of the cluster server that stands in for a device of a failed server (from
    ''' clusterinfo, keyed by the failed server's id), -1 when the device is served by its own server.
    ''' </summary>
    Public Function GetClusterContext(ByVal servercontext As Short, ByVal deviceid As Short) As Short
        Dim info As cClusterInfo = Nothing
        If Not clusterinfo.TryGetValue(CShort(servercontext + 1), info) OrElse info.clusterservers Is Nothing Then Return -1
        For Each entry In info.clusterservers
            If entry.Value IsNot Nothing AndAlso entry.Value.ContainsKey(deviceid) Then Return CShort(entry.Key - 1)
        Next
        Return -1
    End Function

    ''' <summary>Where an event comes from: the external object, the server and device, or the server of a time source.</summary>
    Public Function GetText1(ByVal eventsourceid As Integer) As String
        Dim serverid As Short, deviceid As Short, source As DeviceSource, timeid As Integer
        If cCommon.IsEventSourceDevice(eventsourceid) Then
            cCommon.ParseDeviceEventSource(eventsourceid, serverid, deviceid, source)
            Return GetServerName(CShort(serverid - 1)) & " / " & GetDeviceTextSimple(CShort(serverid - 1), deviceid)
        ElseIf cCommon.IsEventSourceTime(eventsourceid) Then
            cCommon.ParseTimeEventSource(eventsourceid, serverid, timeid)
            Return GetServerName(CShort(serverid - 1))
        ElseIf cCommon.IsEventSourceExternal(eventsourceid) Then
            Dim objects = DirectCast(administratordataset.OBJECTS.Select("id=" & solrenor.cConvert.ToString(eventsourceid \ 100)), cAdministratorDataSet.OBJECTSRow())
            If objects.Length > 0 AndAlso Not objects(0).IsNull("name") Then Return objects(0).name
        End If
        Return ""
    End Function

    ''' <summary>What an event source is: the element of an external object, the kind of a device source other than the camera itself, or the name of a time source.</summary>
    Public Function GetText2(ByVal eventsourceid As Integer) As String
        Dim serverid As Short, deviceid As Short, source As DeviceSource, timeid As Integer
        If cCommon.IsEventSourceDevice(eventsourceid) Then
            cCommon.ParseDeviceEventSource(eventsourceid, serverid, deviceid, source)
            If source = DeviceSource.CAMERA Then Return ""
            Return source.ToString()
        ElseIf cCommon.IsEventSourceTime(eventsourceid) Then
            cCommon.ParseTimeEventSource(eventsourceid, serverid, timeid)
            If serverid < 1 OrElse serverid > servers.Length OrElse servers(serverid - 1) Is Nothing Then Return ""
            Dim times = DirectCast(servers(serverid - 1).serverdataset.TIMESOURCE.Select("id=" & solrenor.cConvert.ToString(timeid)), cServerDataSet.TIMESOURCERow())
            If times.Length > 0 AndAlso Not times(0).IsNull("name") Then Return times(0).name
        ElseIf cCommon.IsEventSourceExternal(eventsourceid) Then
            Dim elements = DirectCast(administratordataset.OBJECTELEMENTS.Select("objectid=" & solrenor.cConvert.ToString(eventsourceid \ 100) & " AND elementid=" & solrenor.cConvert.ToString(eventsourceid Mod 100)), cAdministratorDataSet.OBJECTELEMENTSRow())
            If elements.Length > 0 AndAlso Not elements(0).IsNull("name") Then Return elements(0).name
        End If
        Return ""
    End Function

    ''' <summary>The next free id of a table of the local database: the largest value of the column plus one.</summary>
    Public Function GetNewValue(ByVal table As String, ByVal column As String) As Integer
        Dim result = observerdata.RunResult("SELECT MAX(" & column & ") FROM " & table)
        If result.Read Then Return solrenor.cConvert.ToInteger(result.Item(0)) + 1
        Return 1
    End Function

    ''' <summary>Fills a combo box with the user's servers as "id - name".</summary>
    Public Sub LoadServers(ByVal combo As ComboBox)
        combo.Items.Clear()
        For Each id In serverids
            combo.Items.Add(solrenor.cConvert.ToString(id) & " - " & GetServerName(CShort(id - 1)))
        Next
    End Sub

    ''' <summary>The id at the start of a list item ("id - name", "4 (2 x 2)"); 0 when there is none.</summary>
    Public Function ParseID(ByVal item As Object) As Integer
        If item Is Nothing Then Return 0
        Dim text As String = item.ToString().Trim()
        Dim length As Integer = 0
        While length < text.Length AndAlso Char.IsDigit(text(length))
            length += 1
        End While
        If length = 0 Then Return 0
        Return solrenor.cConvert.ToInteger(text.Substring(0, length))
    End Function

    ''' <summary>Rounds a time span, or a time, to the nearest whole second.</summary>
    Public Sub RoundSecond(ByRef span As TimeSpan)
        span = TimeSpan.FromSeconds(Math.Round(span.TotalSeconds, MidpointRounding.AwayFromZero))
    End Sub

    Public Sub RoundSecond(ByRef time As Date)
        Dim ticks As Long = ((time.Ticks + TimeSpan.TicksPerSecond \ 2) \ TimeSpan.TicksPerSecond) * TimeSpan.TicksPerSecond
        time = New Date(ticks, time.Kind)
    End Sub

    ''' <summary>The free bytes of the disk that holds a path (a drive letter, a folder or a file).</summary>
    Public Function atsGetFreeDiskSpace(ByVal disk As String) As Long
        Try
            Dim root As String = Path.GetPathRoot(Path.GetFullPath(disk))
            Dim best As DriveInfo = Nothing
            Dim full As String = Path.GetFullPath(disk)
            ' The drive whose mount point is the longest prefix of the path holds it.
            For Each drive In DriveInfo.GetDrives()
                If full.StartsWith(drive.Name, StringComparison.OrdinalIgnoreCase) AndAlso (best Is Nothing OrElse drive.Name.Length > best.Name.Length) Then best = drive
            Next
            If best Is Nothing Then best = New DriveInfo(root)
            Return best.AvailableFreeSpace
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Function IsHOME() As Boolean
        Return admin.edition = "HOME"
    End Function

    Public Function IsPROFESSIONALLIGHT() As Boolean
        Return admin.edition = "PROFESSIONALLIGHT"
    End Function

    ''' <summary>
    ''' Fills an array with a control array of the designer: the controls under a container named
    ''' prefix_0, prefix_1, ... go to their index; indexes without a control stay Nothing.
    ''' </summary>
    Public Sub GetControlArray(Of T As Control)(ByVal container As Control, ByVal controls() As T, ByVal prefix As String)
        For Each child As Control In container.Controls
            Dim name As String = child.Name
            Dim index As Integer
            If name.StartsWith(prefix & "_", StringComparison.Ordinal) AndAlso Integer.TryParse(name.Substring(prefix.Length + 1), index) _
                AndAlso index >= 0 AndAlso index < controls.Length AndAlso TypeOf child Is T Then
                controls(index) = DirectCast(child, T)
            End If
            GetControlArray(child, controls, prefix)
        Next
    End Sub

    ''' <summary>A field of a certificate's distinguished name ("CN=a, O=b" with key CN gives a), "" when it lacks it.</summary>
    Public Function ExtractCertKey(ByVal name As String, ByVal key As String) As String
        For Each part In name.Split(","c)
            Dim pair = part.Trim()
            If pair.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase) Then Return pair.Substring(key.Length + 1).Trim(""""c)
        Next
        Return ""
    End Function

    Public Function mIfS(ByVal condition As Boolean, ByVal truepart As String, ByVal falsepart As String) As String
        If condition Then Return truepart
        Return falsepart
    End Function

    Public Function mIfI(ByVal condition As Boolean, ByVal truepart As Integer, ByVal falsepart As Integer) As Integer
        If condition Then Return truepart
        Return falsepart
    End Function

End Module
