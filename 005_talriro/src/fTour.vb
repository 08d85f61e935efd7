' Lists the tours stored for one device on one server and lets the user add, edit, remove or run
' one. Setup stores the server context, device and priority, loads the texts, fills the list and
' preselects the device's current tour, so it must run before RefreshCallback or any button. The
' list and tourids stay in step: list index i maps to tourids(i), and index 0 is a "no tour" entry
' mapped to id 0. Each button checks the selection and camera permission, builds a string command
' array, sends it through the server's commander, and shows an error when SendCommand returns -1.
Imports ixleza.ats
Imports solrenoron
Public Class fTour

    Private servercontext As Short
    Private deviceid As Short
    Private ptzpriority As Integer

    ''' <summary>
    ''' Parallel to the list items and rebuilt by refreshtours; slot 0 always holds 0 for the "no
    ''' tour" entry.
    ''' </summary>
    Private tourids() As Integer

    Private notourtext As String

    Public Sub New()

        InitializeComponent()

        afterinitialize()

    End Sub

    Public Sub Setup(ByVal servercontext As Short, ByVal deviceid As Short, ByVal ptzpriority As Integer)

        Dim devicesmatches() As cServerDataSet.DEVICESRow
        Dim tourid As Integer
        Dim index As Integer

        Me.servercontext = servercontext
        Me.deviceid = deviceid
        Me.ptzpriority = ptzpriority

        LoadTexts(Me)

        ' Must be set before refreshtours, which adds it as the first list item.
        notourtext = GetText(Name, 7)

        refreshtours()

        ' If the device row exists, its tourid is matched against tourids; a tourid of 0 selects
        ' the "no tour" entry, and an id not found leaves the selection at -1.
        devicesmatches = servers(servercontext).serverdataset.DEVICES.Select("id=" & deviceid)
        If UBound(devicesmatches) > -1 Then
            tourid = devicesmatches(0).tourid
            For index = 0 To UBound(tourids)
                If tourid = tourids(index) Then
                    SListBox1.SelectedIndex = index
                    Exit For
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Ignores callbacks for any other server context or device; a rebuild drops the current
    ''' selection.
    ''' </summary>
    Public Sub RefreshCallback(ByVal servercontext As Short, ByVal deviceid As Short)

        If Not Me.servercontext = servercontext Then Exit Sub
        If Not Me.deviceid = deviceid Then Exit Sub

        refreshtours()

    End Sub

    ''' <summary>
    ''' Rebuilds the list sorted by name. Example: tours "B" (id 7) and "A" (id 3) give the items
    ''' ["no tour", "A", "B"] and tourids [0, 3, 7].
    ''' </summary>
    Private Sub refreshtours()

        Dim tourmatches() As cServerDataSet.TOURSRow
        Dim numtourmatches As Integer
        Dim index As Integer

        ' Clear the selection before the items so no stale index refers to the old list.
        SListBox1.SelectedIndex = -1
        SListBox1.Items.Clear()

        tourmatches = servers(servercontext).serverdataset.TOURS.Select("deviceid=" & deviceid, "name ASC")
        numtourmatches = UBound(tourmatches) + 1
        ' ReDim takes an upper bound, so numtourmatches + 1 slots are made, one for the "no tour"
        ' entry and one per tour.
        ReDim tourids(numtourmatches)
        tourids(0) = 0
        SListBox1.Items.Add(notourtext)
        For index = 0 To numtourmatches - 1
            tourids(index + 1) = tourmatches(index).id
            SListBox1.Items.Add(tourmatches(index).name)
        Next

    End Sub

    Private Sub SButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton3.Click

        Dim tourname As String
        Dim args(3) As String

        If Not GetCameraPermission(False, servercontext, deviceid, CameraPermissions.CAN_DO_PTZTOUR) Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        ' A Nothing result is treated as cancel. The list is not changed here.
        tourname = InputBox(Me, GetText(Name, 12), GetText(Name, 13), "NORTEVIO Security", "", 20, IcImageBox1.Image, False, ControlChars.NullChar, True)
        If tourname Is Nothing Then Exit Sub

        args(0) = "ptztour"
        args(1) = "add"
        args(2) = deviceid
        args(3) = tourname
        If commanders(servercontext).SendCommand(args, 0, False, 0, False) = -1 Then MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)

    End Sub

    Private Sub SButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton4.Click

        Dim fedit As fEditTour
        Dim tourid As Integer
        Dim tourdata As String
        Dim tourrandom As Integer
        Dim tourresumetime As Integer
        Dim tourmatches() As cServerDataSet.TOURSRow
        Dim args(6) As String

        ' Index < 1 rejects both no selection and the "no tour" entry, which has no tour row to
        ' edit.
        If SListBox1.SelectedIndex < 1 Then
            MsgBox2(Me, GetText(Name, 9), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        If Not GetCameraPermission(False, servercontext, deviceid, CameraPermissions.CAN_DO_PTZTOUR) Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        tourid = tourids(SListBox1.SelectedIndex)

        tourdata = String.Empty

        tourmatches = servers(servercontext).serverdataset.TOURS.Select("id=" & tourid)

        fedit = New fEditTour
        ' The dialog is seeded with the row's current name, resume time and random flag.
        fedit.Setup(servercontext, deviceid, tourid, tourmatches(0).name, tourmatches(0).resumetime, tourmatches(0).random)
        If fedit.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tourdata = fedit.tourdata
            tourresumetime = fedit.tourresumetime
            tourrandom = fedit.tourrandom
        End If
        fedit.Dispose()

        ' tourdata is only filled when the dialog returns OK, so an empty value means nothing is
        ' sent.
        If tourdata = String.Empty Then Exit Sub


        args(0) = "ptztour"
        args(1) = "update"
        ' Argument order is tourid, deviceid, data, resume time, random flag; numbers are
        ' converted to strings by assignment.
        args(2) = tourid
        args(3) = deviceid
        args(4) = tourdata
        args(5) = tourresumetime
        args(6) = tourrandom
        If commanders(servercontext).SendCommand(args, 0, False, 0, False) = -1 Then MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)

    End Sub

    Private Sub SButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton5.Click

        Dim tourid As Integer
        Dim args(3) As String

        ' Same rule as editing: the "no tour" entry cannot be removed.
        If SListBox1.SelectedIndex < 1 Then
            MsgBox2(Me, GetText(Name, 9), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        If Not GetCameraPermission(False, servercontext, deviceid, CameraPermissions.CAN_DO_PTZTOUR) Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        ' The user must confirm; answering No sends nothing.
        If MsgBox2(Me, GetText(Name, 8), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then Exit Sub

        tourid = tourids(SListBox1.SelectedIndex)

        args(0) = "ptztour"
        args(1) = "remove"
        args(2) = tourid
        args(3) = deviceid
        If commanders(servercontext).SendCommand(args, 0, False, 0, False) = -1 Then MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)

    End Sub

    Private Sub SButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SButton1.Click

        Dim tourid As Integer
        Dim actionmatches() As cServerDataSet.TOURACTIONSRow
        Dim args(6) As String

        ' Unlike edit and remove, index 0 is accepted here, so id 0 is sent without the
        ' tour-action check.
        If SListBox1.SelectedIndex = -1 Then
            MsgBox2(Me, GetText(Name, 9), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
        Else
            tourid = tourids(SListBox1.SelectedIndex)

            If tourid > 0 Then
                actionmatches = servers(servercontext).serverdataset.TOURACTIONS.Select("tourid=" & tourid)
                ' A real tour with no TOURACTIONS rows is refused before any command is sent.
                If UBound(actionmatches) = -1 Then
                    MsgBox2(Me, GetText(Name, 10), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If
            End If

            args(0) = "ptz"
            args(1) = "runtour"
            args(2) = deviceid
            args(3) = tourid
            args(4) = admin.userid
            args(5) = admin.userinternalid
            args(6) = ptzpriority
            If commanders(servercontext).SendCommand(args, 0, False, 0, False) = -1 Then
                MsgBox2(Me, GetText("common", 2), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                Exit Sub
            Else
                ' Setting DialogResult closes the modal dialog, and only after the command was
                ' sent without error.
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If

    End Sub

    Private Sub UcPanelButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton1.Click

        ' Shows an informational message; nothing else changes.
        MsgBox2(Me, GetText(Name, 14), MsgBoxStyle.Information, "NORTEVIO Security", 0)

    End Sub
End Class
