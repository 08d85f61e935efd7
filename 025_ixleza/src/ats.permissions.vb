Imports solrenoron

Partial Public Module ats

    ''' <summary>The user's common rights: positions in the rights string (admin.permission2, USERS/USERGROUP rights).</summary>
    Public Enum CommonPermissions
        Live = 0
        LIVEVIEW = 0
        Replay = 1
        modify = 2
        modifyliveview = 2
        SETUP = 3
        Snapshots = 4
        Map = 5
        AllowExtOutput = 6
        AllowAlarmManagement = 7
        ALARMRESET = 8
        EXPORTTOATS = 9
        CustomButton = 10
        COMMONPERMISSION_BUTTON = 10
        ADDITIONAL = 10
        VideoWallAccess = 11
    End Enum

    ''' <summary>
    ''' The rights on one camera: positions in the rights string of a RESTRICTIONS row. None (and
    ''' All) ask for no particular right: the camera only has to be the user's.
    ''' </summary>
    Public Enum CameraPermissions
        None = -1
        All = -1
        View = 0
        viewlive = 0
        Live = 0
        Pictures = 1
        PTZ = 2
        AllowPTZControl = 2
        Outputs = 3
        AllowOutputControl = 3
        AllowAudio = 4
        CAMERA_LIVEAUDIO = 4
        PushToTalk = 5
        AllowOneWayAudio = 5
        AllowManualRecording = 6
        AllowBookmark = 7
        ALARMREACT = 8
        CAN_DO_PTZTOUR = 9
        ptzconfig = 10
        ptztourconfig = 11
        EXPORTVIDEO = 12
    End Enum

    ' Ids above this are groups in RESTRICTIONS.userid (1000005 = group 5).
    Private Const GROUPIDOFFSET As Integer = 1000000

    Private Function isadministratorgroup() As Boolean
        Return admin.group = "ADMINISTRATOR"
    End Function

    Private Function hasright(ByVal rights As String, ByVal index As Integer) As Boolean
        If index < 0 Then Return True
        Return rights IsNot Nothing AndAlso index < rights.Length AndAlso rights(index) = "1"c
    End Function

    ''' <summary>Whether the user has a common right; value False asks whether the user lacks it.</summary>
    Public Function GetCommonPermission(ByVal permission As CommonPermissions, Optional ByVal value As Boolean = True) As Boolean
        Dim has As Boolean = isadministratorgroup() OrElse hasright(admin.permission2, permission)
        Return has = value
    End Function

    ''' <summary>The group whose rights the user has now (the dynamic one if the user has dynamic groups), 0 for the user's own rights.</summary>
    Private Function currentgroupid() As Integer
        If administratordataset Is Nothing Then Return 0
        Dim users = DirectCast(administratordataset.USERS.Select("id=" & solrenor.cConvert.ToString(admin.userid) & " AND internalid=" & solrenor.cConvert.ToString(admin.userinternalid)), cAdministratorDataSet.USERSRow())
        If users.Length = 0 Then Return 0
        If users(0).dynamicgroupids <> "EMPTY" Then Return admin.dynamicgroupid
        Return users(0).groupid
    End Function

    ''' <summary>The USERGROUP row of the group whose rights the user has now; Nothing when the user's own rights apply.</summary>
    Public Function GetMyGroupRow() As cAdministratorDataSet.USERGROUPRow
        Dim groupid As Integer = currentgroupid()
        If groupid = 0 Then Return Nothing
        Dim rows = DirectCast(administratordataset.USERGROUP.Select("id=" & solrenor.cConvert.ToString(groupid)), cAdministratorDataSet.USERGROUPRow())
        If rows.Length = 0 Then Return Nothing
        Return rows(0)
    End Function

    ' The server data of a server context, or of the cluster server it relays for.
    Private Function restrictiondataset(ByVal cluster As Boolean, ByVal servercontext As Short) As cServerDataSet
        If cluster Then
            Dim info As cClusterInfo = Nothing
            If clusterinfo.TryGetValue(CShort(servercontext + 1), info) Then Return info.dataset
            Return Nothing
        End If
        If servercontext < 0 OrElse servercontext > UBound(servers) OrElse servers(servercontext) Is Nothing Then Return Nothing
        Return servers(servercontext).serverdataset
    End Function

    ''' <summary>The user's (or the user's group's) RESTRICTIONS rows on a server; none means no camera is restricted.</summary>
    Private Function myrestrictions(ByVal cluster As Boolean, ByVal servercontext As Short) As cServerDataSet.RESTRICTIONSRow()
        Dim dataset = restrictiondataset(cluster, servercontext)
        If dataset Is Nothing Then Return New cServerDataSet.RESTRICTIONSRow() {}
        Dim groupid As Integer = currentgroupid()
        Dim filter As String
        If groupid = 0 Then
            filter = "userid=" & solrenor.cConvert.ToString(admin.userid) & " AND userinternalid=" & solrenor.cConvert.ToString(admin.userinternalid)
        Else
            filter = "userid=" & solrenor.cConvert.ToString(GROUPIDOFFSET + groupid)
        End If
        Return DirectCast(dataset.RESTRICTIONS.Select(filter), cServerDataSet.RESTRICTIONSRow())
    End Function

    Private Function allows(ByVal row As cServerDataSet.RESTRICTIONSRow, ByVal permissions() As CameraPermissions) As Boolean
        If permissions Is Nothing Then Return True
        For Each permission In permissions
            If row.IsNull("rights") OrElse Not hasright(row.rights, permission) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The cameras of a server that the user may use with all the given rights: an empty
    ''' dictionary when no camera is restricted, else the allowed device ids with their RESTRICTIONS
    ''' rows (device 0, which no camera has, when none is allowed).
    ''' </summary>
    Public Function GetRestrictionDictionary(ByVal cluster As Boolean, ByVal servercontext As Short, ByVal ParamArray permissions() As CameraPermissions) As Dictionary(Of Short, Object)
        Dim result As New Dictionary(Of Short, Object)
        If isadministratorgroup() Then Return result
        Dim rows = myrestrictions(cluster, servercontext)
        If rows.Length = 0 Then Return result
        For Each row In rows
            If allows(row, permissions) Then result(CShort(row.deviceid)) = row
        Next
        If result.Count = 0 Then result.Add(0, Nothing)
        Return result
    End Function

    ''' <summary>"ALL" when no camera of the server is restricted, else the allowed device ids as a comma list for an IN filter ("0" for none).</summary>
    Public Function GetRestrictionString(ByVal cluster As Boolean, ByVal servercontext As Short, ByVal ParamArray permissions() As CameraPermissions) As String
        Dim dictionary = GetRestrictionDictionary(cluster, servercontext, permissions)
        If dictionary.Count = 0 Then Return "ALL"
        Return String.Join(",", dictionary.Keys.Select(Function(id) solrenor.cConvert.ToString(id)))
    End Function

    ' The RESTRICTIONS row of a camera; Nothing when the camera is not restricted or not the user's (see restricted).
    Private Function restrictionrow(ByVal cluster As Boolean, ByVal servercontext As Short, ByVal deviceid As Short, ByRef restricted As Boolean) As cServerDataSet.RESTRICTIONSRow
        Dim rows = myrestrictions(cluster, servercontext)
        restricted = rows.Length > 0
        For Each row In rows
            If row.deviceid = deviceid Then Return row
        Next
        Return Nothing
    End Function

    ''' <summary>Whether the user may use a camera with the given right.</summary>
    Public Function GetCameraPermission(ByVal cluster As Boolean, ByVal servercontext As Short, ByVal deviceid As Short, ByVal permission As CameraPermissions) As Boolean
        If isadministratorgroup() Then Return True
        Dim restricted As Boolean
        Dim row = restrictionrow(cluster, servercontext, deviceid, restricted)
        If Not restricted Then Return True
        If row Is Nothing OrElse row.IsNull("rights") Then Return False
        Return hasright(row.rights, permission)
    End Function

    ''' <summary>The user's PTZ priority on a camera: the camera's own where it is restricted, else the user's.</summary>
    Public Function GetCameraPTZPriority(ByVal cluster As Boolean, ByVal servercontext As Short, ByVal deviceid As Short) As Integer
        Dim restricted As Boolean
        Dim row = restrictionrow(cluster, servercontext, deviceid, restricted)
        If row IsNot Nothing AndAlso Not row.IsNull("ptzpriority") Then Return row.ptzpriority
        Return admin.ptzpriority2
    End Function

    ''' <summary>How far back the user may see a camera's recordings: the camera's own limit where it is restricted, else the user's.</summary>
    Public Function GetCameraRecordLimit(ByVal servercontext As Short, ByVal deviceid As Short, Optional ByVal cluster As Boolean = False) As Integer
        Dim restricted As Boolean
        Dim row = restrictionrow(cluster, servercontext, deviceid, restricted)
        If row IsNot Nothing AndAlso Not row.IsNull("recordlimit") Then Return row.recordlimit
        Return admin.recordlimit2
    End Function

End Module
