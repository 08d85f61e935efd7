' Handles what happens to devices in the viewer slots of the live view form. It opens a device
' into a slot, switches between the replay grid and the replay detail view, and moves between the
' grid and the single-device view on a caption double-click. It also attaches automodes to slots,
' creates, saves and deletes local views in the observer database, takes snapshots and sends PTZ
' commands. All of these share parallel per-slot arrays. liveviewbaseservers and
' liveviewclusterservers hold a server context plus one, so 0 marks an empty slot and callers
' subtract 1 before use. Database changes are wrapped in EnsureAtomicStart/EnsureAtomicStop, and
' opendevice is the single path that puts a device into a slot, whether the request comes from a
' user or from an automode.
Imports System.Math

Imports ATSControls2.ucBaseViewer
Imports SolreNoron
Imports SolreNor
Imports IxleZa.ats

Partial Public Class fLiveView
    Inherits TelmeVia.fSkin

    ' general viewers

    ' local live,event, shared views data

    ' general state info of local liveview

    ' liveview automode

    ' local viewer data

    ' local replay data

    Private Sub trymapsynchrodevice(ByVal index As Integer)

        Dim transferstring As String
        ' Server slots are stored one-based, so an empty slot (0) gives -1 here, and the check
        ' below skips it.
        Dim selectedserverid As Short = liveviewbaseservers(index) - 1
        Dim selecteddeviceid As Short = liveviewbasedevices(index)
        Dim results() As cServerDataSet.DEVICESRow

        If selectedserverid > -1 Then
            If servers(selectedserverid) IsNot Nothing Then
                ' DataTable.Select returns a DataRow array, which is cast to the typed row array;
                ' when no row matches, the array is empty and UBound gives -1.
                results = CType(servers(selectedserverid).serverdataset.DEVICES.Select("id=" & cConvert.ToString(selecteddeviceid)), cServerDataSet.DEVICESRow())
                If UBound(results) > -1 Then
                    If results(0).geolevel > 0 Then 'map location for device exist
                        ' For example, geolevel 3, server context 0 and device 12 give "dev 3 1
                        ' 12", with the server sent one-based again.
                        transferstring = "dev " & cConvert.ToString(results(0).geolevel) & " " & cConvert.ToString(selectedserverid + 1) & " " & cConvert.ToString(selecteddeviceid)
                        RaiseEvent MapSynchroEvent(transferstring)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips replaydetail between a single full-size viewer at replayindex and the full grid, then
    ''' refills UcRecStatViewer1 with the cached record rows of the servers that are now visible.
    ''' </summary>
    Private Sub togglereplaymodedetail()

        Dim selectedserverid As Short
        Dim viewernumber As Integer
        Dim selectedserverids As New List(Of Short)
        Dim recordroworigin As KeyValuePair(Of Short, cRecordRow())
        Dim recordrowedge As KeyValuePair(Of Short, cRecordRow())

        ' Only the detail branch below uses this value; the grid branch reassigns the same
        ' variable for each viewer.
        selectedserverid = liveviewbaseservers(replayindex) - 1

        If replaydetail = False Then
            replaydetail = True
            liveviewers(replayindex).SetVideoStyle(VideoStyles.FullSize, atslocal.upsampling > 0)
            placeliveviewers(1, replayindex)
            replayengine.SetDetailDevice(selectedserverid, liveviewbasedevices(replayindex))
            UcRecStatViewer1.SetMode(1)
        Else
            replaydetail = False
            liveviewers(replayindex).SetVideoStyle(VideoStyles.FullSize, atslocal.upsampling = 2)
            placeliveviewers(liveviewmode, 0)
            replayengine.ResetDetailDevice()
            UcRecStatViewer1.SetMode(liveviewmode)
        End If

        If replayengine.Storage = StorageEnum.Origin Then
            UcRecStatViewer1.Clear()
            If replaydetail Then ' 1 base server
                ' The key is checked before indexing, so a server whose rows were never loaded is
                ' skipped.
                If recordrowsserverdictionary.ContainsKey(selectedserverid) Then
                    If recordrowsserverdictionary(selectedserverid) IsNot Nothing Then
                        loadrecordrowscore(selectedserverid, Nothing, recordrowsserverdictionary(selectedserverid), StorageEnum.Origin)
                    End If
                End If
            Else ' all servers
                ' selectedserverids makes each server load once even when it is shown in several
                ' viewers; for example, viewers on servers 1, 1 and 2 load contexts 0 and 1 once
                ' each.
                For viewernumber = 0 To liveviewmode - 1
                    selectedserverid = liveviewbaseservers(viewernumber) - 1
                    If selectedserverid > -1 AndAlso Not selectedserverids.Contains(selectedserverid) Then
                        If recordrowsserverdictionary.ContainsKey(selectedserverid) AndAlso recordrowsserverdictionary(selectedserverid) IsNot Nothing Then
                            loadrecordrowscore(selectedserverid, Nothing, recordrowsserverdictionary(selectedserverid), StorageEnum.Origin)
                        End If
                        selectedserverids.Add(selectedserverid)
                    End If
                Next
            End If
        Else ' edge
            UcRecStatViewer1.Clear()
            If replaydetail Then '1 base server
                If recordrowsedgedictionary.ContainsKey(selectedserverid) Then
                    If recordrowsedgedictionary(selectedserverid) IsNot Nothing Then
                        ' Edge rows are grouped per key within a server, and each key is passed as
                        ' the second argument so the rows load under it.
                        For Each recordroworigin In recordrowsedgedictionary(selectedserverid)
                            loadrecordrowscore(selectedserverid, recordroworigin.Key, recordroworigin.Value, StorageEnum.Edge)
                        Next
                    End If
                End If
            Else ' all servers
                For viewernumber = 0 To liveviewmode - 1
                    selectedserverid = liveviewbaseservers(viewernumber) - 1
                    If selectedserverid > -1 AndAlso Not selectedserverids.Contains(selectedserverid) Then
                        If recordrowsedgedictionary.ContainsKey(selectedserverid) AndAlso recordrowsedgedictionary(selectedserverid) IsNot Nothing Then
                            For Each recordrowedge In recordrowsedgedictionary(selectedserverid)
                                loadrecordrowscore(selectedserverid, recordrowedge.Key, recordrowedge.Value, StorageEnum.Edge)
                            Next
                        End If
                        selectedserverids.Add(selectedserverid)
                    End If
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a viewer caption either toggles replay detail or moves between the grid view
    ''' and the single-device view in live mode.
    ''' </summary>
    Private Sub liveviewercaptiondoubleclickhandler(ByVal sender As Object)

        Dim selecteddeviceid As Short
        Dim viewerindex As Integer
        Dim liveviewer As ATSControls2.ucLiveViewer2

        liveviewer = CType(sender, ATSControls2.ucLiveViewer2)
        ' The viewer's Tag holds its slot index.
        viewerindex = CType(liveviewer.Tag, Integer)

        If recordviewopen Then ' replay mode
            If Me.liveviewmode = 1 Then Exit Sub
            ' A single-viewer grid cannot toggle. From the grid, only a viewer with MediaStatus of
            ' at least 1 enters detail, while in detail any double-click returns to the grid.
            If Me.replaydetail = False And liveviewer.MediaStatus < 1 Then Exit Sub
            replayindex = viewerindex
            togglereplaymodedetail()
        Else ' live mode
            ' liveviewtype 4 is the single-device view opened below; every other type needs open
            ' media (status 2 or more) and more than one viewer.
            If liveviewtype <> 4 And liveviewer.MediaStatus < 2 Then Exit Sub ' media not opened
            If liveviewtype <> 4 And liveviewmode = 1 Then Exit Sub
            If liveviewtype = 7 Then Exit Sub ' event 2 live system region not allowed
            If liveviewtype <> 4 Then
                selecteddeviceid = liveviewbasedevices(viewerindex)
                ' DetailOffset shifts the device id; for example, base 5 with offset 2 tries 7. If
                ' the result falls outside 1 to 200, or TryOpenMedia returns less than 1, the base
                ' device is used instead.
                selecteddeviceid = selecteddeviceid + liveviewer.DetailOffset
                If selecteddeviceid < 1 Or selecteddeviceid > 200 Then
                    selecteddeviceid = liveviewbasedevices(viewerindex)
                Else
                    If liveviewer.TryOpenMedia(liveviewbaseservers(viewerindex) - 1, liveviewclusterservers(viewerindex) - 1, selecteddeviceid, 0) < 1 Then
                        selecteddeviceid = liveviewbasedevices(viewerindex)
                    End If
                End If

                ' In center mode a double-click on a non-center viewer loads that device into
                ' viewer 0 and keeps the current view.
                If liveviewcentermode And viewerindex > 0 Then
                    ' in center mode current server id used
                    opendevice(0, liveviewbaseservers(viewerindex) - 1, selecteddeviceid, 0)
                Else
                    ' in normal mode current device id used
                    ' check 4 hotspot and open device
                    If atslocal.hotspot = 0 Or atslocal.hotspot = liveviewwindow Then
                        ' The current view type and data are stored so that the next double-click
                        ' in the type-4 view can reopen the same view.
                        originalviewtype = liveviewtype
                        originalviewdata = liveviewdata
                        closeliveview(True)
                        opendetailview(viewerindex, selecteddeviceid)
                    Else
                        ' redirect to another window
                        RaiseEvent Hotspot(liveviewbaseservers(viewerindex) - 1, selecteddeviceid)
                    End If

                End If
            Else ' event 2 live
                closeliveview(True)
                ' Only types 1, 3, 5 and 6 are reopened; for any other stored type the view stays
                ' closed. Map views store a List(Of String), and the other types store an integer
                ' id.
                Select Case originalviewtype
                    Case 1
                        OpenLocalView(CInt(originalviewdata), True, True)
                    Case 3
                        openeventview(CInt(originalviewdata))
                    Case 5
                        OpenSharedView(CInt(originalviewdata), True, True)
                    Case 6
                        OpenMapView(CType(originalviewdata, List(Of String)))
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' The timers are disabled first so no tick runs while the replay engine, viewers and audio are
    ''' being torn down. The audio handler is removed before the players close.
    ''' </summary>
    Private Sub fLiveView_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        seektimer.Enabled = False
        eventtimer.Enabled = False

        detachreplayengine()
        closeliveview(True)

        If mapform IsNot Nothing Then mapform.Close()

        RemoveHandler audiowaverecorder.AudioData, AddressOf audiodatahandler
        audiowaveplayer.Close()
        audiodsoundplayer.Close()

        selector.RemoveFromContainer()

        unprepareviewers()

    End Sub

    ''' <summary>
    ''' Puts server context servercontext and device deviceid into slot index. A nonzero automodeid
    ''' means the call comes from a running automode.
    ''' </summary>
    Private Sub opendevice(ByVal index As Integer, ByVal servercontext As Short, ByVal deviceid As Short, ByVal automodeid As Integer)

        Dim switchcontext As Boolean
        Dim iscluster As Boolean
        Dim clustercontext As Short
        Dim stream As Integer
        Dim automodeactive As Boolean
        Dim checkindex As Integer

        automodeactive = automodeid <> 0
        ' In center mode slot 0 is left out of the search, so the center viewer can show a device
        ' that is also shown in the grid.
        checkindex = getviewindex(servercontext, deviceid, liveviewcentermode)
        switchcontext = False

        ' Opening into the center slot skips the duplicate cleanup below.
        If liveviewcentermode Then
            If index = 0 Then
                switchcontext = True
            End If
        End If

        ' does device already exist but in 'wrong' place?
        If checkindex > -1 And checkindex <> index And switchcontext = False Then
            If automodeactive Then Exit Sub ' do  not change existing , otherwise continuous change occurs

            ' get rid of previous instance
            If checkindex = liveviewindex Then ' stop other threads
                resetaudio(liveviewindex)
                resetdevicecontext(liveviewindex, DEVICECONTEXT.ALL)
            End If
            liveviewers(checkindex).Close()
            liveviewbaseservers(checkindex) = 0
            liveviewbasedevices(checkindex) = 0
            liveviewbasedevices2(checkindex) = 0
            liveviewclusterservers(checkindex) = 0
            liveviewclusterdevices(checkindex) = 0
            liveviewpresetids(checkindex) = 0
        End If

        ' check & stop existing automode if required (live media)
        If automodeactive = False And liveviewtype = 1 Then
            liveviewchange = True
            If automodes(index) IsNot Nothing Then ' remove previous automodeid
                observerdata.EnsureAtomicStart()
                observerdata.RunOnce("DELETE FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(liveviewautomodes(index)))
                observerdata.RunOnce("UPDATE LIVEVIEWDEVICES SET automodeid=0 WHERE id=" & cConvert.ToString(CInt(liveviewdata)) & " AND position=" & cConvert.ToString(index + 1))
                observerdata.EnsureAtomicStop()
                closeautomode(index) ' close any automode thread at active index
            End If
        End If

        ' Any media already in the slot is closed before the new ids are written.
        If liveviewbaseservers(index) > 0 Then ' stop other threads
            If index = liveviewindex Then
                resetaudio(liveviewindex)
                resetdevicecontext(liveviewindex, DEVICECONTEXT.ALL)
            End If
            liveviewers(index).Close()
        End If

        liveviewbaseservers(index) = servercontext + 1
        liveviewbasedevices(index) = deviceid

        ' reset cluster info
        liveviewclusterservers(index) = 0
        liveviewclusterdevices(index) = 0
        liveviewpresetids(index) = 0

        ' getlivestream takes only the index, so it is called after the new base ids are stored.
        stream = getlivestream(index)

        ' This holds for any servercontext of 0 or more, so passing -1 leaves the slot empty.
        If liveviewbaseservers(index) > 0 Then
            ' check if id has a cluster master other than itself
            clustercontext = getclustercontext(liveviewbaseservers(index) - 1, deviceid)
            If clustercontext > -1 Then
                liveviewclusterservers(index) = clustercontext + 1
                liveviewclusterdevices(index) = deviceid + 200
                iscluster = True
            End If

            liveviewers(index).Open() ' allocate decoder
            liveviewers(index).OpenMedia(liveviewbaseservers(index) - 1, clustercontext, deviceid, stream, -1, -1)

            ' Map sync, audio and the device context are set up only for the active slot, and
            ' audio also needs the viewlive camera permission.
            If index = liveviewindex Then ' setup audio,dio,ptz
                If atslocal.mapsynchronization = 1 Or atslocal.mapsynchronization = 3 Then
                    trymapsynchrodevice(index)
                End If
                If verifydevicecontext(index) Then ' context allowed
                    If GetCameraPermission(iscluster, liveviewbaseservers(index) - 1, deviceid, CameraPermissions.viewlive) Then
                        tryopenaudio(liveviewindex)
                    End If
                    setupdevicecontext(index, DEVICECONTEXT.ALL)
                End If
            End If
            refreshrecordingstates2()
        End If

    End Sub

    ''' <summary>
    ''' automodes(index) must be set; callers check this. The handler is removed before Close, so no
    ''' later AutoChange reaches opendevice for this slot.
    ''' </summary>
    Private Sub closeautomode(ByVal index As Integer)

        RemoveHandler automodes(index).AutoChange, AddressOf automodeautochangehandler
        automodes(index).Close()
        automodes(index) = Nothing

        liveviewautomodes(index) = 0
    End Sub

    ''' <summary>
    ''' Clears slot index and hands it to a new cAutoMode. AutoChange then drives opendevice through
    ''' automodeautochangehandler, and Run starts only when Read returns more than 0.
    ''' </summary>
    Private Sub openautomode(ByVal index As Integer, ByVal automodeid As Integer)

        If automodes(index) IsNot Nothing Then closeautomode(index)

        If index = liveviewindex Then
            resetaudio(liveviewindex)
        End If

        If liveviewbaseservers(index) > 0 Then
            liveviewers(index).Close()
        End If

        liveviewbaseservers(index) = 0
        liveviewbasedevices(index) = 0
        liveviewbasedevices2(index) = 0
        liveviewclusterservers(index) = 0
        liveviewclusterdevices(index) = 0
        liveviewautomodes(index) = automodeid

        ' The constructor receives liveviewautomodes(index) after it has been assigned, which is
        ' the new automode id.
        automodes(index) = New cAutoMode(index, liveviewautomodes(index))
        AddHandler automodes(index).AutoChange, AddressOf automodeautochangehandler
        If automodes(index).Read() > 0 Then automodes(index).Run()

    End Sub

    ''' <summary>
    ''' Returns the slot showing the given server context and device, or -1. The loop has no early
    ''' exit, so when there are several matches the last one wins.
    ''' </summary>
    Private Function getviewindex(ByVal servercontext As Short, ByVal deviceid As Short, ByVal skipzero As Boolean) As Integer

        Dim startindex As Integer

        ' IIf returns an Object, which is converted to Integer on assignment.
        startindex = IIf(skipzero, 1, 0)
        getviewindex = -1
        For index As Integer = startindex To liveviewmode - 1
            If servercontext = liveviewbaseservers(index) - 1 And deviceid = liveviewbasedevices(index) Then
                getviewindex = index
            End If
        Next

    End Function

    ''' <summary>
    ''' Creates a new empty local view after a permission check, then opens it. An empty title means
    ''' the dialog was cancelled.
    ''' </summary>
    Private Sub UcPanelButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton1.Click

        Const requiredpermission As CommonPermissions = CommonPermissions.modifyliveview
        Dim viewid As Integer
        Dim title As String
        Dim viewpresets As Integer

        If GetCommonPermission(requiredpermission) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        title = createlocalviewcore(0, viewid, viewpresets)
        If title = "" Then Exit Sub

        OpenLocalView(viewid, True, True)
        RaiseEvent LiveChanged()

    End Sub

    ''' <summary>
    ''' Shows the new-view dialog and returns the entered name, or "" on cancel. On OK it sets
    ''' viewid to a new id and viewpresets to 0 or 1, then inserts the view and one empty device row
    ''' per position.
    ''' </summary>
    Private Function createlocalviewcore(ByVal viewmode As Integer, ByRef viewid As Integer, ByRef viewpresets As Integer) As String

        Dim dynamic As Integer
        Dim modus As Integer

        Dim screenform As New fNewLiveView
        screenform.Setup(viewmode)
        If screenform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            createlocalviewcore = screenform.liveviewname
            modus = screenform.liveviewmode
            ' Each checkbox maps to 1 or 0 for the integer columns.
            viewpresets = IIf(screenform.CheckBox1.Checked, 1, 0)
            dynamic = IIf(screenform.CheckBox2.Checked, 1, 0)
        Else
            createlocalviewcore = ""
        End If
        ' The dialog values are read before it is disposed.
        screenform.Dispose()

        If createlocalviewcore = "" Then Exit Function

        viewid = GetNewValue("LIVEVIEWS", "id")

        observerdata.EnsureAtomicStart()
        ' Single quotes in the name are doubled for the SQL literal; for example, A'B is written
        ' as 'A''B'.
        observerdata.RunOnce("INSERT INTO LIVEVIEWS(id,name,mode,livegroup,presets,dynamic) VALUES(" & _
            cConvert.ToString(viewid) & ",'" & createlocalviewcore.Replace("'", "''") & "'," & _
            cConvert.ToString(modus) & ",0," & _
            cConvert.ToString(viewpresets) & "," & _
            cConvert.ToString(dynamic) & ")")

        ' A mode of 4 inserts positions 1 to 4, with all ids set to zero.
        For index As Integer = 0 To modus - 1
            observerdata.RunOnce("INSERT INTO LIVEVIEWDEVICES(id,position,serverid,deviceid,automodeid,presetid) VALUES(" & _
                 cConvert.ToString(viewid) & "," & cConvert.ToString(index + 1) & _
                 ",0,0,0,0)")
        Next

        observerdata.EnsureAtomicStop()

    End Function

    ''' <summary>
    ''' Deletes the current local view along with its device rows and the actions of its automodes,
    ''' after a type check, a permission check and a confirmation.
    ''' </summary>
    Private Sub UcPanelButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton3.Click

        Const requiredpermission = CommonPermissions.modifyliveview

        Dim viewid As Integer
        ' This local array hides the automodes field inside this method. Unfilled entries stay 0.
        Dim automodes(MAXVIEWERS - 1) As Integer
        Dim index As Integer
        Dim payloadindex As Integer

        If liveviewtype <> 1 Then
            MsgBox2(Me, GetText(Me.Name, 58), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        If GetCommonPermission(requiredpermission) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If
        If MsgBox2(Me, GetText(Me.Name, 6), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security") = MsgBoxResult.No Then Exit Sub

        viewid = liveviewdata

        ' close live media
        closeliveview(False)

        ' find and store auto modes vlives views
        observerset = observerdata.RunResult("SELECT automodeid FROM LIVEVIEWDEVICES WHERE id=" & cConvert.ToString(viewid) & " AND automodeid>0")
        While observerset.Read
            automodes(index) = cConvert.ToInteger(observerset.Item(0))
            index = index + 1
        End While

        observerdata.EnsureAtomicStart()

        ' stop / delete findings
        For payloadindex = 0 To UBound(automodes)
            ' The query returns only ids greater than 0, so the first 0 marks the end of the list
            ' that was read.
            If automodes(payloadindex) = 0 Then Exit For
            observerdata.RunOnce("DELETE FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(automodes(payloadindex)))
        Next

        ' delete liveview
        observerdata.RunOnce("DELETE FROM LIVEVIEWS WHERE id=" & cConvert.ToString(viewid))
        observerdata.RunOnce("DELETE FROM LIVEVIEWDEVICES WHERE id=" & cConvert.ToString(viewid))

        observerdata.EnsureAtomicStop()

        RaiseEvent LiveChanged()

    End Sub

    ''' <summary>
    ''' Saves the current view. A local view (type 1) is overwritten in place; any other type is
    ''' saved as a new local view, and the form then switches to that view.
    ''' </summary>
    Private Sub UcPanelButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton2.Click

        Const requiredpermission = CommonPermissions.modifyliveview
        Dim viewid, viewpresets As Integer
        Dim viewname As String

        If liveviewtype = 0 Then Exit Sub
        If GetCommonPermission(requiredpermission) = False Then Exit Sub

        If liveviewtype = 1 Then ' save local (new) view,no new name required
            savelocalliveview(CInt(liveviewdata), liveviewpresets = 1)
            liveviewchange = False
        Else ' save as
            ' The dialog is preset with the current liveviewmode, and the new rows are written
            ' with savelocalliveview.
            viewname = createlocalviewcore(liveviewmode, viewid, viewpresets)
            If viewname = "" Then Exit Sub
            savelocalliveview(viewid, viewpresets = 1)
            liveviewtype = 1
            liveviewdata = viewid
            liveviewname = viewname
            livegroupname = ""
            liveviewpresets = viewpresets
            Text = liveviewname
            If livegroupname <> "" Then Text = Text & " (" & livegroupname & ")"
        End If

        RaiseEvent LiveChanged()

        MsgBox2(Me, GetText(Me.Name, 7), MsgBoxStyle.Information, "NORTEVIO Security")

    End Sub

    ''' <summary>
    ''' Writes each slot to its one-based position row. A slot without an automode stores its
    ''' server, still one-based, and its device; a slot with an automode stores only the automode
    ''' id. Preset ids are kept only when includepresets is true.
    ''' </summary>
    Private Sub savelocalliveview(ByVal localviewid As Integer, ByVal includepresets As Boolean)

        Dim statement As String
        Dim automodeid As Integer
        Dim serverid As Short
        Dim deviceid As Short
        Dim presetid As Integer

        observerdata.EnsureAtomicStart()

        For index As Integer = 0 To liveviewmode - 1
            If liveviewautomodes(index) = 0 Then
                serverid = liveviewbaseservers(index)
                deviceid = liveviewbasedevices(index)
                automodeid = 0
                If includepresets Then
                    presetid = liveviewpresetids(index)
                Else
                    presetid = 0
                End If

            Else
                ' For example, slot 2 with automode 9 writes serverid 0, deviceid 0, automodeid 9
                ' and presetid 0 at position 3.
                serverid = 0
                deviceid = 0
                automodeid = liveviewautomodes(index)
                presetid = 0
            End If

            statement = "UPDATE LIVEVIEWDEVICES" & _
                " SET serverid=" & cConvert.ToString(serverid) & _
                ",deviceid=" & cConvert.ToString(deviceid) & _
                ",automodeid=" & cConvert.ToString(automodeid) & _
                ",presetid=" & cConvert.ToString(presetid) & _
                " WHERE (id=" & cConvert.ToString(localviewid) & ")" & _
                " AND (position=" & cConvert.ToString(index + 1) & ")"
            observerdata.RunOnce(statement)
        Next

        observerdata.EnsureAtomicStop()

    End Sub

    ''' <summary>
    ''' Assigns an automode to the active viewer of a local view. The dialog opens with the slot's
    ''' current automode id.
    ''' </summary>
    Private Sub UcPanelButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton6.Click

        Const requiredpermission As CommonPermissions = CommonPermissions.modifyliveview
        Const requiredpermission2 As CommonPermissions = 0

        Dim automodeid, viewid, viewposition As Integer

        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        If liveviewtype <> 1 Then
            MsgBox2(Me, GetText(Me.Name, 57), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        If GetCommonPermission(requiredpermission) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        If GetCommonPermission(requiredpermission2) = False Then
            MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        viewid = liveviewdata
        viewposition = liveviewindex + 1

        automodeform = New fAutoMode
        automodeform.Setup(liveviewautomodes(liveviewindex))
        If automodeform.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            automodeid = automodeform.automodeid
        End If
        automodeform.Dispose()

        ' automodeid stays 0 when the dialog is cancelled, so nothing changes.
        If automodeid = 0 Then Exit Sub

        ' open it for every one and reset index
        observerdata.RunOnce("UPDATE LIVEVIEWDEVICES SET serverid=0,deviceid=0,automodeid=" & cConvert.ToString(automodeid) & " WHERE id=" & cConvert.ToString(viewid) & " AND position=" & cConvert.ToString(viewposition))

        openautomode(liveviewindex, automodeid)

    End Sub

    ''' <summary>
    ''' Forwards automode changes into opendevice with the running automode id, which makes
    ''' opendevice leave duplicates and the automode itself untouched.
    ''' </summary>
    Private Sub automodeautochangehandler(ByVal index As Integer, ByVal servercontext As Short, ByVal deviceid As Short)
        opendevice(index, servercontext, deviceid, automodes(index).automodeid)
    End Sub

    ''' <summary>
    ''' Takes a snapshot from the active viewer, which must have a server assigned and a
    ''' MediaStatusEx of at least 2.
    ''' </summary>
    Private Sub UcPanelButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UcPanelButton8.Click

        If liveviewindex = -1 Then
            MsgBox2(Me, GetText(Me.Name, 56), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        If liveviewbaseservers(liveviewindex) = 0 Or liveviewers(liveviewindex).MediaStatusEx < 2 Then
            MsgBox2(Me, GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security")
            Exit Sub
        End If

        liveviewers(liveviewindex).Snapshot()

    End Sub

    ''' <summary>
    ''' Turns signed pan and tilt steps into speeds from the speedtable row ptzsensitivity-1 and
    ''' sends one "pantilt" command to the device, or to its cluster master when it has one.
    ''' </summary>
    Private Sub ptzpantilthandler(ByVal panvalue As Integer, ByVal tiltvalue As Integer, ByVal source As Integer)

        Dim servercontext As Short
        Dim deviceid As Short
        Dim panposition As Integer
        Dim tiltposition As Integer
        Dim transferstring(7) As String
        Dim busy As Integer

        If liveviewindex = -1 Then Exit Sub
        If liveviewers(liveviewindex).MediaStatus < 2 Then Exit Sub

        servercontext = liveviewbaseservers(liveviewindex) - 1
        deviceid = liveviewbasedevices(liveviewindex)

        ' ptz, determine master it if clustered & overrule it
        If liveviewclusterservers(liveviewindex) > 0 Then ' overrule for cluster

            ' A clustered device is controlled through its master: the command goes to the
            ' master's commander with the offset device id.
            servercontext = liveviewclusterservers(liveviewindex) - 1
            deviceid = liveviewclusterdevices(liveviewindex)

        End If

        ' pan
        If panvalue > 0 Then ' right
            panposition = speedtable(atslocal.ptzsensitivity - 1, panvalue - 1)
        End If
        If panvalue < 0 Then ' left
            ' -(panvalue+1) equals |panvalue|-1; for example, -3 reads column 2, and the speed is
            ' negated for left.
            panposition = -speedtable(atslocal.ptzsensitivity - 1, -(panvalue + 1))
        End If

        ' tilt
        If tiltvalue > 0 Then ' up
            tiltposition = speedtable(atslocal.ptzsensitivity - 1, tiltvalue - 1)
        End If
        If tiltvalue < 0 Then ' down
            tiltposition = -speedtable(atslocal.ptzsensitivity - 1, -(tiltvalue + 1))
        End If

        ' 3 = AXIS ptz panel(Flash)
        ' 4 = AXIS ptz panel(Activex)

        ' axis communications
        If source = 3 Or source = 4 Then
            '   => option between mimic and real is left in pilotmode
            '   => Axis tilt function should have sign switched when mode = 1
            If atslocal.pilotmode = 1 Then
                tiltposition = -tiltposition
            End If
        End If

        transferstring(0) = "ptz" ' command
        transferstring(1) = "pantilt"
        transferstring(2) = cConvert.ToString(deviceid)
        transferstring(3) = cConvert.ToString(panposition)
        transferstring(4) = cConvert.ToString(tiltposition)
        transferstring(5) = cConvert.ToString(admin.userid)
        transferstring(6) = cConvert.ToString(admin.userinternalid) ' internal
        transferstring(7) = cConvert.ToString(activeptzpriority)

        ' Both speeds at 0 mean a stop, which is sent with busy 0; any movement is sent with -1.
        busy = IIf(panposition = 0 And tiltposition = 0, 0, -1)

        commanders(servercontext).SendCommand(transferstring, 0, True, busy, False) ' origin

    End Sub

    ''' <summary>
    ''' Sends a zoom command for the active device, or for its cluster master. There are no pan or
    ''' tilt fields, so the array has one entry fewer than in pantilt.
    ''' </summary>
    Private Sub ptzzoomhandler(ByVal zoomvalue As Integer, ByVal source As Integer)

        Dim servercontext As Short
        Dim deviceid As Short
        Dim transferstring(6) As String
        Dim busy As Integer

        If liveviewindex = -1 Then Exit Sub
        If liveviewers(liveviewindex).MediaStatus < 2 Then Exit Sub

        servercontext = liveviewbaseservers(liveviewindex) - 1
        deviceid = liveviewbasedevices(liveviewindex)

        ' ptz, determine master it if clustered & overrule it
        If liveviewclusterservers(liveviewindex) > 0 Then ' overrule for cluster

            servercontext = liveviewclusterservers(liveviewindex) - 1
            deviceid = liveviewclusterdevices(liveviewindex)

        End If

        transferstring(0) = "ptz" ' command , overrule later
        transferstring(1) = "zoom"
        transferstring(2) = cConvert.ToString(deviceid)
        ' The zoom step is scaled by 5; for example, 3 becomes 15 and -2 becomes -10.
        transferstring(3) = cConvert.ToString(CInt(zoomvalue * 5.0))
        transferstring(4) = cConvert.ToString(admin.userid)
        transferstring(5) = cConvert.ToString(admin.userinternalid) ' internal
        transferstring(6) = cConvert.ToString(activeptzpriority)

        busy = IIf(zoomvalue = 0, 0, -1)

        commanders(servercontext).SendCommand(transferstring, 0, True, busy, False) ' origin

    End Sub

End Class
