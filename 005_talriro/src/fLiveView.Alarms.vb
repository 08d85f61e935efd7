' Alarm handling for the live view form: a list of event rows with a sorted-insert lookup, and
' closing the selected alarm after permission checks and a required comment, sent as an "eventex
' close" command. It also holds the device-context flag values and the delegate signatures the
' form uses for its events.
Imports PELBERA.GALVEFEN
Imports PELBERA.Log
Imports atscontrols2.Alarms
Imports PELBERA.Timing
Imports IxleZa.ats
Imports solrenoron
Imports solrenor
Imports System.Threading
Imports System.Threading.Thread

Partial Public Class fLiveView
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Bit flags: PTZ, OUTPUTS and TALK are single bits, and ALL (7) is their union.
    ''' </summary>
    Private Enum DEVICECONTEXT
        NONE = 0
        PTZ = 1
        OUTPUTS = 2
        TALK = 4
        ALL = 7
    End Enum

    ''' <summary>
    ''' One entry per alarm row; closealarm reads entry i for list view row i, so eventitemlist must
    ''' stay aligned with SListView1.
    ''' </summary>
    Private Class cEventItem
        Public eventsourceid As Integer
        Public eventid As String
        Public eventtime As Date

        Public Sub New(ByVal eventsourceid As Integer, ByVal eventid As String, ByVal eventtime As Date)
            Me.eventsourceid = eventsourceid
            Me.eventid = eventid
            Me.eventtime = eventtime
        End Sub
    End Class

    ''' <summary>
    ''' Scans from the newest end and returns the slot after the last item at or after the event's
    ''' time. For times 10, 8, 5 and an event at 7 it returns 2. If no item qualifies, including an
    ''' empty list, it falls through to the Integer default of 0.
    ''' </summary>
    Private Function findeventlistindex(ByVal eventex As cEvent) As Integer

        For i = eventitemlist.Count - 1 To 0 Step -1
            If eventitemlist(i).eventtime >= eventex.time Then Return i + 1
        Next
    End Function

    ''' <summary>
    ''' A messagelevel of 1 shows a message box for each refusal; any other value exits silently.
    ''' </summary>
    Private Sub closealarm(ByVal messagelevel As Integer)
        Dim comment As String = ""
        Dim index As Integer
        Dim eventid$
        Dim eventsourceid As Integer

        If SListView1.SelectedIndices.Count <> 1 Then Exit Sub
        index = SListView1.SelectedIndices(0)

        eventsourceid = eventitemlist(index).eventsourceid

        eventid = eventitemlist(index).eventid

        ' An empty event id means the row cannot be closed.
        If eventid = "" Then
            If messagelevel = 1 Then
                MsgBox2(Me, GetText(Name, 111), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            End If
            Exit Sub
        End If

        ' Device sources need ALARMREACT on that camera, checked with the server id minus one.
        ' Other sources need the common ALARMRESET permission.
        If cCommon.IsEventSourceDevice(eventsourceid) Then
            Dim serverid As Short
            Dim deviceid As Short
            Dim devicesource As DeviceSource
            cCommon.ParseDeviceEventSource(eventsourceid, serverid, deviceid, devicesource)
            If Not GetCameraPermission(False, serverid - 1S, deviceid, CameraPermissions.ALARMREACT) Then
                If messagelevel = 1 Then
                    MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                End If
                Exit Sub
            End If
        Else
            If Not GetCommonPermission(CommonPermissions.ALARMRESET, True) Then
                If messagelevel = 1 Then
                    MsgBox2(Me, noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                End If
                Exit Sub
            End If
        End If


        Dim dialog As New fCloseAlarm
        dialog.Setup(True)
        ' The comment is taken only on OK, trimmed, and has the "<ateascomment>" tag removed.
        If dialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            comment = dialog.TextBox1.Text.Trim
            comment = mStrings.AReplace(comment, "<ateascomment>", "", False, True)
        End If

        dialog.Dispose()

        ' Cancelling, or leaving the comment blank, ends here, so nothing is sent without a
        ' comment.
        If comment = "" Then Exit Sub

        ' Layout: verb, action, event id, user id, internal user id, comment, live view window.
        Dim commands(6) As String
        commands(0) = "eventex"
        commands(1) = "close"
        commands(2) = eventid
        commands(3) = cConvert.ToString(admin.userid)
        commands(4) = cConvert.ToString(admin.userinternalid)
        commands(5) = comment
        commands(6) = cConvert.ToString(liveviewwindow)

        ' A return of -1 means the command failed and the user sees a generic error.
        If commander.SendCommand(commands, 0, False, 0, False) = -1 Then
            MsgBox2(Me, GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Signatures for the events the live view raises toward other forms, such as snapshots, maps,
    ''' downloads and PTZ locking.
    ''' </summary>
    Public Delegate Sub SaveSnapshotEventHandler(ByVal serverid As Short, ByVal servername As String, ByVal deviceid As Short, ByVal devicename As String, ByVal snapshotdate As Date, ByVal snapshotbitmap() As Byte, ByVal snapshotbitmapsize As Integer)

    Public Delegate Sub MapPinEventHandler(ByVal liveform As fLiveView, ByVal index As Integer)

    Public Delegate Sub OpenExternalOutputFormEventHandler()

    Public Delegate Sub OpenSnapshotFormEventHandler()

    Public Delegate Sub MapAddEventEventHandler(ByVal levelid As Integer, ByVal eventx As Double, ByVal eventy As Double, ByVal eventsourceid As Integer, ByVal eventticks As Long)

    Public Delegate Sub OpenAdditionalWindowEventHandler(ByVal windowid As Integer)

    Public Delegate Sub LiveChangedEventHandler()

    Public Delegate Sub MediaDownloadEventHandler(ByVal servercontext As Short, ByVal deviceid As Short, ByVal firststamp As Long, ByVal laststamp As Long, ByVal allowsplit As Boolean, ByVal storage As StorageEnum)

    Public Delegate Sub OpenDownloadManagerEventHandler()

    Public Delegate Sub SetCustomFilterEventHandler(ByVal firstdate As Date)

    Public Delegate Sub MapSynchroEventEventHandler(ByVal eventtag As String)

    Public Delegate Sub MapOpenEventHandler()

    Public Delegate Sub OpenCustomButtonsEventHandler()

    Public Delegate Sub AutoPTZLockEventHandler(ByVal servercontext As Short, ByVal deviceid As Short, ByVal [lock] As Boolean, ByVal priority As Integer)

    Public Delegate Sub HotspotEventHandler(ByVal servercontext As Short, ByVal deviceid As Short)
End Class
