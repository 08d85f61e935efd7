Imports ixleza
Imports solrenoron
Imports Xunit

Public Class PermissionTests

    ' Rights strings: position 0 view/live, 2 PTZ / modify, 3 setup.
    Private Const FULL As String = "1111111111111111111111111110"
    Private Const VIEWONLY As String = "1000000000000000000000000000"
    Private Const NONE As String = "0000000000000000000000000000"

    ' User 5 (internal 50) in group 3; server 1 restricts the group to devices 3 and 5 and user
    ' 7 to device 8; server 2 restricts nobody.
    Private Shared Sub login(ByVal group As String, ByVal rights As String, ByVal grouprights3 As String, ByVal grouprights5 As String)
        ' These are the user's own rights and PTZ priority; they apply on a server that has no
        ' restriction rows.
        ats.admin = New ats.cAdmin With {.userid = 5, .userinternalid = 50, .group = group, .permission2 = rights, .ptzpriority2 = 4}
        ats.administratordataset = New cAdministratorDataSet
        Dim user = ats.administratordataset.USERS.NewUSERSRow()
        user.id = 5 : user.internalid = 50 : user.groupid = 3 : user.dynamicgroupids = "EMPTY" : user.username = "operator"
        ats.administratordataset.USERS.AddUSERSRow(user)
        ' Only servers(0), which has id 1, gets restrictions, so servers(1) restricts nobody.
        ats.servers(0) = New ats.cServer With {.id = 1}
        ats.servers(1) = New ats.cServer With {.id = 2}
        ' Per the comment above, 1000003 addresses group 3 in the userid column: device 3 gets
        ' full rights with priority 9, device 5 view only.
        restrict(1000003, 3, grouprights3, 9)
        restrict(1000003, 5, grouprights5, 2)
        ' This row belongs to user 7, so it must not reach user 5.
        restrict(7, 8, FULL, 1)
    End Sub

    Private Shared Sub restrict(ByVal userid As Integer, ByVal deviceid As Integer, ByVal rights As String, ByVal ptzpriority As Integer)
        Dim table = ats.servers(0).serverdataset.RESTRICTIONS
        Dim row = table.NewRESTRICTIONSRow()
        row.userid = userid : row.userinternalid = 0 : row.deviceid = deviceid : row.rights = rights : row.ptzpriority = ptzpriority : row.recordlimit = 0
        table.AddRESTRICTIONSRow(row)
    End Sub

    <Fact>
    Public Sub AnAdministratorMayDoEverything()
        login("ADMINISTRATOR", NONE, NONE, NONE)
        ' An administrator gets ALL, even with every rights string empty of ones.
        Assert.Equal("ALL", ats.GetRestrictionString(False, 0, ats.CameraPermissions.PTZ))
        Assert.True(ats.GetCommonPermission(ats.CommonPermissions.SETUP))
        Assert.True(ats.GetCameraPermission(False, 0, 8, ats.CameraPermissions.PTZ))
    End Sub

    <Fact>
    Public Sub ARestrictedUserGetsTheCamerasAndRightsOfTheGroup()
        login("USER", VIEWONLY, FULL, VIEWONLY)
        ' With no right asked for, both group devices are listed.
        Assert.Equal("3,5", ats.GetRestrictionString(False, 0))
        ' Only device 3 carries both view and PTZ rights.
        Assert.Equal("3", ats.GetRestrictionString(False, 0, ats.CameraPermissions.View, ats.CameraPermissions.PTZ))
        ' The unrestricted server gives ALL.
        Assert.Equal("ALL", ats.GetRestrictionString(False, 1, ats.CameraPermissions.PTZ))
        Assert.Equal(2, ats.GetRestrictionDictionary(False, 0, ats.CameraPermissions.View).Count)
        Assert.True(ats.GetCameraPermission(False, 0, 3, ats.CameraPermissions.AllowPTZControl))
        Assert.False(ats.GetCameraPermission(False, 0, 5, ats.CameraPermissions.PTZ))
        ' Device 8 is another user's.
        Assert.False(ats.GetCameraPermission(False, 0, 8, ats.CameraPermissions.View))
        ' On server 1 the priority comes from the restriction row (9); on the unrestricted server
        ' it falls back to the user's own 4.
        Assert.Equal(9, ats.GetCameraPTZPriority(False, 0, 3))
        Assert.Equal(4, ats.GetCameraPTZPriority(False, 1, 3))
        Assert.True(ats.GetCommonPermission(ats.CommonPermissions.Live))
        Assert.False(ats.GetCommonPermission(ats.CommonPermissions.SETUP))
        Assert.True(ats.GetCommonPermission(ats.CommonPermissions.SETUP, False))
    End Sub

    <Fact>
    Public Sub AUserWithNoRightsGetsNoCameraAndNoFunction()
        login("USER", NONE, NONE, NONE)
        ' When no device qualifies, the string is "0", not empty.
        Assert.Equal("0", ats.GetRestrictionString(False, 0, ats.CameraPermissions.View))
        Assert.False(ats.GetRestrictionDictionary(False, 0, ats.CameraPermissions.View).ContainsKey(3))
        Assert.False(ats.GetCameraPermission(False, 0, 3, ats.CameraPermissions.View))
        Assert.False(ats.GetCommonPermission(ats.CommonPermissions.Live))
        Assert.False(ats.GetCommonPermission(ats.CommonPermissions.CustomButton))
    End Sub

End Class
