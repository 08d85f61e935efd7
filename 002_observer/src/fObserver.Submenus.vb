' Builds the live-view and workspace menus of the main form from local database tables and the
' shared administrator dataset, and reacts to child forms closing and to command results sent back
' from servers. Each menu builder clears its root item, adds group items first, then adds views
' under them by id-based keys, and redraws at the end, because a view can only be attached to a
' group key that already exists. The result handlers update the in-memory server and administrator
' datasets for presets, motion windows and removed devices. They then notify open live forms or
' the administration form's motion setup through callbacks. Shared state includes the per-form
' open flags, mastercloseflag and closeflag, and the observerset recordset that each query reuses.
#Region "Imports"

Imports System.ComponentModel
Imports jalderex
Imports solrenor
Imports solrenor.cConvert
Imports solrenoron.cCommon
Imports solrenoron
Imports lanradex
Imports ixleza.ats
Imports telmevia.mMaster
Imports System.Windows.Forms

#End Region

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Declarations"

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its FormClosed, OpenSnapshotForm,
    ''' SaveSnapshot and SetCustomFilter events; replayformopen tracks whether it is open.
    ''' </summary>
    Private WithEvents replayform As atsreplay.fReplay2

    Private WithEvents playerform As atsreplay.fATSPlayer

    ''' <summary>
    ''' Receives snapshots and filter dates forwarded from the live and replay forms;
    ''' snapshotformopen tells whether it must be placed before use.
    ''' </summary>
    Private WithEvents snapshotform As dradedex.fSnapshot

#End Region

