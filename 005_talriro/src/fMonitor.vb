' Runs a form that shows live camera views in one, four or nine tiles, built from nine viewer
' controls. Callers pick a tile with OpenDevice or CloseDevice. Each tile's state lives in
' parallel slot arrays, where a base or cluster server is stored as its context plus one, so zero
' marks an empty slot. Opening a device closes the slot, rereads the video settings, resolves any
' cluster server and then opens the media. The Reconnect methods and refreshviewers later reopen
' slots in place from the same arrays.
Imports System.ComponentModel
Imports System.Drawing
Imports solrenor
Imports solrenoron
Imports atscontrols2
Imports ixleza

Public Class fMonitor
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        afterinitialize()
    End Sub

    Public Sub OpenDevice(submonitor As Integer, servercontext As Short, deviceid As Short, eventsourceid As Integer, mode As Integer)

        ' A CloseView request is turned into a usable layout: submonitor 0 means the single
        ' full-form view, and any other submonitor means the four-tile view.
        If mode = LiveViewMonitorModes.CloseView Then mode = If(submonitor = 0, LiveViewMonitorModes.SingleView, LiveViewMonitorModes.QuadView)

        ' Switching layout closes every open slot first, so opening a device in a new mode drops
        ' all other tiles.
        If mode <> liveviewmode Then adjustmode(mode)

        ' Submonitors count from 1, so submonitor 3 maps to slot 2; submonitor 0 (single view) and
        ' submonitor 1 both land in slot 0.
        Dim index As Integer = submonitor - 1
        If index = -1 Then index = 0

        ' The slot is closed before its arrays are overwritten so the old stream stops, and the
        ' settings are reread on each open so the new tile uses current SYSTEM2 values.
        closedevicecore(index)
        refreshvideostyle()
        ' Stored plus one so that context 0 stays distinct from an empty slot; context 0 is stored
        ' as 1.
        liveviewbaseservers(index) = servercontext + 1
        liveviewbasedevices(index) = deviceid
        livevieweventsourceids(index) = eventsourceid
        opendevicecore(index)
    End Sub

    Public Sub CloseDevice(submonitor As Integer)

        ' A close request is ignored when it does not fit the current layout: submonitor 0 applies
        ' only to the single view, and numbered submonitors only to the four- or nine-tile views.
        If liveviewmode = LiveViewMonitorModes.CloseView Then Exit Sub
        If submonitor = 0 And liveviewmode <> LiveViewMonitorModes.SingleView Then Exit Sub
        If submonitor > 0 And liveviewmode <> LiveViewMonitorModes.QuadView And liveviewmode <> LiveViewMonitorModes.NineView Then Exit Sub

        Dim index As Integer = submonitor - 1
        If index = -1 Then index = 0

        closedevicecore(index)
    End Sub

    ''' <summary>
    ''' A servercontext of -1 or below reconnects every occupied slot; otherwise only slots whose
    ''' base server is that context are reconnected. Each match is closed, has its cluster server
    ''' looked up again and is reopened, so a cluster that has appeared or gone is picked up.
    ''' </summary>
    Public Sub ReconnectCluster(servercontext As Short)
        Dim index As Integer
        Dim basecontext As Short
        Dim clustercontext As Short
        Dim deviceid As Short

        For index = 0 To liveviewmode - 1
            If servercontext > -1 Then
                If liveviewbaseservers(index) = servercontext + 1 Then
                    basecontext = servercontext
                Else
                    Continue For
                End If
            ElseIf liveviewbaseservers(index) > 0 Then
                basecontext = CShort(liveviewbaseservers(index) - 1)
            Else
                Continue For
            End If

            liveviewers(index).Close()
            deviceid = liveviewbasedevices(index)
            clustercontext = galvefen.GetClusterContext(basecontext, deviceid)

            If clustercontext > -1 Then
                liveviewclusterservers(index) = CShort(clustercontext + 1)
                ' The cluster device id is the base device id offset by 200, so device 5 becomes
                ' 205. When no cluster context comes back, the cluster fields are zeroed and
                ' OpenMedia receives -1 as the cluster.
                liveviewclusterdevices(index) = CShort(deviceid + 200)
            Else
                liveviewclusterservers(index) = 0
                liveviewclusterdevices(index) = 0
            End If

            liveviewers(index).Open()
            liveviewers(index).OpenMedia(basecontext, clustercontext, deviceid, 0, videoframerate, -1)
        Next
    End Sub

    ''' <summary>
    ''' Reopens slots tied to a server that came back. Slots using it as base without a cluster open
    ''' base-only (cluster -1), and slots using it as cluster open with their stored base.
    ''' </summary>
    Public Sub ReconnectBase(servercontext As Short)
        Dim index As Integer

        For index = 0 To liveviewmode - 1
            If liveviewbaseservers(index) = servercontext + 1 And liveviewclusterservers(index) = 0 Then
                liveviewers(index).Close()
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(servercontext, -1, liveviewbasedevices(index), 0, videoframerate, -1)
            End If

            If liveviewclusterservers(index) = servercontext + 1 Then
                liveviewers(index).Close()
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(CShort(liveviewbaseservers(index) - 1), servercontext, liveviewbasedevices(index), 0, videoframerate, -1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Works like the base-only branch of the other overload, but limited to one device; slots
    ''' served through a cluster are left alone.
    ''' </summary>
    Public Sub ReconnectBase(servercontext As Short, deviceid As Short)
        Dim index As Integer

        For index = 0 To liveviewmode - 1
            If liveviewbaseservers(index) = servercontext + 1 And liveviewbasedevices(index) = deviceid And liveviewclusterservers(index) = 0 Then
                liveviewers(index).Close()
                liveviewers(index).Open()
                liveviewers(index).OpenMedia(servercontext, -1, deviceid, 0, videoframerate, -1)
            End If
        Next
    End Sub

    Public Sub RefreshCallback(subject As String, servercontext As Short, deviceid As Short)

        ' Only the VIEWERS subject triggers work; any other subject is ignored.
        Select Case subject
            Case "VIEWERS" : refreshviewers()
        End Select
    End Sub

#Region "   Members"
    ''' <summary>
    ''' The slot arrays below are declared (NUMLIVEVIEWERS - 1), which gives 9 elements, one per viewer.
    ''' </summary>
    Private Const NUMLIVEVIEWERS As Integer = 9
    ''' <summary>
    ''' Holds the current layout. Every slot loop runs from 0 to liveviewmode - 1, so the mode value
    ''' also serves as the count of slots in use.
    ''' </summary>
    Private liveviewmode As Integer
    ''' <summary>
    ''' Base server context plus one per slot; 0 marks an empty slot, and the close routines test
    ''' this field.
    ''' </summary>
    Private liveviewbaseservers(NUMLIVEVIEWERS - 1) As Short
    Private liveviewbasedevices(NUMLIVEVIEWERS - 1) As Short
    ''' <summary>
    ''' Cluster server context plus one, or 0 when the slot has no cluster; the reconnect handler
    ''' subtracts one, which passes -1 as the cluster.
    ''' </summary>
    Private liveviewclusterservers(NUMLIVEVIEWERS - 1) As Short
    Private liveviewclusterdevices(NUMLIVEVIEWERS - 1) As Short
    ''' <summary>
    ''' Only OpenDevice writes this, so it survives closes; opendevicecore reads it to add an event
    ''' source name to the caption.
    ''' </summary>
    Private livevieweventsourceids(NUMLIVEVIEWERS - 1) As Integer
    Private videoupsampling As Integer
    Private videoaspectratio As Integer
    ''' <summary>
    ''' Frame rate handed to every OpenMedia call; refreshvideostyle loads it.
    ''' </summary>
    Private videoframerate As Integer
    ''' <summary>
    ''' Caption delay: 0 shows no caption, 255 passes -1 to ShowVideoText1, and any other value is
    ''' passed as it is.
    ''' </summary>
    Private videotextdelay As Integer
    ''' <summary>
    ''' Filled in Load in control order, so the array index equals the slot index.
    ''' </summary>
    Private liveviewers() As ucLiveViewer2
