Option Explicit On

Imports System.IO
Imports TelmeVia
Imports TalriRo
Imports ATSAdministration
Imports IxleZa
Imports DradeDex
Imports ATSReplay
Imports RalbeRel
Imports PelbeRa
Imports SolreNor
Imports SolreNoron
Imports RalvoTra
Imports JaldeRex


Partial Public Class fObserver
    Inherits fSkin

#Region "workspace"

    '---------------------------------------------------------------------------------------
    ' procedure : saveworkspace
    ' purpose : store name as workspace to database observer
    '---------------------------------------------------------------------------------------
    Private Sub saveworkspace(ByVal name As String, ByVal count As Integer)
        Dim workspace As Integer
        Dim newworkspace As Boolean
        Dim viewtype As Integer
        Dim viewid As Integer
        Dim viewstacked As Integer
        Dim viewinfo As Integer
        Dim paramobj As Object
        Dim attached As Boolean
        Dim layoutspec As String
        Dim viewlayerform As fLiveView
        Dim mapviewstate As Integer
        Dim mapviewid As Integer

        ' open database
        ats.observerset = ats.observerdata.RunResult("SELECT id FROM WORKSPACE WHERE name='" & name.Replace("'", "''") & "'")

        ' Looks up the workspace by name, doubling single quotes so a name that contains one still
        ' matches. An existing row's id is reused; otherwise a fresh id is taken from
        ' ats.GetNewValue for a new row.
        If ats.observerset.Read Then
            workspace = cConvert.ToInteger(ats.observerset.Item(0))
            newworkspace = False
        Else
            workspace = ats.GetNewValue("WORKSPACE", "id")
            newworkspace = True
        End If

        ' Only a new name counts against the limit, so an existing workspace can still be
        ' overwritten when count equals MAXWORKSPACES. The exit comes before EnsureAtomicStart, so
        ' nothing is written and no atomic block is left open.
        If newworkspace = True And count = MAXWORKSPACES Then ' workspace can not be saved
            Exit Sub
        End If

        ' paramobj is cleared once before the live windows fill it through GetViewInfo.
        paramobj = Nothing
        ' Every write from here to the EnsureAtomicStop at the end falls between this call and
        ' that one, and no path returns in between.
        ats.observerdata.EnsureAtomicStart()

        ' Overwriting keeps the id and deletes all of its items. Items for windows that are closed
        ' now therefore disappear, and the items of the open windows are inserted again below.
        If newworkspace = False Then
            ats.observerdata.RunOnce("UPDATE WORKSPACE SET name='" & name.Replace("'", "''") & "' WHERE id=" & cConvert.ToString(workspace))
            ats.observerdata.RunOnce("DELETE FROM WORKSPACEITEM WHERE spaceid=" & cConvert.ToString(workspace))
        Else
            ' A new workspace is never the startup one (startup 0). workspacetimer_Tick loads the
            ' row whose startup is 1.
            ats.observerdata.RunOnce("INSERT INTO WORKSPACE(id,name,startup) VALUES(" & cConvert.ToString(workspace) & ",'" & name.Replace("'", "''") & "',0)")
        End If

        'Live1
        If liveformopen1 = True Then
            ' The view variables are shared by all four live blocks, so each block resets them. A
            ' view type other than 1 or 5 is stored as 0 with id 0.
            viewtype = 0
            viewid = 0
            viewstacked = 0
            liveform1.GetViewInfo(viewinfo, paramobj, attached)

            ' GetViewInfo returns the window's liveviewtype as viewinfo. Type 1 is stored as
            ' paramlong1 1 and type 5 as 2, with the view data as paramlong2. Example: type 5 with
            ' data 12 stores 2 and 12. Event view (3), detail view (4) and no view (0) store 0 and
            ' 0.
            Select Case viewinfo
                Case 1
                    viewtype = 1
                    ' CType needs the view data to be an Integer for these view types.
                    viewid = CType(paramobj, Integer)
                Case 5
                    viewtype = 2
                    viewid = CType(paramobj, Integer)
            End Select

            ' The third value from GetViewInfo is the window's liveviewfull flag, stored as
            ' paramlong3 1 or 0.
            viewstacked = CInt(IIf(attached = True, 1, 0))

            ' Each row records one window. Item ids are 1 to 4 for the live windows, 5 for replay,
            ' 6 for the map, 7 for the main window and 8 for the buttons. Location, size and three
            ' item-specific numbers are stored with each.
            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",1,'LIVE1'," & cConvert.ToString(liveform1.Location.X) & "," & cConvert.ToString(liveform1.Location.Y) & "," & cConvert.ToString(liveform1.Size.Width) & "," & cConvert.ToString(liveform1.Size.Height) & "," & cConvert.ToString(viewtype) & "," & cConvert.ToString(viewid) & "," & cConvert.ToString(viewstacked) & ")"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'Live2
        If liveformopen2 = True Then
            ' Same steps as LIVE1, for the second live window with item id 2.
            viewtype = 0
            viewid = 0
            viewstacked = 0
            liveform2.GetViewInfo(viewinfo, paramobj, attached)

            Select Case viewinfo
                Case 1
                    viewtype = 1
                    viewid = CType(paramobj, Integer)
                Case 5
                    viewtype = 2
                    viewid = CType(paramobj, Integer)
            End Select

            viewstacked = CInt(IIf(attached = True, 1, 0))

            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",2,'LIVE2'," & cConvert.ToString(liveform2.Location.X) & "," & cConvert.ToString(liveform2.Location.Y) & "," & cConvert.ToString(liveform2.Size.Width) & "," & cConvert.ToString(liveform2.Size.Height) & "," & cConvert.ToString(viewtype) & "," & cConvert.ToString(viewid) & "," & cConvert.ToString(viewstacked) & ")"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'Live3
        If liveformopen3 = True Then
            ' Same steps as LIVE1, for the third live window with item id 3.
            viewtype = 0
            viewid = 0
            viewstacked = 0
            liveform3.GetViewInfo(viewinfo, paramobj, attached)

            Select Case viewinfo
                Case 1
                    viewtype = 1
                    viewid = CType(paramobj, Integer)
                Case 5
                    viewtype = 2
                    viewid = CType(paramobj, Integer)
            End Select

            viewstacked = CInt(IIf(attached = True, 1, 0))

            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",3,'LIVE3'," & cConvert.ToString(liveform3.Location.X) & "," & cConvert.ToString(liveform3.Location.Y) & "," & cConvert.ToString(liveform3.Size.Width) & "," & cConvert.ToString(liveform3.Size.Height) & "," & cConvert.ToString(viewtype) & "," & cConvert.ToString(viewid) & "," & cConvert.ToString(viewstacked) & ")"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'Live4
        If liveformopen4 = True Then
            ' Same steps as LIVE1, for the fourth live window with item id 4.
            viewtype = 0
            viewid = 0
            viewstacked = 0
            liveform4.GetViewInfo(viewinfo, paramobj, attached)

            Select Case viewinfo
                Case 1
                    viewtype = 1
                    viewid = CType(paramobj, Integer)
                Case 5
                    viewtype = 2
                    viewid = CType(paramobj, Integer)
            End Select

            viewstacked = CInt(IIf(attached = True, 1, 0))

            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",4,'LIVE4'," & cConvert.ToString(liveform4.Location.X) & "," & cConvert.ToString(liveform4.Location.Y) & "," & cConvert.ToString(liveform4.Size.Width) & "," & cConvert.ToString(liveform4.Size.Height) & "," & cConvert.ToString(viewtype) & "," & cConvert.ToString(viewid) & "," & cConvert.ToString(viewstacked) & ")"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'replay
        If replayformopen = True Then
            ' Replay keeps only its geometry, and its three parameters are always 0.
            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",5,'REPLAY'," & cConvert.ToString(replayform.Location.X) & "," & cConvert.ToString(replayform.Location.Y) & "," & cConvert.ToString(replayform.Size.Width) & "," & cConvert.ToString(replayform.Size.Height) & ",0,0,0)"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'map
        If mapformopen = True Then
            ' A pinned map's Parent is the map holder inside an fLiveView, and FindForm climbs to
            ' that window. Its Tag must convert to an integer. GetMapIndex returns the slot the
            ' map was pinned to. An unpinned map stores 0 and 0.
            If mapform.Parent IsNot Nothing Then
                viewlayerform = CType(mapform.Parent.FindForm(), fLiveView)
                mapviewstate = CInt(viewlayerform.Tag)
                mapviewid = viewlayerform.GetMapIndex
            Else
                mapviewstate = 0
                mapviewid = 0
            End If

            ' A minimized map is saved with all zeros, because the location a minimized form
            ' reports is not a usable restore position.
            If mapform.WindowState <> FormWindowState.Minimized Then
                layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",6,'MAP'," & cConvert.ToString(mapform.Location.X) & "," & cConvert.ToString(mapform.Location.Y) & "," & cConvert.ToString(mapform.Size.Width) & "," & cConvert.ToString(mapform.Size.Height) & "," & cConvert.ToString(mapviewstate) & "," & cConvert.ToString(mapviewid) & ",0)"
                ats.observerdata.RunOnce(layoutspec)
            Else
                layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",6,'MAP',0,0,0,0,0,0,0)"
                ats.observerdata.RunOnce(layoutspec)
            End If
        End If

        'main
        If Me.WindowState <> FormWindowState.Minimized Then
            ' The main window always gets a row, whether or not other windows are open. When it is
            ' minimized, its geometry is stored as zeros for the same reason as the map.
            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",7,'MAIN'," & cConvert.ToString(Me.Location.X) & "," & cConvert.ToString(Me.Location.Y) & "," & cConvert.ToString(Me.Size.Width) & "," & cConvert.ToString(Me.Size.Height) & ",0,0,0)"
            ats.observerdata.RunOnce(layoutspec)
        Else
            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" & cConvert.ToString(workspace) & ",7,'MAIN',0,0,0,0,0,0,0)"
            ats.observerdata.RunOnce(layoutspec)
        End If

        'buttons
        If buttonsformopen = True Then
            ' The buttons window stores only its location, with size 0. CheckBox1's state goes
            ' into paramlong1 as 1 or 0.
            layoutspec = "INSERT INTO WORKSPACEITEM(spaceid,itemid,itemname,locationx,locationy,sizewidth,sizeheight,paramlong1,paramlong2,paramlong3) VALUES(" + cConvert.ToString(workspace) + ",8,'BUTTONS'," + cConvert.ToString(buttonsform.Location.X) + "," + cConvert.ToString(buttonsform.Location.Y) + ",0,0," + IIf(buttonsform.CheckBox1.Checked, "1", "0") + ",0,0)"
            ats.observerdata.RunOnce(layoutspec)
        End If
        ' Closes the block opened by EnsureAtomicStart, after every item row has been written.
        ats.observerdata.EnsureAtomicStop()
    End Sub

    ''' <summary>
    ''' The setup form's save request is passed on unchanged. count is only compared with
    ''' MAXWORKSPACES.
    ''' </summary>
    Private Sub setupform_SaveWorkspace(ByVal name As String, ByVal count As Integer) Handles setupform.SaveWorkspace
        saveworkspace(name, count)
    End Sub

    ''' <summary>
    ''' The setup form's load request goes straight to loadworkspace with the chosen workspace id.
    ''' </summary>
    Private Sub setupform_LoadWorkspace(ByVal id As Integer) Handles setupform.LoadWorkspace
        loadworkspace(id)
    End Sub

    Private Sub workspacetimer_Tick(sender As Object, e As EventArgs) Handles workspacetimer.Tick
        Dim params(1) As String, id As Integer
        Dim monitor As Integer

        ' The timer is switched off first, so this start-up work runs only once.
        workspacetimer.Enabled = False

        ' A videowall of 0 means an ordinary station that restores a workspace. Any other value
        ' opens the monitor forms instead.
        If ats.admin.videowall = 0 Then
            ' ModifierKeys equals Keys.Shift only when Shift alone is held. Shift combined with
            ' Ctrl or Alt still loads the startup workspace.
            If Control.ModifierKeys <> Keys.Shift Then ' load startup workspace if shift key not pressed
                ats.observerset = ats.observerdata.RunResult("SELECT id FROM WORKSPACE WHERE startup=1")

                ' id stays 0 when no row has startup set, so nothing is loaded. If several rows
                ' match, only the first is read.
                If ats.observerset.Read Then
                    id = cConvert.ToInteger(ats.observerset.Item(0))
                End If

                If id > 0 Then
                    loadworkspace(id)
                End If
            End If

            ' The event refresh command is sent even when Shift skipped the workspace load.
            params(0) = "eventex"
            params(1) = "refresh"
            ats.commander.SendCommand(params, 0, False, 0, False)
        Else
            ' All eight slots are tried, and placemonitor skips those beyond the configured
            ' monitor count. videowalltimer starts only after the monitor forms exist.
            For monitor = 1 To 8
                placemonitor(monitor)
            Next
            videowalltimer.Enabled = True
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' procedure : placemonitor
    ' purpose : place new monitor at requested place
    '---------------------------------------------------------------------------------------
    Private Function placemonitor(ByVal monitor As Integer) As fMonitor
        Dim locx As Integer
        Dim locy As Integer
        Dim sizex As Integer
        Dim sizey As Integer

        ' Monitors sit in one row at the top, each one horizontal resolution further right, so
        ' locx = (monitor - 1) * hres. Example: a resolution of 1920 puts monitor 3 at x 3840.
        locy = 0
        sizex = ats.monitorhresolution
        sizey = ats.monitorvresolution

        Select Case monitor
            Case 1

                ' A form is created only when its slot is not open yet and the number is within
                ' ats.atslocal.monitors. An open form is returned as it is. Example: with 4
                ' monitors, a request for monitor 6 returns Nothing.
                If monitoropen1 = False And monitor <= ats.atslocal.monitors Then
                    locx = 0
                    monitorform1 = New fMonitor
                    monitorform1.Location = New Point(locx, locy)
                    monitorform1.Size = New Size(sizex, sizey)
                    monitorform1.Show()
                    monitoropen1 = True
                End If
                ' Nothing comes back when the slot could not be opened, so callers must check the
                ' result.
                Return CType(IIf(monitoropen1 = True, monitorform1, Nothing), fMonitor)
            Case 2

                If monitoropen2 = False And monitor <= ats.atslocal.monitors Then
                    locx = ats.monitorhresolution
                    monitorform2 = New fMonitor
                    monitorform2.Location = New Point(locx, locy)
                    monitorform2.Size = New Size(sizex, sizey)
                    monitorform2.Show()
                    monitoropen2 = True
                End If
                Return CType(IIf(monitoropen2 = True, monitorform2, Nothing), fMonitor)
            Case 3

                If monitoropen3 = False And monitor <= ats.atslocal.monitors Then
                    locx = 2 * ats.monitorhresolution
                    monitorform3 = New fMonitor
                    monitorform3.Location = New Point(locx, locy)
                    monitorform3.Size = New Size(sizex, sizey)
                    monitorform3.Show()
                    monitoropen3 = True
                End If
                Return CType(IIf(monitoropen3 = True, monitorform3, Nothing), fMonitor)
            Case 4

                If monitoropen4 = False And monitor <= ats.atslocal.monitors Then
                    locx = 3 * ats.monitorhresolution
                    monitorform4 = New fMonitor
                    monitorform4.Location = New Point(locx, locy)
                    monitorform4.Size = New Size(sizex, sizey)
                    monitorform4.Show()
                    monitoropen4 = True
                End If
                Return CType(IIf(monitoropen4 = True, monitorform4, Nothing), fMonitor)
            Case 5

                If monitoropen5 = False And monitor <= ats.atslocal.monitors Then
                    locx = 4 * ats.monitorhresolution
                    monitorform5 = New fMonitor
                    monitorform5.Location = New Point(locx, locy)
                    monitorform5.Size = New Size(sizex, sizey)
                    monitorform5.Show()
                    monitoropen5 = True
                End If
                Return CType(IIf(monitoropen5 = True, monitorform5, Nothing), fMonitor)
            Case 6

                If monitoropen6 = False And monitor <= ats.atslocal.monitors Then
                    locx = 5 * ats.monitorhresolution
                    monitorform6 = New fMonitor
                    monitorform6.Location = New Point(locx, locy)
                    monitorform6.Size = New Size(sizex, sizey)
                    monitorform6.Show()
                    monitoropen6 = True
                End If
                Return CType(IIf(monitoropen6 = True, monitorform6, Nothing), fMonitor)
            Case 7

                If monitoropen7 = False And monitor <= ats.atslocal.monitors Then
                    locx = 6 * ats.monitorhresolution
                    monitorform7 = New fMonitor
                    monitorform7.Location = New Point(locx, locy)
                    monitorform7.Size = New Size(sizex, sizey)
                    monitorform7.Show()
                    monitoropen7 = True
                End If
                Return CType(IIf(monitoropen7 = True, monitorform7, Nothing), fMonitor)
            Case 8

                If monitoropen8 = False And monitor <= ats.atslocal.monitors Then
                    locx = 7 * ats.monitorhresolution
                    monitorform8 = New fMonitor
                    monitorform8.Location = New Point(locx, locy)
                    monitorform8.Size = New Size(sizex, sizey)
                    monitorform8.Show()
                    monitoropen8 = True
                End If
                Return CType(IIf(monitoropen8 = True, monitorform8, Nothing), fMonitor)
            ' Monitor numbers outside 1 to 8 return Nothing without opening anything.
            Case Else
                Return Nothing
        End Select
    End Function
#End Region

    Private Function updateobserver(ByVal httpport As Integer) As Boolean
        Dim impersonator As New cImpersonator()
        Dim downloadform As fDownload
        Dim files(-1) As String
        Dim fileindex As Integer
        Dim update As cUpdateState
        Dim updatethread As cParametrizedThread
        Dim res As DialogResult
        Dim noadmin As Boolean
        Dim httpfile As String
        Dim updatefile As String

        Dim adminflag As Boolean = False

        ' For a user who is not an administrator, the configured update account is tested by
        ' impersonating it, checking IsAdministrator and reverting. adminflag True means the
        ' updater later runs with these credentials.
        If ats.IsAdministrator = False Then
            adminflag = True
            If Not impersonator.Impersonate(ats.atslocal.updateuser, ats.atslocal.updatepassword, ats.atslocal.updatedomain) Then
                noadmin = True
            Else
                If Not impersonator.IsAdministrator Then
                    noadmin = True
                End If
                impersonator.Unimpersonate()
            End If

            ' If the account cannot log on or lacks rights, the user is asked with text 48. No
            ' aborts with False. Yes goes on with adminflag False, so the updater gets empty
            ' credentials.
            If noadmin = True Then 'can't get administrator rights to update observer
                If ats.MsgBox2(Me, ats.GetText(Me.Name, 48), vbInformation Or vbYesNo, "NORTEVIO Security", CType(0, MsgBoxResult)) = MsgBoxResult.No Then
                    Return False
                End If

                adminflag = False
            End If
        End If

        ' Errors while creating or listing the folder are ignored. files starts as an empty array
        ' with upper bound -1, so the delete loop is skipped if listing fails.
        If Directory.Exists(ats.updatepath) = False Then
            Try
                Directory.CreateDirectory(ats.updatepath)
            Catch ex As Exception
            End Try
        End If

        Try
            files = Directory.GetFiles(ats.updatepath)
        Catch ex As Exception
        End Try

        ' Old files are removed so the folder holds only the new download. A file that cannot be
        ' deleted is skipped.
        For fileindex = 0 To UBound(files)
            Try
                File.Delete(files(fileindex))
            Catch ex As Exception
            End Try
        Next fileindex

        ' The download address is built from the administrator host. The port is added only when
        ' it is not 80. Example: port 8080 appends ":8080".
        httpfile = "http://" & ats.atssystem.administrator

        If httpport <> 80 Then
            httpfile &= ":" & cConvert.ToString(httpport)
        End If

        ' IntPtr.Size is 4 in a 32-bit process, which picks the 32-bit package; any other size
        ' picks the 64-bit one. ats.updatepath is joined to the file name with no separator, so it
        ' is expected to end with one.
        If IntPtr.Size = 4 Then
            httpfile &= "/install/observer_setup.msi"
            updatefile = ats.updatepath & "observer_setup.msi"
        Else
            httpfile &= "/install/observer_setup_64.msi"
            updatefile = ats.updatepath & "observer_setup_64.msi"
        End If

        downloadform = New fDownload
        downloadform.SetupDownload(httpfile, updatefile)
        ats.CenterParentAdjusted(Me, downloadform)

        ' The dialog is disposed as soon as its result is read. Any result other than OK returns
        ' False.
        res = downloadform.ShowDialog(Me)
        downloadform.Dispose()

        If res = DialogResult.OK Then
            update = New cUpdateState
            If Directory.Exists(ats.updatebinpath) = False Then
                Try
                    Directory.CreateDirectory(ats.updatebinpath)
                Catch ex As Exception
                End Try
            End If

            ' The updater and the libraries it loads are run from copies in the update bin folder,
            ' overwriting older copies, rather than from the application folder it is given as its
            ' target. A single failed copy returns False before any thread starts.
            Try
                File.Copy(ats.applpath & "iupdate.exe", ats.updatebinpath & "update.exe", True)
                File.Copy(ats.applpath & "iupdate.exe.manifest", ats.updatebinpath & "update.exe.manifest", True)
                File.Copy(ats.applpath & "solrenor.dll", ats.updatebinpath & "solrenor.dll", True)
                File.Copy(ats.applpath & "solrenoron.dll", ats.updatebinpath & "solrenoron.dll", True)
                File.Copy(ats.applpath & "atssupport.dll", ats.updatebinpath & "atssupport.dll", True)
                File.Copy(ats.applpath & "jalderex.dll", ats.updatebinpath & "jalderex.dll", True)
                File.Copy(ats.applpath & "atsvbpower.dll", ats.updatebinpath & "atsvbpower.dll", True)
            Catch ex As Exception
                Return False
            End Try

            update.executable = ats.updatebinpath & "update.exe"
            ' The arguments include the downloaded package path and the application folder with
            ' its trailing backslash trimmed.
            update.cmdline = mStrings.AJoin(0, "nortevio2202", "OBSERVER", updatefile, ats.applpath.TrimEnd("\"c))

            ' Credentials go to the updater only when the impersonation check above succeeded.
            If adminflag = True Then
                update.username = ats.atslocal.updateuser
                update.password = ats.atslocal.updatepassword
                update.domain = ats.atslocal.updatedomain
            Else
                update.username = ""
                update.password = ""
                update.domain = ""
            End If

            ' The apartment state is set before Start, because it must be chosen before the thread
            ' runs.
            updatethread = New cParametrizedThread(New ParametrizedThreadStart(AddressOf updatethreadjob), update)
            updatethread.ApartmentState = Threading.ApartmentState.STA
            updatethread.Start()

            ' The flag is set before Close, so it is already true while this form closes.
            ats.updateflag = True

            Close()
        Else
            Return False
        End If

        ' True is reached only after the update thread has started and Close has been called.
        Return True
    End Function


End Class
