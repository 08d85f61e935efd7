' Routes server, device and map callbacks to whichever child forms of the main fObserver form are
' open, and holds login, logging, joystick and videowall helpers. Most handlers check an open flag
' such as administrationformopen, liveformopenN or replayformopen, forward the data to that form's
' callback method, and drop it when the form is closed. Media statistics are parsed on the thread
' pool into cRecordRow arrays and passed back to the UI thread with BeginInvoke before any form
' sees them. Server pushes for LPR devices, SYSTEM2 settings and videowall monitors update cached
' dataset rows and commit them with AcceptChanges. Exceptions are formatted into one line and
' written to EventLog1, and any failure of that write is ignored.
Imports System.Threading
Imports ixleza
Imports ixleza.ats
Imports solrenoron
Imports solrenor
Imports talriro
Imports atsreplay
Imports atsadministration
Imports lanradex
Imports jalderex

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Form Properties"

    'Form open indicators

#End Region

#Region "General Application"

    ''' <summary>
    ''' Starts the update program described by the cUpdateState passed in as an Object, a signature
    ''' that fits a thread or thread-pool callback. An empty username starts it under the current
    ''' account; any other value starts it with the stored credentials. Any start failure is caught
    ''' and ignored, so the caller gets no signal either way.
    ''' </summary>
    Private Sub updatethreadjob(ByVal state As Object)
        Dim updatestate As cUpdateState
        Dim pass As Security.SecureString
        Dim i As Integer

        updatestate = state

        'Start requested update application
        If updatestate.username = "" Then

            'Start as normal user
            Try
                System.Diagnostics.Process.Start(updatestate.executable, updatestate.cmdline)
            Catch e As Exception
                'Something went wrong
            End Try
        Else

            'Build password string
            pass = New Security.SecureString()
            ' Process.Start with credentials takes only a SecureString password, so the plain
            ' string is copied in one character at a time. For a password of length 0 the loop
            ' does not run and an empty SecureString is passed.
            For i = 0 To updatestate.password.Length - 1
                pass.AppendChar(updatestate.password(i))
            Next

            'Start as different user
            Try
                System.Diagnostics.Process.Start( _
                    updatestate.executable, _
                    updatestate.cmdline, _
                    updatestate.username, _
                    pass, _
                    updatestate.domain)
            Catch e As Exception
                'Something went wrong
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds one line from an unhandled exception: a prefix with the application version, the
    ''' message and stack trace, then the inner exception's message and stack trace when present.
    ''' The line is written as an Error entry. ExceptionObject is typed Object and is assigned to an
    ''' Exception variable here.
    ''' </summary>
    Private Sub unhandledhandler(ByVal sender As Object, ByVal args As System.UnhandledExceptionEventArgs)
        Dim e As Exception
        Dim message As String

        'Get exception object
        e = args.ExceptionObject

        'Build message
        message = "UNHANDLEDEX " & ats.atssystem.version & ": " & mIfS(e.Message Is Nothing, "", e.Message) & " STACKTRACE: " & mIfS(e.StackTrace Is Nothing, "", e.StackTrace)
        ' Only one level of inner exception is reported; deeper nested exceptions are not walked.
        If Not e.InnerException Is Nothing Then
            If Not e.InnerException.Message Is Nothing Then
                message &= " INNER MESSAGE: " & e.InnerException.Message
            End If
            If Not e.InnerException.StackTrace Is Nothing Then
                message &= " INNER STACKTRACE: " & e.InnerException.StackTrace
            End If
        End If

        'Restrict length, just to be sure
        If message.Length > 32766 Then
            ' Keeps the entry within the length EventLog.WriteEntry accepts. A longer message
            ' would otherwise be lost, because writeloginfo discards write errors.
            message = message.Substring(0, 32766)
        End If

        'Write to eventlog
        writeloginfo(message, EventLogEntryType.Error)
    End Sub

    ''' <summary>
    ''' Formats the same way as unhandledhandler but from ThreadExceptionEventArgs, with the
    ''' THREADABORTEX prefix so the two sources can be told apart in the log. A change to the
    ''' message layout belongs in both methods to keep entries consistent.
    ''' </summary>
    Private Sub threadabortexceptionhandler(ByVal sender As Object, ByVal args As System.Threading.ThreadExceptionEventArgs)
        Dim e As Exception
        Dim message As String

        'Get exception object
        e = args.Exception

        'Build message
        message = "THREADABORTEX " & ats.atssystem.version & ": " & mIfS(e.Message Is Nothing, "", e.Message) & " STACKTRACE: " & mIfS(e.StackTrace Is Nothing, "", e.StackTrace)
        If Not e.InnerException Is Nothing Then
            If Not e.InnerException.Message Is Nothing Then
                message &= " INNER MESSAGE: " & e.InnerException.Message
            End If
            If Not e.InnerException.StackTrace Is Nothing Then
                message &= " INNER STACKTRACE: " & e.InnerException.StackTrace
            End If
        End If

        'Restrict length, just to be sure
        If message.Length > 32766 Then
            ' Same truncation as in unhandledhandler, for the same reason.
            message = message.Substring(0, 32766)
        End If

        'Write to eventlog
        writeloginfo(message, EventLogEntryType.Error)
    End Sub

    ''' <summary>
    ''' Any exception from the write is swallowed, so logging called from inside an exception
    ''' handler cannot raise a second exception.
    ''' </summary>
    Private Sub writeloginfo(ByVal message As String, ByVal type As EventLogEntryType)
        Try
            EventLog1.WriteEntry(message, type)
        Catch e As Exception
            'Do nothing
        End Try
    End Sub

#End Region

#Region "General User"

    ''' <summary>
    ''' Runs the login sequence from the timer, with autologinphase deciding the action on each
    ''' tick. Phase 0 runs the command-line login, phases 1 and 2 try the configured automatic
    ''' login, and any other phase does nothing. Because this runs on every tick, ForceLogin is
    ''' called again on each tick for as long as the phase stays at 1 or 2.
    ''' </summary>
    Private Sub autotimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles autotimer.Tick
        Select Case autologinphase
            Case Is = 0

                'Handle command line based login
                handlemlogin()
            Case 1, 2

                'Handle automatic login meanwhile
                If ats.atslocal.autologinuser <> "__EMPTY__" Then

                    'This is a regular automatic login
                    If ats.atslocal.autologinuser <> "__WINDOWSUSER2202__" Then
                        ' __EMPTY__ skips the automatic login altogether. The Windows-user marker
                        ' substitutes getwindowsusername, and any other value is used as the user
                        ' name itself.
                        UcLogin1.ForceLogin(ats.atslocal.autologinuser)
                    Else

                        'An automatic Windows user login was specified
                        UcLogin1.ForceLogin(getwindowsusername)
                    End If
                End If
        End Select
    End Sub

#End Region

#Region "Database Callbacks"

#Region "Addon LPR Handling"

    ''' <summary>
    ''' Passes the LPR configuration read from the server unchanged to the administration form,
    ''' keyed by servercontext; the values are dropped when that form is closed.
    ''' </summary>
    Private Sub handleaddonlprconfigurationread( _
        ByVal servercontext As Short, _
        ByVal license As Integer, _
        ByVal threshold As Integer, _
        ByVal badchars As Integer, _
        ByVal selections As Integer, _
        ByVal squareplates As Integer, _
        ByVal blackbackground As Integer, _
        ByVal systems As String, _
        ByVal grammarfilter As Integer _
        )

        If administrationformopen Then
            administrationform.LPRReadConfigurationCallback( _
                servercontext, _
                license, _
                threshold, _
                badchars, _
                selections, _
                squareplates, _
                blackbackground, _
                systems, _
                grammarfilter _
                )
        End If
    End Sub

    ''' <summary>
    ''' Relays the save result to the administration form only while it is open.
    ''' </summary>
    Private Sub handleaddonlprconfigurationsave(ByVal servercontext As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.LPRSaveConfigurationCallback( _
                servercontext, _
                result _
            )
        End If
    End Sub

    ''' <summary>
    ''' Marks a device as LPR-enabled in that server's cached DEVICES table once the server confirms
    ''' the add, setting lpr to 2 and lprrepeat to 1. The device id must exist in the dataset,
    ''' because the first match is used without a count check. AcceptChanges then leaves the row
    ''' with no pending edit.
    ''' </summary>
    Private Sub handleaddonlprdeviceadd(ByVal servercontext As Short, ByVal deviceid As Short)
        Dim dr() As cServerDataSet.DEVICESRow

        ' servercontext indexes the servers collection, so each server keeps its own dataset and
        ' the same device id can appear on several servers.
        dr = servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid))

        dr(0).lpr = 2
        dr(0).lprrepeat = 1
        dr(0).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Reverses handleaddonlprdeviceadd: lpr and lprrepeat return to 0, and the device's event
    ''' sources with devicesourceid 7 to 11 are removed from the cached EVENTSOURCES table.
    ''' </summary>
    Private Sub handleaddonlprdeviceremove(ByVal servercontext As Short, ByVal deviceid As Short)
        Dim dr() As cServerDataSet.DEVICESRow
        Dim drs() As cServerDataSet.EVENTSOURCESRow
        Dim i As Integer

        dr = servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid))
        dr(0).lpr = 0
        dr(0).lprrepeat = 0
        dr(0).AcceptChanges()

        drs = servers(servercontext).serverdataset.EVENTSOURCES.Select("deviceid=" & cConvert.ToString(deviceid) & " AND devicesourceid IN (7,8,9,10,11)")
        ' Rows can be removed inside this loop because Select returned a separate array; rows
        ' leave the table, not drs. With no match UBound is -1 and the loop does not run.
        For i = 0 To UBound(drs)
            servers(servercontext).serverdataset.EVENTSOURCES.RemoveEVENTSOURCESRow(drs(i))
        Next
    End Sub

    ''' <summary>
    ''' Stores new LPR options for a device: the lpr column holds the frame rate and lprrepeat holds
    ''' the repeat value.
    ''' </summary>
    Private Sub handleaddonlprdeviceoptions(ByVal servercontext As Short, ByVal deviceid As Short, ByVal framerate As Integer, ByVal repeat As Integer)
        Dim dr() As cServerDataSet.DEVICESRow
        Dim actualframerate As Integer

        ' A frame rate of 0 is stored as 10000; any other value, for example 25, is stored as
        ' given.
        If framerate = 0 Then
            actualframerate = 10000
        Else
            actualframerate = framerate
        End If

        dr = servers(servercontext).serverdataset.DEVICES.Select("id=" & cConvert.ToString(deviceid))
        dr(0).lpr = actualframerate
        dr(0).lprrepeat = repeat
        dr(0).AcceptChanges()
    End Sub

    ''' <summary>
    ''' These result handlers relay server replies to one administration callback, tagging each with
    ''' its operation name (ADD, REMOVE, OPTIONS) so the form can tell the requests apart.
    ''' </summary>
    Private Sub handleaddonlprdeviceaddresult(ByVal servercontext As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.LPRDeviceCallback(servercontext, "ADD", result)
        End If
    End Sub

    Private Sub handleaddonlprdeviceremoveresult(ByVal servercontext As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.LPRDeviceCallback(servercontext, "REMOVE", result)
        End If
    End Sub

    Private Sub handleaddonlprdeviceoptionsresult(ByVal servercontext As Short, ByVal result As String)
        If administrationformopen Then
            administrationform.LPRDeviceCallback(servercontext, "OPTIONS", result)
        End If
    End Sub

    ''' <summary>
    ''' The plate replies share LPRPlateCallback. Only the TEST reply carries a plate; the ADD,
    ''' REMOVE and REMOVEALL replies pass an empty plate string.
    ''' </summary>
    Private Sub handleaddonlprplatetest(ByVal servercontext As Short, ByVal plate As String, ByVal result As String)

        If administrationformopen Then
            administrationform.LPRPlateCallback(servercontext, "TEST", plate, result)
        End If
    End Sub

    Private Sub handleaddonlprplateaddresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen Then
            administrationform.LPRPlateCallback(servercontext, "ADD", "", result)
        End If
    End Sub

    ''' <summary>
    ''' Import results go to the licence plate list form, which is reached through the
    ''' administration form, so both forms must be open. The sessionid lets the list form match the
    ''' reply to its own request.
    ''' </summary>
    Private Sub handleaddonlprplateimportresult(ByVal servercontext As Short, ByVal sessionid As Long, ByVal result As String)

        If administrationformopen Then
            If administrationform.licenseplatelistformopen Then
                administrationform.licenseplatelistform.ImportCallback(servercontext, sessionid, result)
            End If
        End If
    End Sub

    Private Sub handleaddonlprplateremoveresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen Then
            administrationform.LPRPlateCallback(servercontext, "REMOVE", "", result)
        End If
    End Sub


    ''' <summary>
    ''' Dropped when the administration form is closed, like the other plate replies.
    ''' </summary>
    Private Sub handleaddonlprplateremoveallresult(ByVal servercontext As Short, ByVal result As String)

        If administrationformopen Then
            administrationform.LPRPlateCallback(servercontext, "REMOVEALL", "", result)
        End If
    End Sub

#End Region

#Region "Live Data"

    ''' <summary>
    ''' Copies the arguments into a new cMediaDataState and queues parsemediadata on the thread
    ''' pool, so the text parse does not run on the calling thread. A fresh state object for each
    ''' call keeps concurrent requests from sharing data.
    ''' </summary>
    Private Sub handlemedialoadstats( _
        ByVal servercontext As Short, _
        ByVal usercontext As Integer, _
        ByVal sessionid As Long, _
        ByVal readdata As String, _
        ByVal extended As Boolean _
        )
        Dim statethread As cMediaDataState

        statethread = New cMediaDataState
        statethread.servercontext = servercontext
        statethread.usercontext = usercontext
        statethread.sessionid = sessionid
        statethread.readdata = readdata
        statethread.extended = extended

        ThreadPool.QueueUserWorkItem(AddressOf parsemediadata, statethread)
    End Sub

    ''' <summary>
    ''' Parses readdata into one cRecordRow per record and hands the array to showmediadata. Element
    ''' 0 of the row split is skipped, since n is the split's upper bound. For example, a split
    ''' giving indices 0 to 3 yields n = 3 and records from rows 1, 2 and 3. A single-element split
    ''' gives n = 0, ReDim to -1 makes an empty array, and no rows are parsed.
    ''' </summary>
    Private Sub parsemediadata(ByVal state As Object)
        Dim statethread As cMediaDataState
        Dim rows As String()
        Dim columns As String()
        Dim n As Integer
        Dim i As Integer
        Dim e As Integer
        Dim recordrows() As ats.cRecordRow

        statethread = state

        'Split rows
        rows = mStrings.ASplit(1, statethread.readdata)

        'n = number of records returned by device
        n = UBound(rows)

        ReDim recordrows(n - 1)

        For i = 0 To n - 1

            ' Each record row holds day in column 0, device id in column 1 and 24 hourly values in
            ' columns 2 to 25, so every row needs at least 26 columns.
            columns = mStrings.ASplit(0, rows(i + 1))

            recordrows(i) = New ats.cRecordRow(statethread.extended)
            recordrows(i).day = cConvert.ToInteger(columns(0))
            recordrows(i).deviceid = cConvert.ToShort(columns(1))
            If Not statethread.extended Then
                ' Usercontext 10 is the replay requester (see showmediadata) and receives the
                ' values unchanged; live forms receive them masked.
                If statethread.usercontext = 10 Then
                    'Retrieve record rows unchanged
                    For e = 0 To 23
                        Dim extid As UInteger
                        extid = cConvert.ToUInteger(columns(2 + e))
                        recordrows(i).hours(e) = (extid)
                    Next
                Else
                    'Retrieve record rows with the two highest bits cleared
                    For e = 0 To 23
                        ' The mask keeps the low 30 bits. For example, 3221225477 (hex C0000005)
                        ' becomes 5, and any value below 1073741824 passes through unchanged.
                        recordrows(i).hours(e) = cConvert.ToUInteger(columns(2 + e)) And &H3FFFFFFF
                    Next
                End If
            Else
                For e = 0 To 23
                    ' In extended mode the hourly columns stay as strings in hoursex, and hours is
                    ' not filled.
                    recordrows(i).hoursex(e) = columns(2 + e)
                Next
            End If
        Next

        'Enter class context
        BeginInvoke(New MediaStateDelegate(AddressOf showmediadata), New Object() {statethread, recordrows})
    End Sub

    ''' <summary>
    ''' Reached through the BeginInvoke at the end of parsemediadata, so it runs on the form's UI
    ''' thread, which Windows Forms requires before any child form is touched. Usercontext 1 to 4
    ''' selects liveform1 to liveform4 and 10 selects the replay form; any other value is dropped.
    ''' Open flags are checked here, at delivery, because a form may have closed while parsing ran.
    ''' </summary>
    Private Sub showmediadata(ByVal mediastate As cMediaDataState, ByVal recordrows() As ats.cRecordRow)
        Select Case mediastate.usercontext
            Case Is = 1
                If liveformopen1 Then
                    liveform1.LoadStatsCallback(mediastate.servercontext, recordrows)
                End If
            Case Is = 2
                If liveformopen2 Then
                    liveform2.LoadStatsCallback(mediastate.servercontext, recordrows)
                End If
            Case Is = 3
                If liveformopen3 Then
                    liveform3.LoadStatsCallback(mediastate.servercontext, recordrows)
                End If
            Case Is = 4
                If liveformopen4 Then
                    liveform4.LoadStatsCallback(mediastate.servercontext, recordrows)
                End If
            Case Is = 10
                If replayformopen Then
                    replayform.MediaLoadStatsCallback(mediastate.servercontext, mediastate.sessionid, recordrows)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same as handlemedialoadstats, but the state also carries the device id for the per-device
    ''' LoadStatsCallback.
    ''' </summary>
    Private Sub handlemedialoadstats2( _
        ByVal servercontext As Short, _
        ByVal deviceid As Short, _
        ByVal usercontext As Integer, _
        ByVal sessionid As Long, _
        ByVal readdata As String, _
        ByVal extended As Boolean _
        )
        Dim statethread As cMediaDataState

        statethread = New cMediaDataState
        statethread.servercontext = servercontext
        statethread.deviceid = deviceid
        statethread.usercontext = usercontext
        statethread.sessionid = sessionid
        statethread.readdata = readdata
        statethread.extended = extended

        ThreadPool.QueueUserWorkItem(AddressOf parsemediadata2, statethread)
    End Sub

    ''' <summary>
    ''' Same column layout and row-0 skip as parsemediadata, with two differences: hourly values are
    ''' never masked, whatever the usercontext, and the result goes to showmediadata2.
    ''' </summary>
    Private Sub parsemediadata2(ByVal state As Object)
        Dim statethread As cMediaDataState
        Dim rows As String()
        Dim columns As String()
        Dim n As Integer
        Dim i As Integer
        Dim e As Integer
        Dim recordrows() As ats.cRecordRow

        statethread = state

        'Split rows
        rows = mStrings.ASplit(1, statethread.readdata)

        'n = number of records returned by device
        n = UBound(rows)

        ReDim recordrows(n - 1)

        For i = 0 To n - 1

            columns = mStrings.ASplit(0, rows(i + 1))

            recordrows(i) = New ats.cRecordRow(statethread.extended)
            recordrows(i).day = cConvert.ToInteger(columns(0))
            recordrows(i).deviceid = cConvert.ToShort(columns(1))
            If Not statethread.extended Then
                'Retrieve record rows
                For e = 0 To 23
                    recordrows(i).hours(e) = cConvert.ToUInteger(columns(2 + e))
                Next
            Else
                For e = 0 To 23
                    recordrows(i).hoursex(e) = columns(2 + e)
                Next
            End If
        Next

        'Enter class context
        BeginInvoke(New MediaStateDelegate(AddressOf showmediadata2), New Object() {statethread, recordrows})
    End Sub

    ''' <summary>
    ''' Like showmediadata, but it also passes the device id and serves only usercontexts 1 to 4. A
    ''' request with usercontext 10 finds no case here and is dropped.
    ''' </summary>
    Private Sub showmediadata2(ByVal mediastate As cMediaDataState, ByVal recordrows() As ats.cRecordRow)
        Select Case mediastate.usercontext
            Case Is = 1
                If liveformopen1 Then
                    liveform1.LoadStatsCallback(mediastate.servercontext, mediastate.deviceid, recordrows)
                End If
            Case Is = 2
                If liveformopen2 Then
                    liveform2.LoadStatsCallback(mediastate.servercontext, mediastate.deviceid, recordrows)
                End If
            Case Is = 3
                If liveformopen3 Then
                    liveform3.LoadStatsCallback(mediastate.servercontext, mediastate.deviceid, recordrows)
                End If
            Case Is = 4
                If liveformopen4 Then
                    liveform4.LoadStatsCallback(mediastate.servercontext, mediastate.deviceid, recordrows)
                End If
        End Select
    End Sub


#End Region


#Region "LPR"

    ''' <summary>
    ''' Plate list data reaches the licence plate list form only when both that form and the
    ''' administration form are open.
    ''' </summary>
    Private Sub handleaddonlprlist(ByVal servercontext As Short, ByVal sessionid As Long, ByVal readdata As String)
        If administrationformopen Then
            If administrationform.licenseplatelistformopen Then
                administrationform.licenseplatelistform.ReadCallback(servercontext, sessionid, readdata)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Export data follows the same double open check as the list read.
    ''' </summary>
    Private Sub handleaddonlprexport(ByVal servercontext As Short, ByVal sessionid As Long, ByVal readdata As String)
        If administrationformopen Then
            If administrationform.licenseplatelistformopen Then
                administrationform.licenseplatelistform.ExportCallback(servercontext, sessionid, readdata)
            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Metadata statistics go to the replay form unchanged and are dropped when it is closed.
    ''' </summary>
    Private Sub handlemetadataloadstats(ByVal servercontext As Short, ByVal sessionid As Long, ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal readdata As String, ByVal initial As Integer)
        If replayformopen Then
            replayform.MetaDataLoadStatsCallback(servercontext, sessionid, year, month, day, readdata, initial)
        End If
    End Sub

    ''' <summary>
    ''' Metadata details for one device are passed on, or dropped, under the same rule.
    ''' </summary>
    Private Sub handlemetadataloaddetails(ByVal servercontext As Short, ByVal sessionid As Long, ByVal deviceid As Short, ByVal readdata As String)
        If replayformopen Then
            replayform.MetaDataLoadDetailsCallback(servercontext, sessionid, deviceid, readdata)
        End If
    End Sub

#End Region

#Region "Device Callbacks"

    ''' <summary>
    ''' Tells every open live form (1 to 4) and monitor form (1 to 8) to reconnect each listed
    ''' device on the given server. deviceids is a comma-separated list; for example, "3,7"
    ''' reconnects device 3 and then device 7. Each form receives every id, whether or not it shows
    ''' that device.
    ''' </summary>
    Private Sub handledevicereattach(ByVal servercontext As Short, ByVal deviceids As String)
        Dim deviceidn() As String
        Dim deviceid As Short
        Dim i As Integer

        'Split device ids
        deviceidn = deviceids.Split(","c)

        For i = 0 To UBound(deviceidn)

            'Convert to number
            deviceid = cConvert.ToShort(deviceidn(i))

            If liveformopen1 Then
                liveform1.ReconnectBase(servercontext, deviceid)
            End If
            If liveformopen2 Then
                liveform2.ReconnectBase(servercontext, deviceid)
            End If
            If liveformopen3 Then
                liveform3.ReconnectBase(servercontext, deviceid)
            End If
            If liveformopen4 Then
                liveform4.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen1 Then
                monitorform1.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen2 Then
                monitorform2.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen3 Then
                monitorform3.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen4 Then
                monitorform4.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen5 Then
                monitorform5.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen6 Then
                monitorform6.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen7 Then
                monitorform7.ReconnectBase(servercontext, deviceid)
            End If
            If monitoropen8 Then
                monitorform8.ReconnectBase(servercontext, deviceid)
            End If
        Next
    End Sub

#End Region

#Region "Map Callbacks"

    ''' <summary>
    ''' Opens the map events the user selected in a live form. Nothing happens while the
    ''' administration form is open, or when no device-related event remains after filtering.
    ''' maptarget 1 to 4 fixes the target form, opening it first if needed, and 0 picks one
    ''' automatically; only values 0 to 4 assign a target.
    ''' </summary>
    Private Sub mapform_EventsSelected(ByVal events As List(Of String)) Handles mapform.EventsSelected
        Dim targetform As fLiveView

        'Leave if administration form is open
        If administrationformopen Then Exit Sub

        ' Starts unset so the automatic branch can see that the last-used form is closed.
        ' RemoveAll below also edits the list passed in by the map form itself.
        targetform = Nothing

        'Remove all events not directly connected to a device
        events.RemoveAll(AddressOf nodeviceevent)

        'Leave if no event left
        If events.Count = 0 Then Exit Sub

        Select Case ats.atslocal.maptarget
            Case Is = 1
                'Lock onto liveform1
                If Not liveformopen1 Then
                    placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                    ' SetWindow gives a newly placed form its window number before OpenMapView
                    ' runs on it.
                    liveform1.SetWindow(1, "")
                End If
                targetform = liveform1
            Case Is = 2
                'Lock onto liveform2
                If Not liveformopen2 Then
                    placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                    liveform2.SetWindow(2, "")
                End If
                targetform = liveform2
            Case Is = 3
                'Lock onto liveform3
                If Not liveformopen3 Then
                    placeform("liveform3", PlaceModeEnum.ADAPTIVE)
                    liveform3.SetWindow(3, "")
                End If
                targetform = liveform3
            Case Is = 4
                'Lock onto liveform4
                If Not liveformopen4 Then
                    placeform("liveform4", PlaceModeEnum.ADAPTIVE)
                    liveform4.SetWindow(4, "")
                End If
                targetform = liveform4
            ' In automatic mode, a closed liveform1 is opened and used; otherwise the last opened
            ' live form is used if it is still open. For example, lastliveformid 3 with liveform3
            ' closed leaves targetform Nothing, which falls back to liveform1.
            Case Is = 0
                'Automatic targetting
                If Not liveformopen1 Then
                    'Start liveform1 if not started
                    placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                    liveform1.SetWindow(1, "")
                    targetform = liveform1
                Else
                    'Go to last opened liveform
                    Select Case lastliveformid
                        Case Is = 1
                            ' liveform1 needs no open check here, because this branch is reached
                            ' only when liveformopen1 is true.
                            targetform = liveform1
                        Case Is = 2
                            If liveformopen2 Then
                                targetform = liveform2
                            End If
                        Case Is = 3
                            If liveformopen3 Then
                                targetform = liveform3
                            End If
                        Case Is = 4
                            If liveformopen4 Then
                                targetform = liveform4
                            End If
                    End Select
                    If targetform Is Nothing Then
                        targetform = liveform1
                    End If
                End If
        End Select

        'Setup mapview
        targetform.OpenMapView(events)

        'Place focus in selected form
        targetform.Activate()
    End Sub

    ''' <summary>
    ''' Clears the open flag so later code knows the map form is gone, then brings the main form
    ''' back to the front.
    ''' </summary>
    Private Sub mapform_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles mapform.FormClosed
        mapformopen = False

        'Bring application back to foreground
        Activate()
    End Sub

    ''' <summary>
    ''' Stores the level in activemaplevel before the refresh, so the tracking layer and later code
    ''' work on the same level.
    ''' </summary>
    Private Sub mapform_MapLevelChanged(ByVal levelid As Integer) Handles mapform.MapLevelChanged
        activemaplevel = levelid

        'Refresh position of all tracking items
        maprefreshtrackinglayer(levelid)
    End Sub

    ''' <summary>
    ''' Forwards a located map position to the administration form and brings that form forward; the
    ''' position is ignored when that form is closed.
    ''' </summary>
    Private Sub mapform_SymbolLocated(ByVal levelid As Integer, ByVal coorx As Double, ByVal coory As Double) Handles mapform.SymbolLocated
        'Leave if admin is not open
        If Not administrationformopen Then Exit Sub

        administrationform.Activate()

        administrationform.MapSymbolLocatedCallback(levelid, coorx, coory)
    End Sub

#End Region

#Region "Hotspot Callback"

    ''' <summary>
    ''' One handler serves the Hotspot event of all four live forms and the videowall form. The
    ''' sender is not used; gethotspotwindow alone decides where the view opens.
    ''' </summary>
    Private Sub liveformhotspothandler( _
        ByVal servercontext As Short, _
        ByVal deviceid As Short _
        ) Handles _
            liveform1.Hotspot, _
            liveform2.Hotspot, _
            liveform3.Hotspot, _
            liveform4.Hotspot, _
            videowallform.Hotspot


        Dim targetform As fLiveView

        targetform = gethotspotwindow()
        targetform.OpenHotspotView(servercontext, deviceid)


    End Sub

    ''' <summary>
    ''' Maps the hotspot setting to a live form, placing and numbering the form first if it is
    ''' closed. Values 0 and 4 both give liveform4, and 1 to 3 give the matching form. Any other
    ''' value returns Nothing.
    ''' </summary>
    Private Function gethotspotwindow() As fLiveView
        Select Case ats.atslocal.hotspot
            Case Is = 1
                'Lock onto liveform1
                If Not liveformopen1 Then
                    placeform("liveform1", PlaceModeEnum.ADAPTIVE)
                    liveform1.SetWindow(1, "")
                End If
                Return liveform1
            Case Is = 2
                'Lock onto liveform2
                If Not liveformopen2 Then
                    placeform("liveform2", PlaceModeEnum.ADAPTIVE)
                    liveform2.SetWindow(2, "")
                End If
                Return liveform2
            Case Is = 3
                'Lock onto liveform3
                If Not liveformopen3 Then
                    placeform("liveform3", PlaceModeEnum.ADAPTIVE)
                    liveform3.SetWindow(3, "")
                End If
                Return liveform3
            Case Is = 0, 4
                'Lock onto liveform4
                If Not liveformopen4 Then
                    placeform("liveform4", PlaceModeEnum.ADAPTIVE)
                    liveform4.SetWindow(4, "")
                End If
                Return liveform4
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

#Region "Administration"

    ''' <summary>
    ''' Applies a SYSTEM2 setting pushed by the server to the local administrator dataset. Single
    ''' quotes are doubled for the Select filter, so it's becomes variable='it''s'. An unknown
    ''' variable changes nothing, since the update runs only when a row matched.
    ''' </summary>
    Private Sub handlesystem2set(ByVal variable As String, ByVal value As String)
        Dim dr() As cAdministratorDataSet.SYSTEM2Row

        dr = administratordataset.SYSTEM2.Select("variable='" & Replace(variable, "'", "''") & "'")
        If UBound(dr) > -1 Then
            dr(0).value = value
            dr(0).AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' The result goes to the administration form only when it is open.
    ''' </summary>
    Private Sub handlesystem2setresult(ByVal variable As String, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.System2Callback(variable, result)
    End Sub

    ''' <summary>
    ''' The log list is tied to a sessionid so the administration form can match it to its own
    ''' request.
    ''' </summary>
    Private Sub handlesystemloglist(ByVal sessionid As Long, ByVal logdata As String)
        If Not administrationformopen Then Exit Sub
        administrationform.SystemLogCallback(sessionid, logdata)
    End Sub

#End Region

#Region "Spy"

    ''' <summary>
    ''' Keeps a single spy form. An open one is brought forward; otherwise a new fSpy is centred
    ''' over the administration form and shown. spyformopen is set after Show and cleared in
    ''' spyform_FormClosed, and together these prevent a second instance.
    ''' </summary>
    Private Sub administrationform_OpenSpyForm() Handles administrationform.OpenSpyForm
        If spyformopen Then
            spyform.Activate()
            Exit Sub
        End If

        spyform = New fSpy

        'Spy form is in front of main form
        centerparentadjusted(administrationform, spyform)

        spyform.Show()

        spyformopen = True
    End Sub

    Private Sub spyform_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles spyform.FormClosed
        spyformopen = False
    End Sub

    ''' <summary>
    ''' Log items are added to the spy form only while it is open; items that arrive while it is
    ''' closed are not kept for later.
    ''' </summary>
    Private Sub handlesystemlogitem(ByVal timestamp As Long, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal action As String, ByVal actiondata As String)
        If spyformopen Then
            spyform.InsertLogItem(timestamp, userid, userinternalid, action, actiondata)
        End If
    End Sub

#End Region

#Region "Joystick"

    ''' <summary>
    ''' Fills joybuttonconfiguration from the JOYBUTTONS table through the shared observerset
    ''' reader. Column 0 is the 1-based button id, so button 3 goes to slot 2, and a repeated id
    ''' overwrites the earlier entry. Afterwards every slot from 0 to 19 that no row filled gets a
    ''' default cJoyButton with id k + 1, so all 20 slots are non-null for later lookups.
    ''' </summary>
    Private Sub attachjoybuttonconfiguration()
        Dim buttonid As Integer
        Dim k As Integer

        observerset = observerdata.RunResult("SELECT * FROM JOYBUTTONS")
        Do While observerset.Read
            buttonid = cConvert.ToInteger(observerset.Item(0))
            joybuttonconfiguration(buttonid - 1) = New cJoyButton
            joybuttonconfiguration(buttonid - 1).id = buttonid
            joybuttonconfiguration(buttonid - 1).functionid = cConvert.ToInteger(observerset.Item(1))
            joybuttonconfiguration(buttonid - 1).number1 = cConvert.ToInteger(observerset.Item(2))
            joybuttonconfiguration(buttonid - 1).number2 = cConvert.ToInteger(observerset.Item(3))
        Loop

        'Make sure it exists
        For k = 0 To 19
            If joybuttonconfiguration(k) Is Nothing Then
                joybuttonconfiguration(k) = New cJoyButton
                joybuttonconfiguration(k).id = k + 1
            End If
        Next
    End Sub

#End Region

#Region "Videowall"

    ''' <summary>
    ''' Adds or removes the videowall root menu item to match VIDEOWALLCOLUMNS and VIDEOWALLROWS,
    ''' and does nothing when admin.videowall is 1. A zero in either dimension removes the item,
    ''' with the menu hidden and redrawn around the removal. Otherwise the item is added once,
    ''' passing mworkspaces as the last AddItem argument when that item exists and mrecordings
    ''' otherwise. Both SYSTEM2 rows must exist, since the first match is read directly.
    ''' </summary>
    Private Sub createvideowallitem()
        Dim str As String
        Dim columns As Integer
        Dim rows As Integer
        Dim dr() As cAdministratorDataSet.SYSTEM2Row

        'Leave if a videowall module is already active
        If ats.admin.videowall = 1 Then
            Exit Sub
        End If

        'Get videowall dimensions
        dr = administratordataset.SYSTEM2.Select("variable='VIDEOWALLCOLUMNS'")
        columns = cConvert.ToInteger(dr(0).value)
        dr = administratordataset.SYSTEM2.Select("variable='VIDEOWALLROWS'")
        rows = cConvert.ToInteger(dr(0).value)

        ' Or evaluates both sides; with 4 columns and 0 rows, for example, the item is removed.
        If columns = 0 Or rows = 0 Then

            'A videowall does not exist, remove menu item
            If mainmenu.RootItemExists("mvideowall") Then
                mainmenu.Hide()
                mainmenu.RemoveRootItem("mvideowall")
                mainmenu.Draw()
                mainmenu.Show()
            End If

            Exit Sub
        End If

        'Leave if videowall module was already created
        If mainmenu.RootItemExists("mvideowall") Then
            Exit Sub
        End If

        'Create videowall module
        If mainmenu.RootItemExists("mworkspaces") Then
            str = "mworkspaces"
        Else
            str = "mrecordings"
        End If
        mainmenu.AddItem("root", "mvideowall", 24, GetText(Name, 55), str)
        mainmenu.Draw()
    End Sub

    ''' <summary>
    ''' Writes the five videowall video settings into their SYSTEM2 rows as strings and commits each
    ''' row. All five rows must already exist.
    ''' </summary>
    Private Sub handlevideowallvideo(ByVal upsampling As Integer, ByVal aspectratio As Integer, ByVal framerate As Integer, ByVal textdelay As Integer, ByVal nomessage As Integer)
        Dim drs() As cAdministratorDataSet.SYSTEM2Row

        'Retrieve system for editing
        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLUPSAMPLING'")
        drs(0).value = cConvert.ToString(upsampling)
        drs(0).AcceptChanges()

        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLASPECTRATIO'")
        drs(0).value = cConvert.ToString(aspectratio)
        drs(0).AcceptChanges()

        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLFPS'")
        drs(0).value = cConvert.ToString(framerate)
        drs(0).AcceptChanges()

        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLTEXTDELAY'")
        drs(0).value = cConvert.ToString(textdelay)
        drs(0).AcceptChanges()

        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLNOMESSAGE'")
        drs(0).value = cConvert.ToString(nomessage)
        drs(0).AcceptChanges()
    End Sub

    ''' <summary>
    ''' Stores the new grid size before calling createvideowallitem, which reads these same rows, so
    ''' the menu follows the new size; for example, 0 columns removes the videowall item. An open
    ''' videowall form is refreshed last.
    ''' </summary>
    Private Sub handlevideowalldimension(ByVal columns As Integer, ByVal rows As Integer)
        Dim drs() As cAdministratorDataSet.SYSTEM2Row

        'Retrieve system for editing
        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLCOLUMNS'")
        drs(0).value = cConvert.ToString(columns)
        drs(0).AcceptChanges()

        drs = administratordataset.SYSTEM2.Select("variable='VIDEOWALLROWS'")
        drs(0).value = cConvert.ToString(rows)
        drs(0).AcceptChanges()

        'Make sure the videowall item exists
        createvideowallitem()

        'Refresh open videowall form
        If videowallformopen Then
            videowallform.DimensionRefresh()
        End If
    End Sub

    ''' <summary>
    ''' Dimension and video results share VideoWallCallback with a tag; monitor number 0 is passed
    ''' because no monitor applies.
    ''' </summary>
    Private Sub handlevideowalldimensionresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.VideoWallCallback("DIMENSION", result, 0)
    End Sub

    Private Sub handlevideowallvideoresult(ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.VideoWallCallback("VIDEO", result, 0)
    End Sub

    ''' <summary>
    ''' Inserts or updates the VIDEOWALL row for one monitor. A missing id gets a newly added row,
    ''' which is not committed and so stays in the Added state. An existing row is updated and then
    ''' committed with AcceptChanges. An open videowall form then redraws only that monitor.
    ''' </summary>
    Private Sub handlevideowallmonitor(ByVal monitor As Integer, ByVal active As Integer, ByVal userid As Integer, ByVal usermonitor As Integer, ByVal submode As Integer)
        Dim dr() As cAdministratorDataSet.VIDEOWALLRow
        Dim drm As cAdministratorDataSet.VIDEOWALLRow

        'Get associated videowall monitor record
        dr = administratordataset.VIDEOWALL.Select("id=" & cConvert.ToString(monitor))
        If UBound(dr) = -1 Then

            'Create new record
            drm = administratordataset.VIDEOWALL.NewVIDEOWALLRow
            drm.id = monitor
            drm.active = active
            drm.userid = userid
            drm.usermonitor = usermonitor
            drm.submode = submode
            administratordataset.VIDEOWALL.AddVIDEOWALLRow(drm)

        Else

            'Assign variable
            dr(0).active = active
            dr(0).userid = userid
            dr(0).usermonitor = usermonitor
            dr(0).submode = submode
            dr(0).AcceptChanges()
        End If

        If videowallformopen Then
            videowallform.MonitorRefresh(monitor)
        End If
    End Sub

    ''' <summary>
    ''' Passes the monitor number so the administration form can tell which monitor's request
    ''' finished.
    ''' </summary>
    Private Sub handlevideowallmonitorresult(ByVal monitor As Integer, ByVal result As String)
        If Not administrationformopen Then Exit Sub
        administrationform.VideoWallCallback("MONITOR", result, monitor)
    End Sub

#End Region

End Class
