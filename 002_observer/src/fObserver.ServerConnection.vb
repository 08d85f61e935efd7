' Handles connect, disconnect and command events from a cCommander, which arrive off the UI
' thread. Each entry handler first tries the shutdownmutex and drops the event if it cannot get
' it; otherwise it posts the work to the form thread with BeginInvoke before releasing the lock.
' The "2" handlers run on the form thread and update the matching ats.servers entry (online,
' hasdataactual, watchdog). They log transitions through handleaction and, on a successful
' connect, refresh devices and reconnect every open live, monitor and map view.
Imports ixleza
Imports ixleza.ats
Imports solrenoron.commonconstants
Imports solrenoron.applicationconstants
Imports solrenoron.commondatatypes
Imports solrenoron.commonprocedures
Imports solrenoron.commonelements
Imports solrenoron.commonprofile
Imports solrenoron.commonvideo
Imports solrenoron.commoncrypto
Imports ixleza.observerconstants
Imports ixleza.observerdatatypes
Imports ixleza.observerprofile
Imports ixleza.observerprocedures
Imports ixleza.observerelements
Imports solrenor.commands
Imports solrenor.cCommander
Imports solrenor.eventargs
Imports talriro
Imports atsview
Imports atsview.fLiveView
Imports atsadministration
Imports System.Threading

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Server event handlers"
#Region "Server Connect"
    ''' <summary>
    ''' Same signature as serverconnectedhandler2, so serverconnectedeventhandler can be posted with
    ''' just a result and a server index.
    ''' </summary>
    Private Delegate Sub Status1EventHandler(ByVal result As Integer, ByVal servercontext As Int16)

    Private Sub serverconnectedhandler(ByVal sender As cCommander, ByVal result As Integer, ByVal address As String, ByVal servercontext As Short)
        ' If the lock is unavailable the event is discarded; every later exit path calls Leave
        ' exactly once.
        If Not shutdownmutex.TryEnter() Then Return
        ' A negative result means the connect failed, and only that case is forwarded straight to
        ' the form thread.
        If result < 0 Then
            BeginInvoke(serverconnectedeventhandler, result, servercontext)
            shutdownmutex.Leave()
            Exit Sub
        End If
        ' On success the dataset for this server is fetched here on the calling thread, with the
        ' shutdown lock still held, using a copy of the system version.
        Dim version As String = String.Copy(ats.admin.systemversion)
        Me.getserverdataset(servercontext, version)
        shutdownmutex.Leave()
    End Sub
    Private Sub serverconnectedhandler2(ByVal result As Integer, ByVal servercontext As Short)
        Dim servername As String = ""
        ' The server slot may already be cleared, in which case there is nothing to update.
        If ats.servers(servercontext) Is Nothing Then Exit Sub
        If result < 0 Then
            If Me.administrationformopen Then Administrationform.DisconnectedHandler(servercontext)
            ' A failed connect turns the server's watchdog back on.
            ats.servers(servercontext).serverwatchdog.Enabled = True
        Else
            ats.servers(servercontext).online = True
            ats.servers(servercontext).hasdataactual = True
            ats.servers(servercontext).hasdataonce = True
            ' firstconnected is only set after an earlier success, so this logs a reconnection
            ' (action type 1), not the first connect.
            If ats.servers(servercontext).firstconnected = True Then
                If Not ats.servers(servercontext) Is Nothing Then servername = ats.servers(servercontext).name
                ' Display numbering is one-based: servercontext 0 with name "North" gives
                ' servertext & " 1 (North)".
                servername = ats.servertext & " " & Cstr(servercontext + 1) & " (" & servername & ")"
                Me.handleaction(servername, ats.GetText(Me.Name, 52), Now, 1, "", "")
            End If
            ' when a server connection is restored
            ats.servers(servercontext).firstconnected = True
            ' Devices are refreshed before the open views reconnect to this server.
            Me.refreshdevices(servercontext)
            If liveformopen1 = True Then Liveform1.ReconnectBase(servercontext)
            If liveformopen2 = True Then Liveform2.ReconnectBase(servercontext)
            If liveformopen3 = True Then Liveform3.ReconnectBase(servercontext)
            If liveformopen4 = True Then Liveform4.ReconnectBase(servercontext)
            If monitoropen1 = True Then
                Monitorform1.ReconnectBase(servercontext)
            End If
            If monitoropen2 = True Then
                Monitorform2.ReconnectBase(servercontext)
            End If
            If monitoropen3 = True Then
                Monitorform3.ReconnectBase(servercontext)
            End If
            If monitoropen4 = True Then
                Monitorform4.ReconnectBase(servercontext)
            End If
            If monitoropen5 = True Then
                Monitorform5.ReconnectBase(servercontext)
            End If
            If monitoropen6 = True Then
                Monitorform6.ReconnectBase(servercontext)
            End If
            If monitoropen7 = True Then
                Monitorform7.ReconnectBase(servercontext)
            End If
            If monitoropen8 = True Then
                Monitorform8.ReconnectBase(servercontext)
            End If
            If mapformopen Then
                Me.maprefreshtrackinglayer(activemaplevel)
            End If
            ' Rebuilt after every successful connect so the shared live menu reflects this server.
            createsharedlivesubmenu()
        End If
    End Sub
