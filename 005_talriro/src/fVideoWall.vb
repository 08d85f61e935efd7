' A Windows form for running a video wall: it lays out the monitor grid, assigns cameras to
' monitor slots, saves and replays named views, and cycles through views automatically. The grid's
' size comes from the SYSTEM2 rows of the administrator dataset, and monitor states come from the
' VIDEOWALL rows. Camera changes are sent as string commands through galvefen.commander, and the
' current slot contents are loaded into the wall control by MediaRefresh. Views and auto modes are
' stored through galvefen.observerdata, and every query result goes into the shared
' galvefen.observerset. The id arrays are rebuilt in the same order as the list controls, so a
' selected index is also an index into its id array.
Imports solrenor
Imports ixleza

Public Class fVideoWall
    Inherits telmevia.fSkin
    ''' <summary>
    ''' Raised on a double-click of a filled slot, with a zero-based server context (the stored
    ''' server id minus one) and the device id.
    ''' </summary>
    Public Event Hotspot(ByVal servercontext As Int16, ByVal deviceid As Int16)
    ''' <summary>
    ''' View ids in the order of SListBox1's items, rebuilt by refreshvideowallviews, so
    ''' SListBox1.SelectedIndex indexes straight into this array.
    ''' </summary>
    Dim videowallviewids() As Integer
    ''' <summary>
    ''' Auto-mode ids in the order of SComboBox1's items, rebuilt by refreshwallautomodes.
    ''' </summary>
    Dim videowallautomodeids() As Integer
    ''' <summary>
    ''' The auto mode started last, or Nothing if none has started; resetautomode closes it but
    ''' leaves the reference set.
    ''' </summary>
    Dim videowallautomode As cVideoWallAutoMode

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' A servercontext of -1 means the server the viewer already shows; the viewer reloads only
    ''' when the callback concerns that server.
    ''' </summary>
    Public Sub DeviceCallback(ByVal servercontext As Int16, ByVal deviceid As Int16)

        Dim tservercontext As Int16

        If servercontext = -1 Then
            tservercontext = UcDeviceViewer1.servercontext
        Else
            tservercontext = servercontext
        End If

        ' Returns when no server is open, or when the callback names a server other than the one
        ' shown.
        If (tservercontext = -1) Or (UcDeviceViewer1.servercontext <> tservercontext) Then
            Return
        End If

        UcDeviceViewer1.OpenServer(tservercontext, False, True)

    End Sub

    ''' <summary>
    ''' Mode is applied before monitors, because SetMode rebuilds the grid that SetMonitor then
    ''' fills.
    ''' </summary>
    Public Sub DimensionRefresh()
        refreshvideowallmode()
        refreshvideowallmonitors()
        Return
    End Sub

    Public Sub MonitorRefresh(ByVal monitor As Integer)
        ' Uses the first VIDEOWALL row whose id matches the monitor number to set that monitor's
        ' active flag and submode.
        Dim monitors() As solrenoron.cAdministratorDataSet.VIDEOWALLRow = _
            galvefen.administratordataset.VIDEOWALL.Select("id=" & cConvert.ToString(monitor))
        UcVideoWall1.SetMonitor(monitor, monitors(0).active, monitors(0).submode)
        Return
    End Sub

    ''' <summary>
    ''' Loads slot contents into the wall control, wrapped in BeginUpdate/EndUpdate; an empty
    ''' viewdata string changes nothing.
    ''' </summary>
    Public Sub MediaRefresh(ByVal viewdata As String, ByVal version As Integer)
        If viewdata = "" Then
            Return
        End If

        Dim screencount As Integer
        Dim deviceid As Int16
        Dim serverid As Int16

        Dim x As Integer
        Dim i, j As Integer
        ' The fields come in pairs, device id first and server id second; SetDevice takes them in
        ' that order, while GetDevice elsewhere hands back server first.
        Dim pdata() As String = mStrings.ASplit(0, viewdata)

        ' Version 0 has 4 slots per screen (8 fields); any other version has 9 slots (18 fields).
        ' For example, 16 fields in version 0 give 2 screens, filling slots (1,1)…(1,4) and then
        ' (2,1)…(2,4).
        If version = 0 Then
            ' Division with "/" yields a Double that is rounded on assignment to Integer, so a
            ' field count that is not a whole multiple of 8 can round up.
            screencount = (UBound(pdata) + 1) / 8

            UcVideoWall1.BeginUpdate()
            For i = 0 To screencount - 1
                For j = 0 To 3
                    ' x moves on by one pair per slot across all screens and is never reset
                    ' between screens.
                    deviceid = cConvert.ToShort(pdata(x)) : serverid = cConvert.ToShort(pdata(x + 1))
                    UcVideoWall1.SetDevice(i + 1, j + 1, deviceid, serverid)
                    x += 2
                Next j
            Next i
            UcVideoWall1.EndUpdate()
        Else
            screencount = (UBound(pdata) + 1) / 18
            UcVideoWall1.BeginUpdate()
            For i = 0 To screencount - 1
                For j = 0 To 8
                    deviceid = cConvert.ToShort(pdata(x)) : serverid = cConvert.ToShort(pdata(x + 1))
                    UcVideoWall1.SetDevice(i + 1, j + 1, deviceid, serverid)
                    x += 2
                Next j
            Next i
            UcVideoWall1.EndUpdate()
        End If
        Return
    End Sub

    ''' <summary>
    ''' The handler is removed before Close so the closing form gets no further AutoChange calls.
    ''' </summary>
    Private Sub fVideoWall_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If videowallautomode IsNot Nothing Then
            RemoveHandler videowallautomode.AutoChange, AddressOf autochangehandler
            videowallautomode.Close()
        End If
    End Sub

    ''' <summary>
    ''' The loads run in order: the grid mode first, then monitor states, then the saved views and
    ''' auto modes, and last a request to the server to resend slot contents.
    ''' </summary>
    Private Sub fVideoWall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        galvefen.LoadTexts(Me)

        UcDeviceViewer1.AutoOpenServer()
        refreshvideowallmode()
        refreshvideowallmonitors()
        refreshvideowallviews()
        refreshwallautomodes()
        videowallmediarefresh()
        Return
    End Sub

    Private Sub refreshvideowallmode()
        Dim dselectedwidth As Integer
        Dim dselectedheight As Integer

        Dim newwidth As Integer
        Dim newheight As Integer

        Dim resized As Boolean
        ' Reads the first VIDEOWALLCOLUMNS and VIDEOWALLROWS entries as integers to set the grid
        ' size.
        Dim systemrows() As solrenoron.cAdministratorDataSet.SYSTEM2Row = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLCOLUMNS'")
        Dim videowallcolumns As Integer = cConvert.ToInteger(systemrows(0).value)
        systemrows = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLROWS'")
        Dim videowallrows As Integer = cConvert.ToInteger(systemrows(0).value)

        UcVideoWall1.SetMode(videowallcolumns, videowallrows)

        ' The form only grows. If the wall plus a 16-pixel margin scaled for DPI is wider than
        ' SPanel1, the form widens by the shortfall. For example, a wall 900 wide with factor 1
        ' against a panel 800 wide adds 116.
        If (UcVideoWall1.Width + 16 * (galvefen.monitordpixfactor)) > SPanel1.Width Then
            dselectedwidth = UcVideoWall1.Width + 16 * (galvefen.monitordpixfactor) - SPanel1.Width
            newwidth = Me.Width + dselectedwidth
            ' The width is capped at 50 pixels under the horizontal resolution held in
            ' galvefen.monitorhresolution.
            If newwidth > galvefen.monitorhresolution - 50 Then
                newwidth = galvefen.monitorhresolution - 50
            End If
            Me.Width = newwidth
            resized = True
        End If

        If (UcVideoWall1.Height + 16 * (galvefen.monitordpiyfactor)) > SPanel1.Height Then
            dselectedheight = UcVideoWall1.Height + 16 * (galvefen.monitordpiyfactor) - SPanel1.Height
            newheight = Me.Height + dselectedheight

            ' The height is capped at 20 pixels under the height of the primary screen's working
            ' area, so the wall may still overflow after the cap.
            If newheight > Screen.PrimaryScreen.WorkingArea.Height - 20 Then
                newheight = Screen.PrimaryScreen.WorkingArea.Height - 20
            End If
            Me.Height = newheight
            resized = True
        End If

        ' The form is re-centred only when a resize happened.
        If resized Then galvefen.CenterParentAdjusted(Nothing, Me)
        ' Centres the wall in Panel1 and pins it to 0 when the wall is larger than the panel.
        Dim xoffset As Integer = (Panel1.Width - UcVideoWall1.Width) / 2
        Dim yoffset As Integer = (Panel1.Height - UcVideoWall1.Height) / 2
        If xoffset < 0 Then xoffset = 0
        If yoffset < 0 Then yoffset = 0

        UcVideoWall1.Location = New Point(xoffset, yoffset)

        Return
    End Sub

    ''' <summary>
    ''' Select with no filter returns every VIDEOWALL row; an empty table leaves UBound at -1, so
    ''' the loop is skipped.
    ''' </summary>
    Private Sub refreshvideowallmonitors()

        Dim videowallrows() As solrenoron.cAdministratorDataSet.VIDEOWALLRow = galvefen.administratordataset.VIDEOWALL.Select
        Dim ctr As Integer

        UcVideoWall1.BeginUpdate()
        For ctr = 0 To UBound(videowallrows)
            UcVideoWall1.SetMonitor(videowallrows(ctr).id, videowallrows(ctr).active, videowallrows(ctr).submode)
        Next ctr
        UcVideoWall1.EndUpdate()

        Return
    End Sub

    ''' <summary>
    ''' Rebuilds the list and the id array together from one sorted result, keeping their indexes
    ''' aligned.
    ''' </summary>
    Private Sub refreshvideowallviews()

        Dim collector As New List(Of Integer)

        SListBox1.Items.Clear()
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM VIDEOWALLVIEWS")
        ' The sort on column 1 runs before reading, so ids are gathered in the same order as the
        ' names shown.
        galvefen.observerset.TextSort(1)

        SListBox1.BeginUpdate()
        ' galvefen.observerset is a shared field read again on each pass. No RunResult may run
        ' inside this loop.
        Do While galvefen.observerset.Read
            collector.Add(cConvert.ToInteger(galvefen.observerset.Item(0)))
            SListBox1.Items.Add(galvefen.observerset.Item(1))
        Loop
        SListBox1.EndUpdate()

        ' The id array is replaced only after the read loop, so until then it still matches the
        ' list's old contents.
        videowallviewids = collector.ToArray

        Return
    End Sub

    ''' <summary>
    ''' Routes the chosen camera to the selected slot; a SelectedMonitor of 0 means no slot is
    ''' selected.
    ''' </summary>
    Private Sub UcDeviceViewer1_DeviceSelected(ByVal index As Integer) Handles UcDeviceViewer1.DeviceSelected
        If UcVideoWall1.SelectedMonitor = 0 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 14), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        Dim tservercontext As Short = UcDeviceViewer1.servercontext
        Dim tdeviceid As Short = UcDeviceViewer1.GetDevice(index)
        ' Server ids in commands and stored views are the viewer's context plus one, which leaves
        ' 0 free to mean an empty slot.
        Dim retval As Integer = videowallmediaswitch(UcVideoWall1.SelectedMonitor, UcVideoWall1.SelectedSubMonitor, tservercontext + 1, tdeviceid)
        If retval < 0 Then
            galvefen.MsgBox2(Me, galvefen.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        videowallmediarefresh()
        Return
    End Sub

    ''' <summary>
    ''' Opens the server picker; on cancel the context becomes -1 and the viewer is left alone.
    ''' </summary>
    Private Sub UcDeviceViewer1_ServerList() Handles UcDeviceViewer1.ServerList
        Dim tservercontext As Short
        Dim fSV As New fServers
        fSV.Setup()

        ' The dialog's servercontext is read before Dispose, which comes right after.
        If fSV.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tservercontext = fSV.servercontext
        Else
            tservercontext = -1
        End If
        fSV.Dispose()

        If tservercontext > -1 Then
            UcDeviceViewer1.OpenServer(tservercontext, False, False)
        End If
        Return
    End Sub

    Private Sub SButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton2.Click
        Me.Close()
        Return
    End Sub

    Private Sub UcPanelButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton1.Click
        If SListBox1.SelectedIndex = -1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 8), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If
        openvideowallviewcore()
        Return
    End Sub

    ''' <summary>
    ''' Replays the stored view selected in SListBox1, one slot switch per row, ordered by monitor
    ''' and then submonitor. With silent set, errors are not shown and the final refresh also runs
    ''' silently.
    ''' </summary>
    Private Sub openvideowallviewcore(Optional ByVal silent As Boolean = False)
        Dim retval As Integer
        Dim tserverid As Int16
        Dim tmonitor As Integer
        Dim tsubmonitor As Integer
        Dim tvideodeviceid As Int16

        ' Relies on SListBox1 having a selection; callers make sure of this, either by checking or
        ' by setting SelectedIndex first.
        Dim viewid As Integer = videowallviewids(SListBox1.SelectedIndex)
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM VIDEOWALLVIEWDEVICES WHERE id=" & _
                                                     cConvert.ToString(viewid) & _
                                                     " ORDER BY monitor,submonitor")
        ' Row columns 1 to 4 hold monitor, submonitor, server id and device id; column 0 is the
        ' view id used in the filter.
        Do While galvefen.observerset.Read
            tmonitor = cConvert.ToInteger(galvefen.observerset.Item(1))
            tsubmonitor = cConvert.ToInteger(galvefen.observerset.Item(2))
            tserverid = cConvert.ToShort(galvefen.observerset.Item(3))
            tvideodeviceid = cConvert.ToShort(galvefen.observerset.Item(4))
            retval = videowallmediaswitch(tmonitor, tsubmonitor, tserverid, tvideodeviceid)
            ' The first failing switch stops the replay, leaving the slots before it already
            ' switched.
            If retval < 0 Then
                Exit Do
            End If
        Loop

        ' A view with no rows leaves retval at 0, which counts as success. In silent mode the
        ' refresh is still sent after a failure.
        If (Not silent) And (retval < 0) Then
            galvefen.MsgBox2(Me, galvefen.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        videowallmediarefresh(silent)
        Return
    End Sub

    ''' <summary>
    ''' Saves the wall's current slot contents as a new named view. A cancelled name prompt returns
    ''' Nothing and nothing is written.
    ''' </summary>
    Private Sub UcPanelButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton2.Click
        Dim monitor As Integer
        Dim canswitch As Boolean
        Dim submonitors As Integer
        Dim deviceid As Integer
        Dim deviceserverid As Short
        Dim monitorreturn As Integer

        Dim viewname As String = galvefen.InputBox(Me, galvefen.GetText(Me.Name, 10), galvefen.GetText(Me.Name, 11), "NORTEVIO Security", "", 50, IcImageBox1.Image, False, Nothing, True)
        If viewname Is Nothing Then
            Return
        End If

        ' The new id is taken before the atomic block opens.
        Dim viewid As Integer = galvefen.GetNewValue("VIDEOWALLVIEWS", "id")

        ' The loop covers the product of the two values GetMode returns, one pass per monitor,
        ' with monitors numbered from 1.
        UcVideoWall1.GetMode(monitor, submonitors)

        ' The view row and all its device rows are written between EnsureAtomicStart and
        ' EnsureAtomicStop.
        galvefen.observerdata.EnsureAtomicStart()
        galvefen.observerdata.RunOnce("INSERT INTO VIDEOWALLVIEWS(id,name) VALUES(" & _
                                 cConvert.ToString(viewid) & "," & _
                                 "'" & viewname.Replace("'", "''") & "')")

        ' Only monitors that report canswitch are saved.
        For x = 0 To monitor * submonitors - 1
            UcVideoWall1.GetMonitor(x + 1, canswitch, monitorreturn)
            If canswitch Then
                ' A monitor reporting 1 is stored as a single slot with submonitor 0. Otherwise it
                ' is stored as submonitors 1 to n, so a monitor reporting 4 gives rows 1 to 4, and
                ' one reporting 0 saves nothing.
                If monitorreturn = 1 Then
                    UcVideoWall1.GetDevice(x + 1, 0, deviceserverid, deviceid)
                    ' A server id of 0 marks an empty slot, which is left out of the view.
                    If deviceserverid > 0 Then
                        galvefen.observerdata.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES(id,monitor,submonitor,serverid,deviceid) VALUES(" & _
                                                  cConvert.ToString(viewid) & "," & _
                                                  cConvert.ToString(x + 1) & "," & "0" & "," & _
                                                  cConvert.ToString(deviceserverid) & "," & _
                                                  cConvert.ToString(deviceid) & ")")
                    End If
                Else
                    For y = 0 To monitorreturn - 1
                        UcVideoWall1.GetDevice(x + 1, y + 1, deviceserverid, deviceid)
                        If deviceserverid > 0 Then
                            galvefen.observerdata.RunOnce("INSERT INTO VIDEOWALLVIEWDEVICES(id,monitor,submonitor,serverid,deviceid) VALUES(" & _
                                                      cConvert.ToString(viewid) & "," & _
                                                      cConvert.ToString(x + 1) & "," & _
                                                      cConvert.ToString(y + 1) & "," & _
                                                      cConvert.ToString(deviceserverid) & "," & _
                                                      cConvert.ToString(deviceid) & ")")
                        End If
                    Next
                End If
            End If
        Next
        galvefen.observerdata.EnsureAtomicStop()
        refreshvideowallviews()
        galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 12), MsgBoxStyle.Information, "NORTEVIO Security", Nothing)
        Return
    End Sub

    ''' <summary>
    ''' Deletes the selected view after confirmation: first the auto-mode actions that point at it,
    ''' then its device rows, then the view itself, all inside one atomic block.
    ''' </summary>
    Private Sub UcPanelButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton3.Click
        Dim viewid As Integer
        If SListBox1.SelectedIndex = -1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 8), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        If galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 13), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", Nothing) = _
            MsgBoxResult.No Then
            Return
        End If

        viewid = videowallviewids(SListBox1.SelectedIndex)
        galvefen.observerdata.EnsureAtomicStart()
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLAUTOMODEACTIONS WHERE viewid=" & cConvert.ToString(viewid))
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLVIEWDEVICES WHERE id=" & cConvert.ToString(viewid))
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLVIEWS WHERE id=" & cConvert.ToString(viewid))
        galvefen.observerdata.EnsureAtomicStop()
        refreshvideowallviews()
        Return
    End Sub

    ''' <summary>
    ''' Sends an open command when the slot has a server and permission is granted; otherwise it
    ''' sends a close command for that slot.
    ''' </summary>
    Private Function videowallmediaswitch(ByVal monitor As Integer, ByVal submonitor As Integer, ByVal serverid As Int16, _
                                          ByVal deviceid As Int16) As Integer

        Dim values() As String
        ' A server id of 0 or less turns the call into a close, which UcPanelButton4 uses to clear
        ' a slot.
        Dim canswitch As Boolean = (serverid > 0)
        ' The permission check takes the zero-based context, hence serverid minus one.
        If canswitch Then canswitch = galvefen.GetCameraPermission(False, serverid - 1, deviceid, Nothing)

        ' For example, monitor 2, submonitor 3, server 1 and device 7 give videowall media open 2
        ' 3 1 7.
        If canswitch Then
            values = {"videowall", "media", "open", _
                      cConvert.ToString(monitor), cConvert.ToString(submonitor), cConvert.ToString(serverid), cConvert.ToString(deviceid)}
        Else
            values = {"videowall", "media", "close", _
                      cConvert.ToString(monitor), cConvert.ToString(submonitor)}
        End If

        ' Callers treat a negative return as failure.
        Return galvefen.commander.SendCommand(values, 0, False, 0, False)
    End Function

    ''' <summary>
    ''' Asks the server to resend the wall's media state. Only a return of exactly -1 is reported,
    ''' and silent suppresses the message.
    ''' </summary>
    Private Sub videowallmediarefresh(Optional ByVal silent As Boolean = False)
        Dim values() As String = {"videowall", "media", "refresh"}
        Dim retval As Integer = galvefen.commander.SendCommand(values, 0, False, 0, False)
        If retval = -1 Then
            If silent Then Return
            galvefen.MsgBox2(Me, galvefen.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

    End Sub

    ''' <summary>
    ''' Clears the selected slot by switching it with server 0.
    ''' </summary>
    Private Sub UcPanelButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcPanelButton4.Click
        Dim retval As Integer
        If UcVideoWall1.SelectedMonitor = 0 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 14), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If
        retval = videowallmediaswitch(UcVideoWall1.SelectedMonitor, UcVideoWall1.SelectedSubMonitor, 0, 0)
        If retval < 0 Then
            galvefen.MsgBox2(Me, galvefen.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        videowallmediarefresh()
        Return
    End Sub

    ''' <summary>
    ''' When no monitor is selected, serverid and deviceid stay 0, so no event is raised.
    ''' </summary>
    Private Sub UcVideoWall1_MonitorDoubleClickEx() Handles UcVideoWall1.MonitorDoubleClickEx
        Dim deviceid As Int16
        Dim serverid As Int16

        If UcVideoWall1.SelectedMonitor > 0 Then
            UcVideoWall1.GetDevice(UcVideoWall1.SelectedMonitor, UcVideoWall1.SelectedSubMonitor, _
                                   serverid, deviceid)
        End If
        If (serverid > 0) And (deviceid > 0) Then
            ' Passes the stored server id minus one, the viewer's context numbering, to the
            ' Hotspot event.
            RaiseEvent Hotspot(serverid - 1, deviceid)
        End If

        Return
    End Sub

    ''' <summary>
    ''' Works like refreshvideowallviews, for the auto-mode combo box and videowallautomodeids.
    ''' </summary>
    Private Sub refreshwallautomodes()
        Dim collector As New List(Of Integer)

        SComboBox1.Items.Clear()
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM VIDEOWALLAUTOMODES")
        galvefen.observerset.TextSort(1)

        Do While galvefen.observerset.Read
            collector.Add(cConvert.ToInteger(galvefen.observerset.Item(0)))
            SComboBox1.Items.Add(galvefen.observerset.Item(1))
        Loop

        videowallautomodeids = collector.ToArray
        Return
    End Sub

    ''' <summary>
    ''' Creates an empty auto mode, selects it and opens its editor through SButton5.
    ''' </summary>
    Private Sub SButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton4.Click
        Dim modename As String = galvefen.InputBox(Me, galvefen.GetText(Me.Name, 21), galvefen.GetText(Me.Name, 22), "NORTEVIO Security", "", 50, IcImageBox2.Image, False, Nothing, True)
        If modename Is Nothing Then
            Return
        End If

        Dim modeid As Integer = galvefen.GetNewValue("VIDEOWALLAUTOMODES", "id")
        galvefen.observerdata.RunOnce("INSERT INTO VIDEOWALLAUTOMODES(id,name) VALUES(" & _
                                 cConvert.ToString(modeid) & "," & _
                                 "'" & modename.Replace("'", "''") & "')")
        refreshwallautomodes()
        ' Selection goes by name, so with duplicate names the first matching item in sorted order
        ' is chosen.
        SComboBox1.SelectedItem = modename
        SButton5.PerformClick()

        Return
    End Sub

    ''' <summary>
    ''' Opens the editor for the selected mode. On OK the mode's actions are replaced by the
    ''' returned views and delays.
    ''' </summary>
    Private Sub SButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton5.Click
        If SComboBox1.SelectedIndex = -1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 23), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        Dim modeid As Integer = videowallautomodeids(SComboBox1.SelectedIndex)
        Dim fVWAM As New fVideoWallAutoMode
        fVWAM.Setup(modeid)

        Dim viewidlist As List(Of Integer)
        Dim delaylist As List(Of Integer)
        ' The lists are read before Dispose; a cancelled dialog leaves them Nothing and nothing
        ' changes.
        If fVWAM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            viewidlist = fVWAM.viewidlist
            delaylist = fVWAM.delaylist
        Else
            viewidlist = Nothing
            delaylist = Nothing
        End If
        fVWAM.Dispose()

        If viewidlist Is Nothing Then
            Return
        End If

        ' Deletes all of the mode's actions and rewrites them in list order, numbering actionid
        ' from 1. delaylist must hold at least as many entries as viewidlist.
        galvefen.observerdata.EnsureAtomicStart()
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLAUTOMODEACTIONS WHERE modeid=" & cConvert.ToString(modeid))
        For x = 0 To viewidlist.Count - 1
            galvefen.observerdata.RunOnce("INSERT INTO VIDEOWALLAUTOMODEACTIONS(modeid,actionid,viewid,delay) VALUES(" & _
                                     cConvert.ToString(modeid) & "," & _
                                     cConvert.ToString(x + 1) & "," & _
                                     cConvert.ToString(viewidlist(x)) & "," & _
                                     cConvert.ToString(delaylist(x)) & ")")

        Next x
        galvefen.observerdata.EnsureAtomicStop()

        Return
    End Sub

    ''' <summary>
    ''' After confirmation, stops the mode if it is the one running, then deletes its actions and
    ''' the mode in one atomic block.
    ''' </summary>
    Private Sub SButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton6.Click
        Dim modeid As Integer
        If SComboBox1.SelectedIndex = -1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 23), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        If galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 24), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", Nothing) = _
            MsgBoxResult.No Then
            Return
        End If

        modeid = videowallautomodeids(SComboBox1.SelectedIndex)
        resetautomode(modeid)
        galvefen.observerdata.EnsureAtomicStart()
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLAUTOMODEACTIONS WHERE modeid=" & cConvert.ToString(modeid))
        galvefen.observerdata.RunOnce("DELETE FROM VIDEOWALLAUTOMODES WHERE id=" & cConvert.ToString(modeid))
        galvefen.observerdata.EnsureAtomicStop()
        refreshwallautomodes()
        Return
    End Sub

    ''' <summary>
    ''' Starts the selected mode after stopping any mode already running.
    ''' </summary>
    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        If SComboBox1.SelectedIndex = -1 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 23), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        ' A modeid of 0 makes resetautomode stop whatever mode is running.
        resetautomode(0)
        Dim modeid As Integer = videowallautomodeids(SComboBox1.SelectedIndex)

        videowallautomode = New cVideoWallAutoMode(modeid)
        AddHandler videowallautomode.AutoChange, AddressOf autochangehandler

        ' A Read result of 0 aborts with a message, which leaves SButton3 disabled.
        If videowallautomode.Read() = 0 Then
            galvefen.MsgBox2(Me, galvefen.GetText(Me.Name, 25), MsgBoxStyle.Critical, "NORTEVIO Security", Nothing)
            Return
        End If

        videowallautomode.Run()
        ' The pause toggle is enabled only after Run, so SButton3_Click always has a started mode
        ' to act on.
        SButton3.Enabled = True
        Return
    End Sub

    ''' <summary>
    ''' A checked SButton3 pauses the running mode, and an unchecked one resumes it.
    ''' </summary>
    Private Sub SButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton3.Click
        If SButton3.Checked Then
            videowallautomode.Break()
        Else
            videowallautomode.Resume()
        End If
        Return
    End Sub

    ''' <summary>
    ''' A modeid of 0 or less stops any running mode; a positive modeid stops it only when that mode
    ''' is the one running. Stopping unchecks and disables SButton3.
    ''' </summary>
    Private Sub resetautomode(ByVal modeid As Integer)
        If videowallautomode Is Nothing Then Return
        If (modeid > 0) AndAlso (modeid <> videowallautomode.automodeid) Then
            Return
        End If

        ' The handler is detached before Close so no view change arrives after the stop.
        RemoveHandler videowallautomode.AutoChange, AddressOf autochangehandler
        videowallautomode.Close()

        SButton3.Checked = False : SButton3.Enabled = False
        Return
    End Sub

    ''' <summary>
    ''' Applies a view chosen by the running auto mode: it maps the view id to its list index,
    ''' selects that entry and replays it silently.
    ''' </summary>
    Private Sub autochangehandler(ByVal viewid As Integer)
        Dim selectedindex As Integer = System.Array.IndexOf(videowallviewids, viewid)
        ' An id missing from the list is ignored, for example a view deleted after the mode
        ' started.
        If selectedindex = -1 Then Return

        SListBox1.SelectedIndex = selectedindex
        ' openvideowallviewcore reads SelectedIndex, which is why the list selection is set first.
        openvideowallviewcore(True)
        Return
    End Sub

End Class