#Region "Privates"

    ''' <summary>
    ''' Rebuilds the private live root from the LIVEGROUPS and LIVEVIEWS tables. Each group becomes
    ''' an ITEM keyed "mprivatelivegroup" plus its id, and each view becomes a SUBITEM keyed
    ''' "mprivateliveview" plus its id. A view goes under its group, or straight under the root when
    ''' its group column is 0. It runs again on every LiveChanged event so the menu follows edits.
    ''' </summary>
    Private Sub createprivatelivesubmenu()
        Dim observerrows As Integer
        Dim livegroupid As Integer
        Dim liveviewid As Integer
        Dim livegroupname As String
        Dim liveviewname As String
        Dim i As Integer

        ' In video wall mode the menu is left untouched: nothing is cleared, added or redrawn.
        If admin.videowall = 1 Then Exit Sub

        mainmenu.ClearRootItem("mprivatelive")

        ' The count drives a fixed number of Read calls on the following SELECT *, so a count of 3
        ' reads rows for i = 0, 1 and 2 and never tests Read's return value.
        observerset = observerdata.RunResult("SELECT COUNT(*) FROM LIVEGROUPS")
        observerset.Read()
        observerrows = cConvert.ToInteger(observerset.Item(0))

        If observerrows > 0 Then

            observerset = observerdata.RunResult("SELECT * FROM LIVEGROUPS")
            ' TextSort is given column 1, the same column that is read below as the group name.
            observerset.TextSort(1)

            For i = 0 To observerrows - 1
                observerset.Read()
                livegroupid = cConvert.ToInteger(observerset.Item(0))
                livegroupname = observerset.Item(1)
                mainmenu.AddItem("mprivatelive", "mprivatelivegroup" & cConvert.ToString(livegroupid), ucMenu.ItemTypeEnum.ITEM, livegroupname, Nothing)
            Next i
        End If

        ' Views are read after all groups exist, because a view with a nonzero group id in column
        ' 3 is added beneath the "mprivatelivegroup" key created above.
        observerset = observerdata.RunResult("SELECT COUNT(*) FROM LIVEVIEWS")
        observerset.Read()
        observerrows = cConvert.ToInteger(observerset.Item(0))

        If observerrows > 0 Then

            observerset = observerdata.RunResult("SELECT * FROM LIVEVIEWS")
            observerset.TextSort(1)

            For i = 0 To observerrows - 1
                observerset.Read()
                liveviewid = cConvert.ToInteger(observerset.Item(0))
                liveviewname = observerset.Item(1)
                livegroupid = cConvert.ToInteger(observerset.Item(3))
                ' Example: view 7 with group 0 is added as "mprivateliveview7" directly under
                ' "mprivatelive"; with group 4 it goes under "mprivatelivegroup4".
                If livegroupid = 0 Then
                    mainmenu.AddItem("mprivatelive", "mprivateliveview" & cConvert.ToString(liveviewid), ucMenu.ItemTypeEnum.SUBITEM, liveviewname, Nothing)
                Else
                    mainmenu.AddItem("mprivatelivegroup" & cConvert.ToString(livegroupid), "mprivateliveview" & cConvert.ToString(liveviewid), ucMenu.ItemTypeEnum.SUBITEM, liveviewname, Nothing)
                End If
            Next i
        End If

        mainmenu.Draw()

    End Sub

    ''' <summary>
    ''' Builds the shared live root from SHAREDGROUPS and SHAREDVIEWS, but shows only views that
    ''' issharedviewrelevant accepts, and only groups that end up holding at least one such view.
    ''' groupviews maps each group id to its accepted view ids, and key 0 collects views that belong
    ''' to no group.
    ''' </summary>
    Private Sub createsharedlivesubmenu()

        Dim groupviews As New Dictionary(Of Integer, List(Of Integer))
        Dim groupingitemtext As String
        Dim livegroups() As solrenoron.cAdministratorDataSet.SHAREDGROUPSRow
        Dim liveviews() As solrenoron.cAdministratorDataSet.SHAREDVIEWSRow
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        If admin.videowall = 1 Then Exit Sub

        ' Remembers which grouping item is open before the clear wipes it, so it can be reopened
        ' after the rebuild; an empty string means none was open.
        groupingitemtext = mainmenu.GetOpenedItem("msharedlive")
        mainmenu.ClearRootItem("msharedlive")

        livegroups = administratordataset.SHAREDGROUPS.Select

        ' Key 0 is seeded for ungrouped views; every view's livegroup must be 0 or an existing
        ' group id, otherwise the dictionary lookup in the next loop throws.
        groupviews.Add(0, New List(Of Integer))

        For i = 0 To UBound(livegroups)
            groupviews.Add(livegroups(i).id, New List(Of Integer))
        Next

        liveviews = administratordataset.SHAREDVIEWS.Select()

        For i = 0 To UBound(liveviews)
            If issharedviewrelevant(liveviews(i).id) Then
                groupviews(liveviews(i).livegroup).Add(liveviews(i).id)
            End If
        Next

        ' Groups whose list stayed empty get no menu item, so a group whose views all fail the
        ' device check disappears from the menu.
        For i = 0 To UBound(livegroups)
            If groupviews(livegroups(i).id).Count > 0 Then
                mainmenu.AddItem("msharedlive", "msharedlivegroup" & cConvert.ToString(livegroups(i).id), ucMenu.ItemTypeEnum.ITEM, livegroups(i).name, Nothing)
            End If
        Next

        ' Views are selected again sorted by name so they are added alphabetically. The Contains
        ' test reuses the relevance decided in the first pass instead of calling
        ' issharedviewrelevant again.
        liveviews = administratordataset.SHAREDVIEWS.Select("", "name ASC")

        For i = 0 To UBound(liveviews)
            If groupviews(liveviews(i).livegroup).Contains(liveviews(i).id) Then
                If liveviews(i).livegroup = 0 Then
                    mainmenu.AddItem("msharedlive", "msharedliveview" & cConvert.ToString(liveviews(i).id), ucMenu.ItemTypeEnum.SUBITEM, liveviews(i).name, Nothing)
                Else
                    mainmenu.AddItem("msharedlivegroup" & cConvert.ToString(liveviews(i).livegroup), "msharedliveview" & cConvert.ToString(liveviews(i).id), ucMenu.ItemTypeEnum.SUBITEM, liveviews(i).name, Nothing)
                End If
            End If
        Next

        If groupingitemtext <> "" Then
            mainmenu.SetOpenedItem("msharedlive", groupingitemtext)
        End If

        mainmenu.Draw()

    End Sub

    ''' <summary>
    ''' Decides whether a shared view should be offered. A view that has no device row with serverid
    ''' &gt; 0 counts as accessible. Otherwise it is accessible as soon as one of its server devices
    ''' passes the restriction check. serverid is stored 1-based, so serverid - 1 is the server
    ''' index passed on. Example: device 5 on serverid 2 with restriction keys {3} fails; with an
    ''' empty dictionary or keys {5} it passes.
    ''' </summary>
    Private Function issharedviewrelevant(id As Integer) As Boolean

        Dim serverid As Short
        Dim deviceid As Short
        Dim servercontext As Short
        Dim sharedviewdevices() As solrenoron.cAdministratorDataSet.SHAREDVIEWDEVICESRow
        Dim accessible As Boolean
        Dim i As Integer
        Dim restrictiondictionary As Dictionary(Of Short, Object)

        Dim strFilter As String = "id=" & cConvert.ToString(id)
        strFilter &= " AND serverid>0"
        sharedviewdevices = administratordataset.SHAREDVIEWDEVICES.Select(strFilter)
        accessible = True

        ' UBound of -1 means the filtered array is empty.
        If UBound(sharedviewdevices) = -1 Then Return accessible

        accessible = False
        ' The second select drops the serverid filter, so rows with serverid 0 are also iterated
        ' but skipped by the test below.
        sharedviewdevices = administratordataset.SHAREDVIEWDEVICES.Select("id=" & cConvert.ToString(id))

        For i = 0 To UBound(sharedviewdevices)

            serverid = sharedviewdevices(i).serverid
            deviceid = sharedviewdevices(i).deviceid

            If serverid > 0 Then

                ' A cluster context of -1 selects the False form of the restriction lookup; any
                ' other context selects the True form, always for the same server index.
                servercontext = GetClusterContext(CShort(serverid - 1), deviceid)

                If servercontext = -1 Then
                    restrictiondictionary = GetRestrictionDictionary(False, CShort(serverid - 1), New CameraPermissions() {})
                Else
                    restrictiondictionary = GetRestrictionDictionary(True, CShort(serverid - 1), New CameraPermissions() {})
                End If

                ' An empty dictionary is taken as no restriction; the first device that passes
                ' ends the loop with access granted.
                If ((restrictiondictionary.Count = 0) Or (restrictiondictionary.ContainsKey(deviceid) = True)) Then
                    accessible = True
                    Exit For
                End If

            End If

        Next

        Return accessible

    End Function

    ''' <summary>
    ''' Adds or removes the workspaces root according to atslocal.workspaceshow. When it is shown,
    ''' the root is created if missing, passing "mrecordings" as the last AddItem argument, and then
    ''' refilled from the WORKSPACE table. Unlike the live menus, it loops on Read's result rather
    ''' than on a separate count query.
    ''' </summary>
    Private Sub createworkspacesubmenu()

        Dim observerrows As Integer
        Dim workspaceid As Integer
        Dim workspacename As String
        Dim i As Integer

        If admin.videowall = 1 Then Exit Sub

        If atslocal.workspaceshow = 0 Then
            If mainmenu.RootItemExists("mworkspaces") = True Then
                mainmenu.RemoveRootItem("mworkspaces")
            End If
        Else
            If mainmenu.RootItemExists("mworkspaces") = False Then
                mainmenu.AddItem("root", "mworkspaces", ucMenu.ItemTypeEnum.POPUP, GetText(Me.Name, 45), "mrecordings")
            End If
            ' The root is cleared even when it was just created, so repeated calls never duplicate
            ' workspace entries.
            mainmenu.ClearRootItem("mworkspaces")
            observerset = observerdata.RunResult("SELECT * FROM WORKSPACE")
            observerset.TextSort(1)
            Do While observerset.Read
                workspaceid = cConvert.ToInteger(observerset.Item(0))
                workspacename = observerset.Item(1)
                mainmenu.AddItem("mworkspaces", "mworkspace" & cConvert.ToString(workspaceid), 22, workspacename, Nothing)
            Loop
        End If

        ' Draw runs in both branches, so removing the root also reaches the screen.
        mainmenu.Draw()

    End Sub

    ''' <summary>
    ''' Unless the whole application is closing, sends the system unlock command. This pairs with
    ''' the successful lock in handlesystemlockresult, which is what opens this form.
    ''' </summary>
    Private Sub administrationform_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles administrationform.FormClosed
        Dim info(1) As String
        If mastercloseflag = False Then
            info(0) = "system"
            info(1) = "unlock"
            commander.SendCommand(info, 0, False, 0, False)
        End If
        administrationformopen = False
        Me.Activate()
    End Sub

    ''' <summary>
    ''' After setup closes, the workspace menu is rebuilt from atslocal.workspaceshow, and an open
    ''' map has its topmost setting and tracking layer refreshed.
    ''' </summary>
    Private Sub setupform_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles setupform.FormClosed
        setupformopen = False
        Me.Activate()
        createworkspacesubmenu()
        If mapformopen = True Then
            If mapform.Parent Is Nothing Then
                ' Only a floating map (no parent) takes TopMost, set to True exactly when
                ' atslocal.maptop is 1.
                mapform.TopMost = atslocal.maptop = 1
            End If
            maprefreshtrackinglayer(activemaplevel)
        End If
    End Sub

    Private Sub replayform_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles replayform.FormClosed
        replayformopen = False
        Me.Activate()
    End Sub

    Private Sub liveform1_LiveChanged() Handles liveform1.LiveChanged
        createprivatelivesubmenu()
    End Sub

    Private Sub snapshotform_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles snapshotform.FormClosed
        snapshotformopen = False
        Me.Activate()
    End Sub

    ''' <summary>
    ''' The snapshot form is placed only when it is not already open; it is activated in either
    ''' case.
    ''' </summary>
    Private Sub opensnapshotformhandler() Handles liveform1.OpenSnapshotForm, replayform.OpenSnapshotForm
        If snapshotformopen = False Then
            Me.placeform("snapshotform", PlaceModeEnum.ADAPTIVE)
        End If
        Me.snapshotform.Activate()
    End Sub

    ''' <summary>
    ''' Shared by all four live forms and the replay form. The snapshot form is placed first if
    ''' needed, so SaveSnapshotEx always has an open target.
    ''' </summary>
    Private Sub savesnapshothandler(ByVal serverid As Short, ByVal servername As String, ByVal deviceid As Short, ByVal devicename As String, ByVal snapshotdate As Date, ByVal snapshotbitmap As Byte(), ByVal snapshotbitmapsize As Integer) Handles liveform1.SaveSnapshot, liveform2.SaveSnapshot, liveform3.SaveSnapshot, liveform4.SaveSnapshot, replayform.SaveSnapshot
        If snapshotformopen = False Then
            Me.placeform("snapshotform", PlaceModeEnum.ADAPTIVE)
        End If
        snapshotform.SaveSnapshotEx(serverid, servername, deviceid, devicename, snapshotdate, snapshotbitmap, snapshotbitmapsize)
    End Sub

    ''' <summary>
    ''' Unlike saving, a filter change does not open the snapshot form; the date is simply dropped
    ''' while the form is closed.
    ''' </summary>
    Private Sub setcustomfilterhandler(ByVal firstdate As Date) Handles liveform1.SetCustomFilter, liveform2.SetCustomFilter, liveform3.SetCustomFilter, liveform4.SetCustomFilter, replayform.SetCustomFilter
        If snapshotformopen = False Then
            Exit Sub
        End If
        snapshotform.SetCustomFilter(firstdate)
    End Sub

    ''' <summary>
    ''' Closing runs in stages. First, unless a master close or a Windows shutdown is in progress, a
    ''' locked administration form cancels the close. Next, the user is asked to confirm, except
    ''' during a master close, an update, the LICENSE edition or a shutdown; answering No cancels.
    ''' Only then are closeobserver and the handler removal run.
    ''' </summary>
    Private Sub fObserver_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        If mastercloseflag = False And e.CloseReason <> CloseReason.WindowsShutDown Then
            If administrationformopen = True Then
                If administrationform.formlocked = True Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        If mastercloseflag = False Then

            If updateflag = False Then
                If admin.edition <> "LICENSE" Then
                    If Not (e.CloseReason = CloseReason.WindowsShutDown) Then
                        Dim result As MsgBoxResult = MsgBox2(Me, GetText(Me.Name, 3), vbQuestion + vbYesNo, "NORTEVIO Security", 0)
                        If result = vbNo Then
                            e.Cancel = True
                            Exit Sub
                        End If
                    End If
                End If
            End If

        End If

        ' The global exception handlers are detached only after closeobserver, so exceptions
        ' raised during it still reach them.
        closeobserver()

        With AppDomain.CurrentDomain
            RemoveHandler .UnhandledException, AddressOf unhandledhandler
        End With
        RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf threadabortexceptionhandler

    End Sub

    ''' <summary>
    ''' Creates, updates or deletes one preset in the server's in-memory PRESETS table. A non-empty
    ''' name updates the row matching deviceid and id, or adds a new one; an empty name deletes the
    ''' matching row if there is one. Every open live form is then refreshed for that device.
    ''' </summary>
    Private Sub handleptzconfigsetpreset(ByVal servercontext As Short, ByVal deviceid As Short, ByVal presetid As Short, ByVal presettype As Short, ByVal presetname As String, ByVal userid As Integer, ByVal userinternalid As Integer)

        ' update the preset information and deliver into collection
        Dim selpreset() As solrenoron.cServerDataSet.PRESETSRow
        Dim specifierorder As Integer
        selpreset = servers(servercontext).serverdataset.PRESETS.Select("deviceid=" & cConvert.ToString(deviceid) & " AND id=" & cConvert.ToString(presetid))
        If presetname <> "" Then
            If UBound(selpreset) = -1 Then
                Dim newpreset As solrenoron.cServerDataSet.PRESETSRow = servers(servercontext).serverdataset.PRESETS.NewPRESETSRow
                newpreset.deviceid = deviceid
                newpreset.id = presetid
                newpreset.type = presettype
                newpreset.name = presetname
                servers(servercontext).serverdataset.PRESETS.AddPRESETSRow(newpreset)
            Else
                selpreset(0).type = presettype
                selpreset(0).name = presetname
                ' AcceptChanges marks the edited row as unchanged in the dataset's change
                ' tracking.
                selpreset(0).AcceptChanges()
            End If
        Else
            If UBound(selpreset) > -1 Then
                servers(servercontext).serverdataset.PRESETS.RemovePRESETSRow(selpreset(0))
            End If
        End If
        If liveformopen1 = True Then
            liveform1.RefreshCallback("PRESETS", servercontext, deviceid)
        End If
        If liveformopen2 = True Then
            liveform2.RefreshCallback("PRESETS", servercontext, deviceid)
        End If
        If liveformopen3 = True Then
            liveform3.RefreshCallback("PRESETS", servercontext, deviceid)
        End If
        If liveformopen4 = True Then
            liveform4.RefreshCallback("PRESETS", servercontext, deviceid)
        End If

    End Sub

    ''' <summary>
    ''' Stores the new password in admin, shows a wait message and sends a "user updatepassword"
    ''' command carrying the current user id and the password.
    ''' </summary>
    Private Sub UcLogin1_Password(ByVal password As String) Handles UcLogin1.Password

        Dim info(3) As String

        admin.password = password
        UcMsgTextBox1.Style = ucMsgTextBox.styleenum.WAIT
        UcMsgTextBox1.Text = GetText(Me.Name, 16)
        info(0) = "user"
        info(1) = "updatepassword"
        info(2) = cConvert.ToString(admin.userid)
        info(3) = password
        commander.SendCommand(info, 0, False, 0, False)

    End Sub

    ''' <summary>
    ''' What follows depends only on the edition: the administrator dataset is reloaded, or in the
    ''' LICENSE edition the license key is requested.
    ''' </summary>
    Private Sub handleuserupdatepasswordresult(ByVal userid As Integer, ByVal result As String)
        If admin.edition <> "LICENSE" Then
            getadministratordataset()
        Else
            Me.askforlicensekey()
        End If
    End Sub

    ''' <summary>
    ''' Appends a motion window row with its rectangle and tuning values to the server's
    ''' MOTIONWINDOWS table; no check for an existing windowid is made.
    ''' </summary>
    Private Sub handlemotiondetectionadd(ByVal servercontext As Short, ByVal deviceid As Short, ByVal windowid As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal sensitivity As Integer, ByVal history As Integer, ByVal objectsize As Integer)
        Dim newmotion As solrenoron.cServerDataSet.MOTIONWINDOWSRow = servers(servercontext).serverdataset.MOTIONWINDOWS.NewMOTIONWINDOWSRow
        newmotion.deviceid = deviceid
        newmotion.windowid = windowid
        newmotion.left = left
        newmotion.top = top
        newmotion.right = right
        newmotion.bottom = bottom
        newmotion.sensitivity = sensitivity
        newmotion.history = history
        newmotion.objectsize = objectsize
        servers(servercontext).serverdataset.MOTIONWINDOWS.AddMOTIONWINDOWSRow(newmotion)
    End Sub

    ''' <summary>
    ''' The ADD, RESET and REMOVE results are passed on only when both the administration form and
    ''' its motion setup form are open; otherwise they are dropped.
    ''' </summary>
    Private Sub handlemotiondetectionaddresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal windowid As Integer, ByVal result As String)
        If administrationformopen = True Then
            If administrationform.setupmotionformopen = True Then
                administrationform.setupmotionform.DeviceMotionCallback(servercontext, "ADD", deviceid, windowid, result)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every motion window of the device. Select returns a separate array, so removing rows
    ''' inside the loop does not disturb the iteration.
    ''' </summary>
    Private Sub handlemotiondetectionreset(ByVal servercontext As Short, ByVal deviceid As Short)
        Dim motionwindows() As solrenoron.cServerDataSet.MOTIONWINDOWSRow
        Dim i As Integer
        motionwindows = servers(servercontext).serverdataset.MOTIONWINDOWS.Select("deviceid=" & cConvert.ToString(deviceid))
        For i = 0 To UBound(motionwindows)
            servers(servercontext).serverdataset.MOTIONWINDOWS.RemoveMOTIONWINDOWSRow(motionwindows(i))
        Next i
    End Sub

    ''' <summary>
    ''' A window that is not found is ignored; only the first matching row is removed.
    ''' </summary>
    Private Sub handlemotiondetectionremove(ByVal servercontext As Short, ByVal deviceid As Short, ByVal windowid As Integer)
        Dim motions() As solrenoron.cServerDataSet.MOTIONWINDOWSRow
        motions = servers(servercontext).serverdataset.MOTIONWINDOWS.Select("deviceid=" & cConvert.ToString(deviceid) & " AND windowid=" & cConvert.ToString(windowid))
        If UBound(motions) = -1 Then
            Exit Sub
        End If
        servers(servercontext).serverdataset.MOTIONWINDOWS.RemoveMOTIONWINDOWSRow(motions(0))
    End Sub

    Private Sub handlemotiondetectionresetresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal result As String)
        If administrationformopen = True Then
            If administrationform.setupmotionformopen = True Then
                administrationform.setupmotionform.DeviceMotionCallback(servercontext, "RESET", deviceid, 0, result)
            End If
        End If
    End Sub

    Private Sub handlemotiondetectionremoveresult(ByVal servercontext As Short, ByVal deviceid As Short, ByVal windowid As Integer, ByVal result As String)
        If administrationformopen = True Then
            If administrationform.setupmotionformopen = True Then
                administrationform.setupmotionform.DeviceMotionCallback(servercontext, "REMOVE", deviceid, windowid, result)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overwrites the geometry and tuning of an existing window and accepts the change; an unknown
    ''' windowid is ignored.
    ''' </summary>
    Private Sub handlemotiondetectionupdate(ByVal servercontext As Short, ByVal deviceid As Short, ByVal windowid As Integer, ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer, ByVal sensitivity As Integer, ByVal history As Integer, ByVal objectsize As Integer)
        Dim selectedmotionwindow() As solrenoron.cServerDataSet.MOTIONWINDOWSRow
        selectedmotionwindow = servers(servercontext).serverdataset.MOTIONWINDOWS.Select("deviceid=" & cConvert.ToString(deviceid) & " AND windowid=" & cConvert.ToString(windowid))
        If UBound(selectedmotionwindow) = -1 Then
            Exit Sub
        End If
        selectedmotionwindow(0).left = left
        selectedmotionwindow(0).top = top
        selectedmotionwindow(0).right = right
        selectedmotionwindow(0).bottom = bottom
        selectedmotionwindow(0).sensitivity = sensitivity
        selectedmotionwindow(0).history = history
        selectedmotionwindow(0).objectsize = objectsize
        selectedmotionwindow(0).AcceptChanges()
    End Sub
    ''' <summary>
    ''' Handles the answer to a system lock request. On "error", users with id above 1 are only told
    ''' so. User id 1 or below is asked whether to free the lock and, after Yes, a "system freelock"
    ''' command is sent; a -1 return shows a common error message. On any other result, all child
    ''' forms are closed, and the administration form is centered and switched to the system lock
    ''' item.
    ''' </summary>
    Private Sub handlesystemlockresult(ByVal result As String)
        Dim info(1) As String

        ' The wait flag is cleared before any branch, so it is reset even when the user then
        ' declines or the command fails.
        systemlockwait = False

        If result = "error" Then

            If admin.userid > 1 Then

                MsgBox2(Me, GetText(Me.Name, 18), vbCritical, "NORTEVIO Security", 0)

            Else

                If MsgBox2(Me, GetText(Me.Name, 61), vbQuestion + vbYesNo, "NORTEVIO Security", 0) = vbNo Then
                    Exit Sub
                End If

                info(0) = "system"
                info(1) = "freelock"

                If commander.SendCommand(info, 0, False, 0, False) = -1 Then
                    MsgBox2(Me, GetText("common", 1), vbCritical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            End If

        Else

            ' closeflag stays True only while the child forms close and is reset before the
            ' administration form opens.
            closeflag = True
            If liveformopen1 = True Then
                liveform1.Close()
            End If
            If liveformopen2 = True Then
                liveform2.Close()
            End If
            If liveformopen3 = True Then
                liveform3.Close()
            End If
            If liveformopen4 = True Then
                liveform4.Close()
            End If
            If replayformopen = True Then
                replayform.Close()
            End If
            If playerformopen = True Then
                playerform.Close()
            End If
            If snapshotformopen = True Then
                snapshotform.Close()
            End If
            If setupformopen = True Then
                setupform.Close()
            End If
            If externaloutputformopen = True Then
                externaloutputform.Close()
            End If
            If videowallformopen = True Then
                videowallform.Close()
            End If
            If downloadmanagerformopen = True Then
                ' Turning off HideInsteadOfClose makes Close actually close the download manager
                ' rather than hide it.
                downloadmanagerform.HideInsteadOfClose = False
                downloadmanagerform.Close()
            End If
            If buttonsformopen = True Then
                buttonsform.Close()
            End If
            closeflag = False
            Me.placeform("administrationform", PlaceModeEnum.CENTER)
            administrationform.SwitchContents(systemlockmenuitem)
            administrationform.Activate()

        End If

    End Sub


    ''' <summary>
    ''' deviceids is a comma-separated list, for example "3,8". For each device, this removes event
    ''' rules whose eventsourceid lies in the inclusive range from its CAMERA source to its NONE
    ''' source, as given by GetDeviceEventSource. It then removes rows in the same tables and in
    ''' DYNAMICSCHEDULE that name the device by serverid and deviceid.
    ''' </summary>
    Private Sub handleadmindeviceremovebatch(ByVal serverid As Short, ByVal deviceids As String)

        Dim deviceid As Short
        Dim ids() As String
        Dim deviceeventsource As Integer
        Dim deviceeventsourcemax As Integer
        Dim eventdevicesrows() As solrenoron.cAdministratorDataSet.EVENTDEVICESRow
        Dim eventptzrows() As solrenoron.cAdministratorDataSet.EVENTPTZRow
        Dim eventoutputrows() As solrenoron.cAdministratorDataSet.EVENTOUTPUTRow
        Dim eventmailrows() As solrenoron.cAdministratorDataSet.EVENTMAILRow
        Dim eventurlrows() As solrenoron.cAdministratorDataSet.EVENTURLRow
        Dim dynamicschedulerows() As solrenoron.cAdministratorDataSet.DYNAMICSCHEDULERow
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer
        Dim u As Integer

        ids = deviceids.Split(",")

        For j = 0 To UBound(ids)

            ' Each piece of the split is converted to a Short device id; the same serverid applies
            ' to every device in the list.
            deviceid = cConvert.ToShort(ids(j))

            deviceeventsource = GetDeviceEventSource(serverid, deviceid, DeviceSource.CAMERA)
            deviceeventsourcemax = GetDeviceEventSource(serverid, deviceid, DeviceSource.NONE)
            eventdevicesrows = administratordataset.EVENTDEVICES.Select("eventsourceid>=" & cConvert.ToString(deviceeventsource) & " AND eventsourceid<=" & cConvert.ToString(deviceeventsourcemax))
            For k = 0 To UBound(eventdevicesrows)
                administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventdevicesrows(k))
            Next k
            eventptzrows = administratordataset.EVENTPTZ.Select("eventsourceid>=" & cConvert.ToString(deviceeventsource) & " AND eventsourceid<=" & cConvert.ToString(deviceeventsourcemax))
            For l = 0 To UBound(eventptzrows)
                administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventptzrows(l))
            Next l
            eventoutputrows = administratordataset.EVENTOUTPUT.Select("eventsourceid>=" & cConvert.ToString(deviceeventsource) & " AND eventsourceid<=" & cConvert.ToString(deviceeventsourcemax))
            For m = 0 To UBound(eventoutputrows)
                administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(m))
            Next m
            eventmailrows = administratordataset.EVENTMAIL.Select("eventsourceid>=" & cConvert.ToString(deviceeventsource) & " AND eventsourceid<=" & cConvert.ToString(deviceeventsourcemax))
            For n = 0 To UBound(eventmailrows)
                administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventmailrows(n))
            Next n
            eventurlrows = administratordataset.EVENTURL.Select("eventsourceid>=" & cConvert.ToString(deviceeventsource) & " AND eventsourceid<=" & cConvert.ToString(deviceeventsourcemax))
            For o = 0 To UBound(eventurlrows)
                administratordataset.EVENTURL.RemoveEVENTURLRow(eventurlrows(o))
            Next o
            ' The second pass matches the serverid and deviceid columns instead of the event
            ' source range, so rows tied to the device either way are removed.
            eventdevicesrows = administratordataset.EVENTDEVICES.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For p = 0 To UBound(eventdevicesrows)
                administratordataset.EVENTDEVICES.RemoveEVENTDEVICESRow(eventdevicesrows(p))
            Next p
            eventptzrows = administratordataset.EVENTPTZ.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For q = 0 To UBound(eventptzrows)
                administratordataset.EVENTPTZ.RemoveEVENTPTZRow(eventptzrows(q))
            Next q
            eventoutputrows = administratordataset.EVENTOUTPUT.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For r = 0 To UBound(eventoutputrows)
                administratordataset.EVENTOUTPUT.RemoveEVENTOUTPUTRow(eventoutputrows(r))
            Next r
            eventmailrows = administratordataset.EVENTMAIL.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For s = 0 To UBound(eventmailrows)
                administratordataset.EVENTMAIL.RemoveEVENTMAILRow(eventmailrows(s))
            Next s
            eventurlrows = administratordataset.EVENTURL.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For t = 0 To UBound(eventurlrows)
                administratordataset.EVENTURL.RemoveEVENTURLRow(eventurlrows(t))
            Next t
            dynamicschedulerows = administratordataset.DYNAMICSCHEDULE.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid))
            For u = 0 To UBound(dynamicschedulerows)
                administratordataset.DYNAMICSCHEDULE.RemoveDYNAMICSCHEDULERow(dynamicschedulerows(u))
            Next u

        Next

    End Sub

    ''' <summary>
    ''' The batch result is passed to the administration form only while it is open.
    ''' </summary>
    Private Sub handleadmindeviceremovebatchresult(ByVal serverid As Short, ByVal deviceids As String, ByVal result As String)
        If administrationformopen = True Then
            administrationform.DeviceCallback(-1, "REMOVE", deviceids, result)
        End If
    End Sub

#End Region

End Class