#End Region

#Region "Server Disconnect"
    Private Delegate Sub Status2EventHandler(ByVal clientcontext As Short, ByVal servercontext As Short)

    Private Sub serverdisconnectedhandler(ByVal sender As cCommander, ByVal clientcontext As Short, ByVal servercontext As Short)
        If Not shutdownmutex.TryEnter() Then Return
        BeginInvoke(serverdisconnectedeventhandler, clientcontext, servercontext)
        shutdownmutex.Leave()
    End Sub
    Private Sub serverdisconnectedhandler2(ByVal clientcontext As Short, ByVal servercontext As Short)
        If ats.servers(servercontext) Is Nothing Then Exit Sub
        Dim servername As String
        ' Captured before online is cleared, so the disconnect is logged only when the server was
        ' actually online.
        Dim online As Boolean = ats.servers(servercontext).online
        ats.servers(servercontext).serverwatchdog.Enabled = True
        ats.servers(servercontext).online = False
        ats.servers(servercontext).hasdataactual = False
        If Me.administrationformopen Then Administrationform.DisconnectedHandler(servercontext)
        ' Both firstconnected and the earlier online state must be true for the entry (action type
        ' 2) to be written.
        If ats.servers(servercontext).firstconnected = True And online = True Then
            If Not ats.servers(servercontext) Is Nothing Then
                servername = ats.servers(servercontext).name
            Else
                servername = ""
            End If
            servername = ats.servertext & " " & Cstr(servercontext + 1) & " (" & servername & ")"
            Me.handleaction(servername, ats.GetText(Me.Name, 51), Now, 2, "", "")
        End If
        ' All auto PTZ locks are rechecked once this server is marked offline.
        ats.autoptzlocks.RevalidateAll()
    End Sub
#End Region
#End Region

#Region "Server Command Event Handler"
    Private Delegate Sub CommandEventHandler(ByVal sender As cCommander, ByVal values() As String, _
        ByVal clientcontext As Short, ByVal servercontext As Short)

    ''' <summary>
    ''' The sender and raw command values are passed unchanged to the form thread for parsing there.
    ''' </summary>
    Private Sub servercommandhandler(ByVal sender As cCommander, ByVal values() As String, ByVal clientcontext As Short, ByVal servercontext As Short)
        If Not shutdownmutex.TryEnter() Then Return
        BeginInvoke(servercommandeventhandler, sender, values, clientcontext, servercontext)
        shutdownmutex.Leave()
    End Sub
#End Region

#Region "Form declarations"

#End Region

#Region "Mutex declarations"

#End Region


End Class