#End Region

    ''' <summary>
    ''' Slots are closed while liveviewmode still holds the old layout, so the close loop covers the
    ''' tiles that were actually in use.
    ''' </summary>
    Private Sub adjustmode(mode As Integer)

        closeliveview()
        BackgroundImage = Nothing
        liveviewmode = mode
        adjustviewers()
    End Sub

    ''' <summary>
    ''' Each of the four settings needs at least one SYSTEM2 row. Only the first row's value is
    ''' used, and an empty result fails at index 0.
    ''' </summary>
    Private Sub refreshvideostyle()
        Dim systemrows As cAdministratorDataSet.SYSTEM2Row()

        systemrows = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLUPSAMPLING'")
        videoupsampling = cConvert.ToInteger(systemrows(0).value)

        systemrows = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLASPECTRATIO'")
        videoaspectratio = cConvert.ToInteger(systemrows(0).value)

        systemrows = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLFPS'")
        videoframerate = cConvert.ToInteger(systemrows(0).value)

        systemrows = galvefen.administratordataset.SYSTEM2.Select("variable='VIDEOWALLTEXTDELAY'")
        videotextdelay = cConvert.ToInteger(systemrows(0).value)
    End Sub

    ''' <summary>
    ''' Clears the ids of every occupied slot in the current layout but leaves the event source ids
    ''' as they are.
    ''' </summary>
    Private Sub closeliveview()
        Dim index As Integer

        For index = 0 To liveviewmode - 1
            If liveviewbaseservers(index) = 0 Then Continue For

            liveviewers(index).Close()
            liveviewbaseservers(index) = 0
            liveviewbasedevices(index) = 0
            liveviewclusterservers(index) = 0
            liveviewclusterdevices(index) = 0
        Next
    End Sub

    Private Sub closedevicecore(index As Integer)

        ' An empty slot is left untouched, so closing it twice has no further effect.
        If liveviewbaseservers(index) = 0 Then Exit Sub

        liveviewers(index).Close()
        liveviewbaseservers(index) = 0
        liveviewbasedevices(index) = 0
        liveviewclusterservers(index) = 0
        liveviewclusterdevices(index) = 0
    End Sub

    ''' <summary>
    ''' Expects OpenDevice to have filled the slot and closedevicecore to have cleared its cluster
    ''' fields, because the cluster fields are written here only when a cluster is found.
    ''' </summary>
    Private Sub opendevicecore(index As Integer)
        ' A setting value of 1 turns the style on; any other value turns it off.
        liveviewers(index).SetVideoStyle(ucBaseViewer.VideoStyles.Upsampling, videoupsampling = 1)
        liveviewers(index).SetVideoStyle(ucBaseViewer.VideoStyles.AspectRatio, videoaspectratio = 1)
        Dim basecontext As Short
        Dim clustercontext As Short
        Dim deviceid As Short

        If liveviewbaseservers(index) > 0 Then
            basecontext = CShort(liveviewbaseservers(index) - 1)
            deviceid = liveviewbasedevices(index)
            clustercontext = galvefen.GetClusterContext(basecontext, deviceid)
            If clustercontext > -1 Then
                liveviewclusterservers(index) = CShort(clustercontext + 1)
                liveviewclusterdevices(index) = CShort(deviceid + 200)
            End If

            liveviewers(index).Open()
            liveviewers(index).OpenMedia(basecontext, clustercontext, deviceid, 0, videoframerate, -1)
        End If

        Dim eventsourcename As String
        Dim devicesource As DeviceSource
        ' The caption is shown only once the media reports a positive status.
        If liveviewers(index).MediaStatus > 0 Then
            Dim eventsourcetext As String = liveviewers(index).GetCaptionText()
            If livevieweventsourceids(index) > 0 Then
                ' ParseDeviceEventSource writes into basecontext and deviceid. The name is
                ' appended after " - " only when the slot's stored base and device equal those
                ' variables and the name is not empty.
                If cCommon.IsEventSourceDevice(livevieweventsourceids(index)) Then cCommon.ParseDeviceEventSource(livevieweventsourceids(index), basecontext, deviceid, devicesource)
                If liveviewbaseservers(index) = basecontext And liveviewbasedevices(index) = deviceid Then
                    eventsourcename = galvefen.GetText2(livevieweventsourceids(index))
                    If eventsourcename <> "" Then eventsourcetext &= " - " & eventsourcename
                End If
            End If

            Select Case videotextdelay
                Case 0
                Case 255 : liveviewers(index).ShowVideoText1(eventsourcetext, -1)
                Case Else : liveviewers(index).ShowVideoText1(eventsourcetext, videotextdelay)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' The mouse cursor is hidden while the form is active and shown again when it loses focus.
    ''' </summary>
    Private Sub fMonitor_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Cursor.Hide()
    End Sub

    Private Sub fMonitor_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Cursor.Show()
    End Sub

    Private Sub fMonitor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        closeliveview()
    End Sub

    ''' <summary>
    ''' Hides all nine viewers, then places and shows only the tiles of the current layout; any
    ''' other mode leaves them all hidden. CInt rounds tile sizes: a 1920x1080 form gives 960x540
    ''' quad tiles and 640x360 nine-view tiles, while a width of 1000 gives 333-pixel tiles that
    ''' cover 999 pixels.
    ''' </summary>
    Private Sub adjustviewers()
        Dim index As Integer
        Dim tilewidth As Integer
        Dim tileheight As Integer

        For index = 0 To NUMLIVEVIEWERS - 1
            liveviewers(index).Visible = False
        Next

        Select Case liveviewmode
            Case LiveViewMonitorModes.SingleView
                liveviewers(0).Location = New Drawing.Point(0, 0)
                liveviewers(0).Size = Size
                liveviewers(0).Visible = True

            Case LiveViewMonitorModes.QuadView
                tilewidth = CInt(Width / 2)
                tileheight = CInt(Height / 2)

                liveviewers(0).Location = New Drawing.Point(0, 0)
                liveviewers(0).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(1).Location = New Drawing.Point(tilewidth, 0)
                liveviewers(1).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(2).Location = New Drawing.Point(0, tileheight)
                liveviewers(2).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(3).Location = New Drawing.Point(tilewidth, tileheight)
                liveviewers(3).Size = New Drawing.Size(tilewidth, tileheight)

                For index = 0 To 3
                    liveviewers(index).Visible = True
                Next

            Case LiveViewMonitorModes.NineView
                tilewidth = CInt(Width / 3)
                tileheight = CInt(Height / 3)

                liveviewers(0).Location = New Drawing.Point(0, 0)
                liveviewers(0).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(1).Location = New Drawing.Point(tilewidth, 0)
                liveviewers(1).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(2).Location = New Drawing.Point(2 * tilewidth, 0)
                liveviewers(2).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(3).Location = New Drawing.Point(0, tileheight)
                liveviewers(3).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(4).Location = New Drawing.Point(tilewidth, tileheight)
                liveviewers(4).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(5).Location = New Drawing.Point(2 * tilewidth, tileheight)
                liveviewers(5).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(6).Location = New Drawing.Point(0, 2 * tileheight)
                liveviewers(6).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(7).Location = New Drawing.Point(tilewidth, 2 * tileheight)
                liveviewers(7).Size = New Drawing.Size(tilewidth, tileheight)
                liveviewers(8).Location = New Drawing.Point(2 * tilewidth, 2 * tileheight)
                liveviewers(8).Size = New Drawing.Size(tilewidth, tileheight)

                For index = 0 To NUMLIVEVIEWERS - 1
                    liveviewers(index).Visible = True
                Next

        End Select
    End Sub

    Private Sub fMonitor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        liveviewers = {UcLiveViewer21, UcLiveViewer22, UcLiveViewer23, UcLiveViewer24, UcLiveViewer25, UcLiveViewer26, UcLiveViewer27, UcLiveViewer28, UcLiveViewer29}
    End Sub

    Private Sub fMonitor_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Layout is skipped until Load has filled the array, because adjustviewers indexes all
        ' nine entries.
        If liveviewers Is Nothing Then Exit Sub
        adjustviewers()
    End Sub

    ''' <summary>
    ''' Probes each occupied slot with TryOpenMedia and reopens it only when the probe and the
    ''' current state disagree. For example, status 0 with rtc 1 reopens, status 1 with rtc 0
    ''' reopens, and status 1 with rtc 1 does nothing.
    ''' </summary>
    Private Sub refreshviewers()
        Dim index As Integer
        Dim basecontext As Short
        Dim clustercontext As Short
        Dim deviceid As Short
        Dim rtc As Integer

        For index = 0 To liveviewmode - 1
            ' The stored value minus one gives the context, so an empty slot yields -1 and is
            ' skipped.
            basecontext = liveviewbaseservers(index) - 1
            deviceid = liveviewbasedevices(index)

            If basecontext > -1 Then
                clustercontext = galvefen.GetClusterContext(basecontext, deviceid)

                rtc = liveviewers(index).TryOpenMedia(basecontext, clustercontext, deviceid, 0)
                If (liveviewers(index).MediaStatus < 1 And rtc = 1) Or (liveviewers(index).MediaStatus > 0 And rtc < 1) Then
                    liveviewers(index).Close()
                    liveviewers(index).Open()
                    liveviewers(index).OpenMedia(basecontext, clustercontext, liveviewbasedevices(index), 0, videoframerate, -1)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each viewer's Tag must hold its slot index as a number; the handler uses it to find that
    ''' slot's stored ids.
    ''' </summary>
    Private Sub liveviewerreconnecthandler(sender As Object) Handles UcLiveViewer21.Reconnect, UcLiveViewer22.Reconnect, UcLiveViewer23.Reconnect, _
        UcLiveViewer24.Reconnect, UcLiveViewer25.Reconnect, UcLiveViewer26.Reconnect, _
        UcLiveViewer27.Reconnect, UcLiveViewer28.Reconnect, UcLiveViewer29.Reconnect
        Dim liveview As ucLiveViewer2 = sender
        Dim index As Integer = CInt(liveview.Tag)

        ' Viewers beyond the current layout are hidden, so their reconnect requests are ignored.
        If index >= liveviewmode Then Exit Sub

        If liveviewbaseservers(index) > 0 Then
            liveviewers(index).Close()
            liveviewers(index).Open()
            ' Subtracting one from the stored cluster server gives -1 when the slot has no
            ' cluster, which opens the media base-only.
            liveviewers(index).OpenMedia(liveviewbaseservers(index) - 1, liveviewclusterservers(index) - 1, liveviewbasedevices(index), 0, videoframerate, -1)
        End If
    End Sub
End Class
