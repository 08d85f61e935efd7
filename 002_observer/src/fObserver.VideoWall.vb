' Handles the main observer form's video wall, live and administration traffic. Incoming handlers
' copy server-sent values into the shared administrator dataset or a per-server dataset. They then
' pass a result string to whichever subform is open, checking its open flag first. Cluster
' failover and resume messages rebuild the per-server cluster map and start a per-server cooldown
' timer. That timer then asks every open live and monitor form to reconnect. A separate path
' fetches the latest version string in the background, returns it to the UI thread and shows it in
' the version dialog.
#Region " Imports "

Imports System.IO

Imports ats = ixleza.ats
Imports solrenoron
Imports solrenor
Imports talriro
Imports atsadministration

#End Region

Partial Public Class fObserver

    Inherits telmevia.fSkin

    'local form vars

    'cluster reconnect timers

    'version vars

#Region " VIDEO WALL HANDINGING "

    ''' <summary>
    ''' Opens the video wall form or brings it forward, but only after the permission check and the
    ''' administrator-online check both pass; each failure shows a critical message box and stops.
    ''' </summary>
    Private Sub handlemvideowall()
        ' Returns without any message while the administration form is open, so the two forms are
        ' never opened through this path at the same time.
        If administrationformopen Then Return

        Dim permission As ats.CommonPermissions = ats.CommonPermissions.VideoWallAccess
        Dim value As Boolean = True

        'check permission
        If Not ats.GetCommonPermission(permission, value) Then
            ats.MsgBox2(Me, ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security")
            Return
        End If

        ' Runs only after the permission check has passed, so a user without access sees the
        ' no-access text rather than the offline text.
        If Not ats.administratoronline Then
            ats.MsgBox2(Me, ats.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security")
            Return
        End If

        ' placeform is called only when the open flag is false; the FormClosed handler below
        ' resets that flag, so a closed wall is created again here.
        If Not videowallformopen Then
            Me.placeform("videowallform", fObserver.PlaceModeEnum.CENTER)
        End If
        ' Activate runs in both cases, so a second call on an already open wall just brings it to
        ' the front.
        videowallform.Activate()
    End Sub

    ''' <summary>
    ''' The closed handlers for the wall and monitor forms only clear their open flag;
    ''' clusterreconnect and the other callers read these flags before touching a form, so a closed
    ''' form is skipped instead of used.
    ''' </summary>
    Private Sub videowallform_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles videowallform.FormClosed
        Me.videowallformopen = False
    End Sub

    Private Sub monitorform1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform1.FormClosed
        Me.monitoropen1 = False
    End Sub

    Private Sub monitorform2_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform2.FormClosed
        Me.monitoropen2 = False
    End Sub

    Private Sub monitorform3_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform3.FormClosed
        Me.monitoropen3 = False
    End Sub

    Private Sub monitorform4_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform4.FormClosed
        Me.monitoropen4 = False
    End Sub

    Private Sub monitorform5_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform5.FormClosed
        Me.monitoropen5 = False
    End Sub

    Private Sub monitorform6_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform6.FormClosed
        Me.monitoropen6 = False
    End Sub

    Private Sub monitorform7_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform7.FormClosed
        Me.monitoropen7 = False
    End Sub

    Private Sub monitorform8_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles monitorform8.FormClosed
        Me.monitoropen8 = False
    End Sub


    ''' <summary>
    ''' placemonitor resolves the user monitor number to its monitor form; a Nothing result means
    ''' there is no form, and the request is then dropped silently.
    ''' </summary>
    Private Sub handlevideowallmediaopen(ByVal usermonitor As Integer, ByVal submonitor As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal eventsourceid As Integer, ByVal mode As Integer)
        Dim monitor As fMonitor = Me.placemonitor(usermonitor)
        If monitor Is Nothing Then
            Return
        End If
        ' The server id is passed minus one, the same shift clustertimertick applies before it
        ' passes a server context, so server id 1 is opened as context 0.
        monitor.OpenDevice(submonitor, serverid - 1, deviceid, eventsourceid, mode)
    End Sub

    ''' <summary>
    ''' Uses the same lookup as the open handler, so a close request for a monitor that cannot be
    ''' placed is ignored.
    ''' </summary>
    Private Sub handlevideowallmediaclose(ByVal usermonitor As Integer, ByVal submonitor As Integer)
        Dim monitor As fMonitor = Me.placemonitor(usermonitor)
        If monitor Is Nothing Then
            Return
        End If
        monitor.CloseDevice(submonitor)
    End Sub

    ''' <summary>
    ''' Refresh data is discarded when the wall form is closed; nothing is queued for later.
    ''' </summary>
    Private Sub handlevideowallmediarefresh(ByVal viewdata As String, ByVal version As Integer)
        If Not videowallformopen Then Return
        Me.videowallform.MediaRefresh(viewdata, version)
    End Sub

#End Region

#Region " LIVE HANDLING "

    ''' <summary>
    ''' Acts as a one-shot reconnect: the timer is disabled first so it cannot fire again while the
    ''' commander is rebuilt.
    ''' </summary>
    Private Sub adminwatchdog_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles adminwatchdog.Tick
        adminwatchdog.Enabled = False
        closemaincommander()
        openmaincommander()
        ' Connection parameters are applied to the freshly reopened commander before Connect, in
        ' the order close, open, configure, connect.
        ats.commander.SetConnectionParams(2, ats.connectiondeskey, ats.connectiondesiv, ats.connectionaeskey, ats.connectionaesiv)
        ats.commander.Connect(ats.admin.administratorname, ats.atssystem.administratorport, "")
    End Sub

    ''' <summary>
    ''' Removes every schedule row for the server and device pair, not just the first; the ids are
    ''' numeric, so the filter needs no quoting.
    ''' </summary>
    Private Sub handledynamicscheduleremove(ByVal serverid As Short, ByVal deviceid As Short)
        Dim elements As cAdministratorDataSet.DYNAMICSCHEDULERow() = CType(ats.administratordataset.DYNAMICSCHEDULE.Select("serverid=" & cConvert.ToString(serverid) & " AND deviceid=" & cConvert.ToString(deviceid)), cAdministratorDataSet.DYNAMICSCHEDULERow())
        ' For an empty match UBound returns -1, so the loop runs zero times and an unknown pair is
        ' a no-op.
        For n As Integer = 0 To UBound(elements)
            ats.administratordataset.DYNAMICSCHEDULE.RemoveDYNAMICSCHEDULERow(elements(n))
        Next
    End Sub

    ''' <summary>
    ''' Adds a schedule row carrying only the event source, server, device and name; objectid and
    ''' elementid are always set to 0.
    ''' </summary>
    Private Sub handledynamicscheduleadd(ByVal eventsourceid As Integer, ByVal serverid As Short, ByVal deviceid As Short, ByVal name As String)
        Dim row As cAdministratorDataSet.DYNAMICSCHEDULERow = ats.administratordataset.DYNAMICSCHEDULE.NewDYNAMICSCHEDULERow
        With row
            .eventsourceid = eventsourceid
            .serverid = serverid
            .deviceid = deviceid
            .objectid = 0
            .elementid = 0
            .name = name
        End With
        ats.administratordataset.DYNAMICSCHEDULE.AddDYNAMICSCHEDULERow(row)
    End Sub

    ''' <summary>
    ''' All four live forms share this handler, so any of them opening the external output form
    ''' reuses the one instance if it is already open.
    ''' </summary>
    Private Sub liveformopenexternaloutputformhandler() Handles liveform1.OpenExternalOutputForm, liveform2.OpenExternalOutputForm, liveform3.OpenExternalOutputForm, liveform4.OpenExternalOutputForm
        If Me.externaloutputformopen Then
        Else
            Me.placeform("externaloutputform", PlaceModeEnum.CENTER)
        End If
        Me.externaloutputform.Activate()
    End Sub

    Private Sub externaloutputform_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles externaloutputform.FormClosed
        Me.externaloutputformopen = False
    End Sub


#End Region

#Region " ADMINISTRATION HANDLING "

#Region "EVENTCHANNEL"

    ''' <summary>
    ''' Appends the filter row locally without checking for an existing id or address.
    ''' </summary>
    Private Sub handleeventchannelipfilteradd(ByVal id As Integer, ByVal ipaddress As String)
        Dim row As cAdministratorDataSet.IPFILTERRow = ats.administratordataset.IPFILTER.NewIPFILTERRow
        row.id = id
        row.address = ipaddress
        ats.administratordataset.IPFILTER.AddIPFILTERRow(row)
    End Sub

    Private Sub handleeventchannelipfilterremove(ByVal ipaddress As String)
        ' Single quotes are doubled to escape them in the DataTable.Select literal, so an address
        ' containing a quote such as a'b becomes 'a''b'.
        Dim rows() As cAdministratorDataSet.IPFILTERRow = ats.administratordataset.IPFILTER.Select("address='" & ipaddress.Replace("'", "''") & "'")
        For n As Integer = 0 To UBound(rows)
            ats.administratordataset.IPFILTER.RemoveIPFILTERRow(rows(n))
        Next
    End Sub

    ''' <summary>
    ''' Empties the local filter table in one step, with no per-row work.
    ''' </summary>
    Private Sub handleeventchannelipfilterremoveall()
        ats.administratordataset.IPFILTER.Clear()
    End Sub

    ''' <summary>
    ''' The result handlers in this region only forward the outcome with an action tag; if the
    ''' administration form is closed the result is dropped.
    ''' </summary>
    Private Sub handleeventchannelipfilteraddresult(ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.EventChannelFilterCallback("ADD", result)
        End If
    End Sub

    Private Sub handleeventchannelipfilterremoveresult(ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.EventChannelFilterCallback("REMOVE", result)
        End If
    End Sub

    Private Sub handleeventchannelipfilterremoveallresult(ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.EventChannelFilterCallback("REMOVEALL", result)
        End If
    End Sub

#End Region

#Region "NOTIFICATION"

    ''' <summary>
    ''' servercontext indexes ats.servers, so the row goes into that server's own dataset rather
    ''' than the administrator dataset.
    ''' </summary>
    Private Sub handleadminemailadd(ByVal servercontext As Short, ByVal id As Integer, ByVal server As String, ByVal addressfrom As String, ByVal addressto As String, ByVal username As String, ByVal password As String)
        Dim row As cServerDataSet.ADMINEMAILRow = ats.servers(servercontext).serverdataset.ADMINEMAIL.NewADMINEMAILRow
        row.id = id
        row.server = server
        row.addressfrom = addressfrom
        row.addressto = addressto
        row.username = username
        row.password = password
        ats.servers(servercontext).serverdataset.ADMINEMAIL.AddADMINEMAILRow(row)
    End Sub

    ''' <summary>
    ''' Only the first row whose id matches is updated; if no row matches, nothing is added.
    ''' </summary>
    Private Sub handleadminemailupdate(ByVal servercontext As Short, ByVal id As Integer, ByVal server As String, ByVal addressfrom As String, ByVal addressto As String, ByVal username As String, ByVal password As String)
        Dim rows() As cServerDataSet.ADMINEMAILRow = ats.servers(servercontext).serverdataset.ADMINEMAIL.Select("id=" & cConvert.ToString(id))
        If UBound(rows) > -1 Then
            rows(0).server = server
            rows(0).addressfrom = addressfrom
            rows(0).addressto = addressto
            rows(0).username = username
            rows(0).password = password
            ' AcceptChanges commits the edits so the row state returns to Unchanged.
            rows(0).AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Removes every row with the id; an unknown id gives an empty array and a loop that runs zero
    ''' times.
    ''' </summary>
    Private Sub handleadminemailremove(ByVal servercontext As Short, ByVal id As Integer)
        Dim rows() As cServerDataSet.ADMINEMAILRow = ats.servers(servercontext).serverdataset.ADMINEMAIL.Select("id=" & cConvert.ToString(id))
        For n As Integer = 0 To UBound(rows)
            ats.servers(servercontext).serverdataset.ADMINEMAIL.RemoveADMINEMAILRow(rows(n))
        Next
    End Sub

    ''' <summary>
    ''' The email result handlers need two levels to be open, the administration form and its
    ''' notification form; otherwise the result is dropped.
    ''' </summary>
    Private Sub handleadminemailaddresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.notificationformopen Then
                Me.administrationform.notificationform.EmailCallback("ADD", result)
            End If
        End If
    End Sub

    Private Sub handleadminemailupdateresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.notificationformopen Then
                Me.administrationform.notificationform.EmailCallback("UPDATE", result)
            End If
        End If
    End Sub

    Private Sub handleadminemailremoveresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.notificationformopen Then
                Me.administrationform.notificationform.EmailCallback("REMOVE", result)
            End If
        End If
    End Sub

    Private Sub handleadminemailtestresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.notificationformopen Then
                Me.administrationform.notificationform.EmailCallback("TEST", result)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Expects id=email pairs separated by semicolons; for example "3=1;7=0" sets row 3's email to
    ''' 1 and row 7's email to 0.
    ''' </summary>
    Private Sub handlenotificationdefine(ByVal servercontext As Short, ByVal emails As String)
        Dim elements() As String = emails.Split(New Char() {";"c})
        Dim id As Integer
        Dim email As Integer
        For m As Integer = 0 To UBound(elements)
            Dim elements2() As String = elements(m).Split(New Char() {"="c})
            ' Ids with no matching NOTIFICATION row are skipped; rows are only updated, never
            ' created.
            id = cConvert.ToInteger(elements2(0))
            email = cConvert.ToInteger(elements2(1))
            Dim rows() As cServerDataSet.NOTIFICATIONRow = ats.servers(servercontext).serverdataset.NOTIFICATION.Select("id=" & cConvert.ToString(id))
            If UBound(rows) > -1 Then
                rows(0).email = email
                rows(0).AcceptChanges()
            End If
        Next
    End Sub

    Private Sub handlenotificationdefineresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.NotificationCallback(servercontext, "DEFINE", result)
        End If
    End Sub

#End Region

#Region "SYSTEM2"

    ''' <summary>
    ''' Updates the value of an existing variable only; the name is quote-escaped for the filter,
    ''' and an unknown variable is ignored.
    ''' </summary>
    Private Sub handlesystem2set(ByVal servercontext As Short, ByVal variable As String, ByVal value As String)
        Dim rows() As cServerDataSet.SYSTEM2Row = ats.servers(servercontext).serverdataset.SYSTEM2.Select("variable='" & variable.Replace("'", "''") & "'")
        If UBound(rows) > -1 Then
            rows(0).value = value
            rows(0).AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Passes the variable name along with the result so the administration form can match it to
    ''' the setting it changed.
    ''' </summary>
    Private Sub handlesystem2setresult(ByVal servercontext As Short, ByVal variable As String, ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.System2Callback(servercontext, variable, result)
        End If
    End Sub

#End Region

#Region "MEDIASTOREMAP"

    ''' <summary>
    ''' The map is a comma list of device=store pairs; for example "4=2,9=1" sets device 4's store
    ''' to 2 and device 9's store to 1.
    ''' </summary>
    Private Sub handlemediastoremap(ByVal servercontext As Short, ByVal mapstring As String)
        ' RemoveEmptyEntries drops blanks, so a trailing comma or an empty map string produces no
        ' iterations.
        Dim elements() As String = mapstring.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
        For n As Integer = 0 To UBound(elements)
            Dim elements2() As String = elements(n).Split(New Char() {"="c})
            Dim rows() As cServerDataSet.DEVICESRow = ats.servers(servercontext).serverdataset.DEVICES.Select("id=" & elements2(0))
            If UBound(rows) > -1 Then
                rows(0).mediastoreid = cConvert.ToInteger(elements2(1))
                rows(0).AcceptChanges()
            End If
        Next
    End Sub

    Private Sub handlemediastoremapresult(ByVal servercontext As Short, ByVal result As String)
        If Me.administrationformopen Then
            Me.administrationform.MediaStoreCallback(servercontext, "MAP", 0)
        End If
    End Sub

#End Region

#Region "CLUSTER"

    ''' <summary>
    ''' Adds the cluster row with just id and name; member servers are attached later through the
    ''' server add handler.
    ''' </summary>
    Private Sub handleclusteradd(ByVal id As Integer, ByVal name As String)
        Dim row As cAdministratorDataSet.CLUSTERRow = ats.administratordataset.CLUSTER.NewCLUSTERRow
        row.id = id
        row.name = name
        ats.administratordataset.CLUSTER.AddCLUSTERRow(row)
    End Sub

    ''' <summary>
    ''' Detaches member servers before deleting the cluster, zeroing clusterid and both parameters
    ''' on each, so no server row keeps pointing at a removed cluster.
    ''' </summary>
    Private Sub handleclusterremove(ByVal id As Integer)
        Dim serverrows() As cAdministratorDataSet.SERVERSRow = ats.administratordataset.SERVERS.Select("clusterid=" & cConvert.ToString(id))
        For n As Integer = 0 To UBound(serverrows)
            serverrows(n).clusterid = 0
            serverrows(n).clusterparam1 = 0
            serverrows(n).clusterparam2 = 0
            serverrows(n).AcceptChanges()
        Next
        ' Only the first matching cluster row is removed; a missing id leaves the table unchanged.
        Dim clusterrows() As cAdministratorDataSet.CLUSTERRow = ats.administratordataset.CLUSTER.Select("id=" & cConvert.ToString(id))
        If UBound(clusterrows) > -1 Then
            ats.administratordataset.CLUSTER.RemoveCLUSTERRow(clusterrows(0))
        End If
    End Sub

    ''' <summary>
    ''' The cluster result handlers forward only when both the administration form and its cluster
    ''' form are open.
    ''' </summary>
    Private Sub handleclusteraddresult(ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.clusterformopen Then
                Me.administrationform.clusterform.ClusterCallback("ADD", result)
            End If
        End If
    End Sub

    Private Sub handleclusterremoveresult(ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.clusterformopen Then
                Me.administrationform.clusterform.ClusterCallback("REMOVE", result)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes membership and both parameters onto an existing server row; an unknown server id is
    ''' ignored.
    ''' </summary>
    Private Sub handleclusterserveradd(ByVal clusterid As Integer, ByVal serverid As Short, ByVal clusterparam1 As Integer, ByVal clusterparam2 As Integer)
        Dim rows() As cAdministratorDataSet.SERVERSRow = ats.administratordataset.SERVERS.Select("id=" & cConvert.ToString(serverid))
        If UBound(rows) > -1 Then
            rows(0).clusterid = clusterid
            rows(0).clusterparam1 = clusterparam1
            rows(0).clusterparam2 = clusterparam2
            rows(0).AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Leaving a cluster uses the same reset values as cluster removal: clusterid, clusterparam1
    ''' and clusterparam2 all go to 0.
    ''' </summary>
    Private Sub handleclusterserverremove(ByVal serverid As Short)
        Dim rows() As cAdministratorDataSet.SERVERSRow = ats.administratordataset.SERVERS.Select("id=" & cConvert.ToString(serverid))
        If UBound(rows) > -1 Then
            rows(0).clusterid = 0
            rows(0).clusterparam1 = 0
            rows(0).clusterparam2 = 0
            rows(0).AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Changes only the two parameters and leaves clusterid as it is.
    ''' </summary>
    Private Sub handleclusterserveroptions(ByVal serverid As Short, ByVal clusterparam1 As Integer, ByVal clusterparam2 As Integer)
        Dim rows() As cAdministratorDataSet.SERVERSRow = ats.administratordataset.SERVERS.Select("id=" & cConvert.ToString(serverid))
        If UBound(rows) > -1 Then
            rows(0).clusterparam1 = clusterparam1
            rows(0).clusterparam2 = clusterparam2
            rows(0).AcceptChanges()
        End If
    End Sub

    Private Sub handleclusterserveraddresult(ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.clusterformopen Then
                Me.administrationform.clusterform.ClusterCallback("SERVERADD", result)
            End If
        End If
    End Sub

    Private Sub handleclusterserverremoveresult(ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.clusterformopen Then
                Me.administrationform.clusterform.ClusterCallback("SERVERREMOVE", result)
            End If
        End If
    End Sub

    Private Sub handleclusterserveroptionsresult(ByVal result As String)
        If Me.administrationformopen Then
            If Me.administrationform.clusterformopen Then
                Me.administrationform.clusterform.ClusterCallback("SERVEROPTIONS", result)
            End If
        End If
    End Sub

    ''' <summary>maintains an unordered list of server/devices which this server covers</summary>
    Private Sub handleclusterfailover(ByVal serverid As Short, ByVal serverxml As String, ByVal groups As String)

        ' ds becomes the cluster info's dataset below, and clusterservers maps each cluster server
        ' id to the set of device ids it covers, kept as dictionary keys.
        Dim ds As New cServerDataSet
        Dim clusterservers As New Dictionary(Of Short, Dictionary(Of Short, Object))

        'load dataset containing server info (devices and virtualinputs)
        Dim reader As New StringReader(serverxml)
        ds.ReadXml(reader)
        reader.Close()
        ' Sorting by id ascending fixes the device order, so the zero-based device indexes in
        ' groups refer to this order.
        Dim deviceschema() As cServerDataSet.DEVICESRow = CType(ds.DEVICES.Select("", "id ASC"), cServerDataSet.DEVICESRow())

        If groups <> "" Then

            'parse groups into array of server/device indexes (all zero based)
            Dim cserverdevices() As String = groups.Split(New Char() {","c})
            ' groups is a flat list of server,startindex,count triples; for example six values
            ' make two groups.
            Dim groupcount As Integer = (UBound(cserverdevices) + 1) / 3
            For n As Integer = 0 To groupcount - 1
                Dim cserverid As Short = cConvert.ToShort(cserverdevices(n * 3))
                Dim cdeviceindex As Integer = cConvert.ToShort(cserverdevices(n * 3 + 1))
                Dim clicenses As Integer = cConvert.ToShort(cserverdevices(n * 3 + 2))

                'add clusterserver
                If Not clusterservers.ContainsKey(cserverid) Then
                    clusterservers.Add(cserverid, New Dictionary(Of Short, Object))
                End If

                'calculate which devices are covered by this group and add to cluster server
                If cdeviceindex <= UBound(deviceschema) Then

                    ' Clamps the count to the devices that exist; with 5 devices, start 3 and
                    ' count 4, 3+4 exceeds 5, so the count becomes 2 and indexes 3 and 4 are
                    ' covered.
                    If cdeviceindex + clicenses > UBound(deviceschema) + 1 Then
                        clicenses = UBound(deviceschema) + 1 - cdeviceindex
                    End If

                    ' A group whose start index is past the last device still registers its
                    ' server, but with an empty device set; overlapping groups for one server
                    ' would add the same id twice, and Dictionary.Add throws on that.
                    For m As Integer = cdeviceindex To cdeviceindex + clicenses - 1
                        clusterservers(cserverid).Add(deviceschema(m).id, Nothing)
                    Next

                End If

            Next

        End If

        'update clusterinfo
        If Not ats.clusterinfo.ContainsKey(serverid) Then
            ' Creates the entry on the first failover for this server; later failovers replace its
            ' dataset and map wholesale rather than merging them.
            ats.clusterinfo.Add(serverid, New ats.cClusterInfo(serverid))
        End If
        With ats.clusterinfo(serverid)
            .dataset = ds
            .clusterservers = clusterservers
        End With

        'global reconnect
        queueclusterreconnect(serverid)

    End Sub

    ''' <summary>
    ''' Drops this server's failover data, then queues the same reconnect cycle used by failover.
    ''' </summary>
    Private Sub handleclusterresume(ByVal serverid As Short)
        ats.clusterinfo.Remove(serverid)
        queueclusterreconnect(serverid)
    End Sub

    ''' <summary>
    ''' Debounces reconnects per server: each call restarts that server's countdown, so a burst of
    ''' failover and resume messages leads to one reconnect CLUSTERWAIT after the last of them.
    ''' </summary>
    Private Sub queueclusterreconnect(ByVal serverid As Short)
        'start reconnect coolingdown
        If Not clustertimers.ContainsKey(serverid) Then
            Dim newtimer As New Timer
            newtimer.Tag = serverid
            AddHandler newtimer.Tick, AddressOf clustertimertick
            clustertimers.Add(serverid, newtimer)
        End If
        ' Setting Enabled false then true restarts the Windows Forms timer, so an already running
        ' countdown begins again from zero.
        With clustertimers(serverid)
            .Interval = fObserver.CLUSTERWAIT
            .Enabled = False
            .Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Each cluster timer fires once: it is stopped, unhooked, disposed and removed from
    ''' clustertimers, so the next queue call builds a new timer.
    ''' </summary>
    Private Sub clustertimertick(ByVal sender As Object, ByVal e As EventArgs)
        Dim ct As Timer = DirectCast(sender, Timer)
        Dim serverid As Short = CType(ct.Tag, Short)
        ct.Enabled = False
        RemoveHandler ct.Tick, AddressOf clustertimertick
        ct.Dispose()
        clustertimers.Remove(serverid)
        ' The timer's Tag holds the one-based server id, and reconnect works with the zero-based
        ' context, so server id 3 reconnects context 2.
        clusterreconnect(serverid - 1)
    End Sub

    ''' <summary>
    ''' Asks only the forms whose open flag is set, the four live forms and eight monitor forms, to
    ''' reconnect their devices for this context.
    ''' </summary>
    Private Sub clusterreconnect(ByVal servercontext As Short)
        'reconnect clustered devices to new servers

        If liveformopen1 Then liveform1.ReconnectCluster(servercontext)
        If liveformopen2 Then liveform2.ReconnectCluster(servercontext)
        If liveformopen3 Then liveform3.ReconnectCluster(servercontext)
        If liveformopen4 Then liveform4.ReconnectCluster(servercontext)
        If monitoropen1 Then monitorform1.ReconnectCluster(servercontext)
        If monitoropen2 Then monitorform2.ReconnectCluster(servercontext)
        If monitoropen3 Then monitorform3.ReconnectCluster(servercontext)
        If monitoropen4 Then monitorform4.ReconnectCluster(servercontext)
        If monitoropen5 Then monitorform5.ReconnectCluster(servercontext)
        If monitoropen6 Then monitorform6.ReconnectCluster(servercontext)
        If monitoropen7 Then monitorform7.ReconnectCluster(servercontext)
        If monitoropen8 Then monitorform8.ReconnectCluster(servercontext)

    End Sub

#End Region

#End Region

#Region " VERSION HANDLING "

    ''' <summary>
    ''' Starts a background version check unless one is already running, then shows the version
    ''' dialog modally; the check's result may reach the dialog while it is still open.
    ''' </summary>
    Private Sub IcImageBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox4.Click
        If Me.versionloading = False Then
            'check for update
            Me.versionloading = True
            Me.versionloader = New cPageLoader
            Me.versionloader.Load(ATEASVERSIONURL, "")
        End If
        ' versiondialogopen also tells versioncallback whether to write into the open dialog or to
        ' create its own one.
        If Me.versiondialogopen = False Then
            'show version dialog
            Me.versiondialogopen = True
            Me.versiondialog = New fVersion
            ats.CenterParentAdjusted(Me, Me.versiondialog)
            Dim result As DialogResult = Me.versiondialog.ShowDialog(Me)
            ' The checkbox is read before Dispose, and its checked state means automatic checks
            ' are turned off.
            Dim disableautocheck As Boolean = Me.versiondialog.CheckBox1.Checked
            Me.versiondialog.Dispose()
            Me.versiondialogopen = False
            Me.versionupdatelocal(disableautocheck)
        End If
    End Sub

    'check version over internet
    Private Sub versionloader_Loaded(ByVal result As Integer, ByVal data As String) Handles versionloader.Loaded
        ' The result and data are kept in fields, and BeginInvoke queues versioncallback onto the
        ' form's thread, so the callback reads these fields later.
        Me.versionloadresult = result
        Me.versionloaddata = data
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.versioncallback))
    End Sub

    ''' <summary>
    ''' Expects data shaped as version|downloadurl; versionloading is cleared first, so even a
    ''' malformed reply allows the next check.
    ''' </summary>
    Private Sub versioncallback()

        Me.versionloading = False

        ' A negative load result is a connection failure and is shown only when the dialog is
        ' open; otherwise it is ignored silently.
        If Me.versionloadresult < 0 Then
            'connection problem
            If Me.versiondialogopen Then
                'display connection problem
                Me.versiondialog.VersionCallback(Me.versionloadresult, "", "", False, False)
            End If
        Else
            Dim elements() As String = Me.versionloaddata.Split(New Char() {"|"c})
            ' Fewer than two fields, or a version that cannot be parsed, ends processing without
            ' any message.
            If UBound(elements) < 1 Then Return
            Dim newversion As cVersion = cVersion.FromString(elements(0))
            If newversion Is Nothing Then Return
            Dim localversion As cVersion = cVersion.FromString(ats.atssystem.version)
            Dim localisnewer As Boolean = False
            ' localisnewer is set only when the server version is older than the local one.
            If newversion.CompareTo(localversion) = -1 Then
                localisnewer = True
            End If
            Dim downloadurl As String = elements(1)
            Dim newerversion As Boolean

            ' newerversion is true only when the server version compares above the local version;
            ' equal versions leave both flags false.
            If newversion.CompareTo(localversion) = 1 Then
                'new version found
                newerversion = True
            Else
                'no new version found
                newerversion = False
            End If

            If Me.versiondialogopen Then
                'display results
                Me.versiondialog.VersionCallback(Me.versionloadresult, newversion.ToString, downloadurl, newerversion, localisnewer)
            ElseIf newerversion = True Then
                'display new version message
                Me.versiondialogopen = True
                Me.versiondialog = New fVersion
                Me.versiondialog.VersionCallback(Me.versionloadresult, newversion.ToString, downloadurl, newerversion, localisnewer)
                ats.CenterParentAdjusted(Me, Me.versiondialog)
                Dim result As DialogResult = Me.versiondialog.ShowDialog(Me)
                Dim disableautocheck As Boolean = Me.versiondialog.CheckBox1.Checked
                Me.versiondialog.Dispose()
                Me.versiondialogopen = False
                Me.versionupdatelocal(disableautocheck)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts the checkbox into the stored flag and writes to the local store only when the value
    ''' actually changes.
    ''' </summary>
    Private Sub versionupdatelocal(ByVal disableautocheck As Boolean)
        ' A checked box gives 0, which turns checking off; an unchecked box gives 1, which turns
        ' it on.
        Dim newversioncheck As Integer = IIf(disableautocheck, 0, 1)
        ' If the stored value is 1 and the box is checked, newversioncheck is 0, so the LOCAL row
        ' is updated, the cached value changes and the timer stops.
        If ats.atslocal.versioncheck <> newversioncheck Then
            ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(newversioncheck) & "' WHERE variable='VERSIONCHECK'")
            ats.atslocal.versioncheck = newversioncheck
            If newversioncheck = 1 Then
                'start timer
                Me.versiontimer.Interval = VERSIONTIMING2
                Me.versiontimer.Enabled = True
            Else
                'stop timer
                Me.versiontimer.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works as a repeating timer built from one-shot ticks: it is disabled while a check starts,
    ''' then re-armed with VERSIONTIMING2.
    ''' </summary>
    Private Sub versiontimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles versiontimer.Tick
        Me.versiontimer.Enabled = False
        If Me.versionloading = False Then
            'check for update
            Me.versionloading = True
            Me.versionloader = New cPageLoader
            Me.versionloader.Load(ATEASVERSIONURL, "")
        End If
        Me.versiontimer.Interval = VERSIONTIMING2
        Me.versiontimer.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' Replaces this server's special dates completely; an empty string only clears the table.
    ''' </summary>
    Private Sub handlerecordingruleexceptions(ByVal servercontext As Short, ByVal exceptionsdata As String)
        'clear old exceptions
        ats.servers(servercontext).serverdataset.SPECIALDATES.Clear()

        'decode (just once)
        Dim elements() As String = If(exceptionsdata = "", Nothing, exceptionsdata.Split(New Char() {","c}))
        If Not elements Is Nothing Then
            'add new exceptions
            For n As Integer = 0 To (UBound(elements) + 1) / 4 - 1
                ' The data is read as year,month,day,treatasday quadruples, so eight values become
                ' two rows with ids 1 and 2, in the order received.
                Dim year As Integer = cConvert.ToInteger(elements(n * 4))
                Dim month As Integer = cConvert.ToInteger(elements(n * 4 + 1))
                Dim day As Integer = cConvert.ToInteger(elements(n * 4 + 2))
                Dim treatasday As Integer = cConvert.ToInteger(elements(n * 4 + 3))
                ' The Date constructor throws on an impossible year, month or day combination, and
                ' that stops the rebuild partway through.
                Dim specialdate As New Date(year, month, day)
                Dim row As cServerDataSet.SPECIALDATESRow = ats.servers(servercontext).serverdataset.SPECIALDATES.NewSPECIALDATESRow
                row.id = n + 1
                row.specialdate = specialdate
                row.treatasday = treatasday
                ' A year value of 1004 sets periodic to 1; any other year gives 0.
                row.periodic = IIf(year = 1004, 1, 0)
                row.removed = 0
                ats.servers(servercontext).serverdataset.SPECIALDATES.AddSPECIALDATESRow(row)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Tags the result as EXCEPTIONS with an empty second argument for the administration form's
    ''' rule callback.
    ''' </summary>
    Private Sub handlerecordingruleexceptionsresult(ByVal servercontext As Short, ByVal result As String)
        'result after change recording rule exceptions
        If Me.administrationformopen Then
            Me.administrationform.RuleCallback(servercontext, "EXCEPTIONS", "", result)
        End If
    End Sub

    ''' <summary>
    ''' Reads index,state pairs and upserts each one into the server's recordingstates; for example
    ''' "0,1,3,2" sets index 0 to 1 and index 3 to 2, and indexes not sent are kept.
    ''' </summary>
    Private Sub handlestatesrecording(ByVal servercontext As Short, ByVal statesdata As String)
        Dim elements() As String = statesdata.Split(New Char() {","c})
        For n As Integer = 0 To (UBound(elements) + 1) / 2 - 1
            Dim stateindex As Short = cConvert.ToShort(elements(n * 2))
            Dim state As Integer = cConvert.ToInteger(elements(n * 2 + 1))
            ' Existing indexes are overwritten and new ones added, so repeating an index later in
            ' the same string leaves the last value.
            With ats.servers(servercontext).recordingstates
                If .ContainsKey(stateindex) Then
                    .Item(stateindex) = state
                Else
                    .Add(stateindex, state)
                End If
            End With
        Next
        'refresh screens (indicators)
        If liveformopen1 Then liveform1.RefreshCallback("RECORDINGSTATES", servercontext, 0)
        ' Only the open live forms and the administration form are told to refresh their recording
        ' indicators; the monitor forms are not notified here.
        If liveformopen2 Then liveform2.RefreshCallback("RECORDINGSTATES", servercontext, 0)
        If liveformopen3 Then liveform3.RefreshCallback("RECORDINGSTATES", servercontext, 0)
        If liveformopen4 Then liveform4.RefreshCallback("RECORDINGSTATES", servercontext, 0)
        If administrationformopen Then Me.administrationform.RefreshCallback("RECORDINGSTATES", servercontext, 0)
    End Sub

End Class
