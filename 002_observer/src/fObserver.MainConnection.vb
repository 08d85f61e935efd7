' Manages the main connection to the administrator server, from the login control through
' connection, login and disconnection. A login opens the main commander, sets its connection keys
' and connects using the stored credentials. The commander's connected, disconnected and command
' callbacks each take the shutdown mutex and, only if that succeeds, post their arguments to the
' form thread through BeginInvoke. The handlers that run on the form thread then either send the
' login command or handle the failure. On a failure they start the watchdog, retry autologin or
' fall back to an offline login.
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Imports System.Threading
Imports System.Threading.Thread
Imports System.Globalization.CultureInfo
Imports System.Configuration.Install.AssemblyInstaller

Imports dradedex.cSnapshot
Imports dradedex.cSnapshotEntry
Imports ralberel.cMap
Imports atsreplay.cReplay
Imports solrenor.cCommander
Imports solrenor.cStreamCommander
Imports solrenor.cAsyncServer
Imports solrenor.cStreamServer
Imports solrenor.cConvert
Imports solrenoron.cSharedMutex
Imports ixleza.ats
Imports ixleza.ats.hardware
Imports ixleza.fliveform4
Imports ixleza.fliveform4_section
Imports ixleza.fliveform4_counter
Imports ixleza.UcSignallist
Imports ixleza.fplanning
Imports ixleza.fsettime
Imports atsadministration.ucGeneral
Imports atsadministration.ucSecurity
Imports atsadministration.ucSecurityUserList
Imports atsadministration.ucStationBlagroups2
Imports atsadministration.ucStationList
Imports atsadministration.ucStationLine
Imports atsadministration.ucStationLineItem
Imports atsadministration.cManualBlock
Imports atscontrols.ucLogin

Partial Public Class fObserver
    Inherits telmevia.fSkin


#Region "declarations general"

#End Region


    '*****************************************************************************************************
    '* General events
    '*****************************************************************************************************

#Region "general events"
    ''' <summary>
    ''' Clearing the flag lets the live form be opened again, and focus then returns to this form.
    ''' </summary>
    Private Sub liveform4_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles liveform4.FormClosed
        liveformopen4 = False

        Me.Activate()
    End Sub

    Private Sub UcLogin1_Login(ByVal username As String, ByVal password As String, ByVal servername As String, ByVal forced As Boolean) Handles UcLogin1.Login
        ' Stopping autotimer here keeps a pending autologin tick from starting a second attempt
        ' while this one is underway.
        autotimer.Enabled = False
        autologinphase = 2

        ' A non-forced login sets autologinblocked, so later connection failures skip autologin
        ' retries and go straight to tryloginoffline.
        If forced = False Then autologinblocked = True

        UcMsgTextBox1.Style = ucMsgTextBox.StyleEnum.INFORMATION
        UcMsgTextBox1.Text = ats.GetText(Me.Name, 16)
        UcMsgTextBox1.Visible = True
        ' Refresh paints the message at once, because the connect below runs before this handler
        ' returns control to the message loop.
        Me.Refresh()

        ' The credentials are kept on admin because mainconnectedhandler2 reads them back to build
        ' the login command.
        admin.username = username
        admin.password = password
        admin.administratorname = servername

        openmaincommander()
        commander.SetConnectionParams(2, ats.connectiondeskey, ats.connectiondesiv, ats.connectionaeskey, ats.connectionaesiv)
        commander.Connect(admin.administratorname, atssystem.administratorport, "")
    End Sub


    Private Sub mainconnectedhandler(ByVal sender As solrenor.cCommander, ByVal result As Integer, ByVal address As String, ByVal servercontext As Short) 'connection to observer established
        ' When TryEnter fails, the event is dropped. BeginInvoke returns without waiting, so the
        ' mutex is held only while the call is posted.
        If shutdownmutex.TryEnter = False Then Exit Sub

        Me.BeginInvoke(mainconnectedeventhandler, New Object() {result, servercontext})

        shutdownmutex.Leave()
    End Sub

    Private Sub maindisconnectedhandler(ByVal sender As solrenor.cCommander, ByVal clientcontext As Short, ByVal servercontext As Short) 'disconnection to observer established
        If shutdownmutex.TryEnter = False Then Exit Sub

        ' Uses the same guard-and-post pattern, passing the arguments in the order
        ' maindisconnectedhandler2 takes them.
        Me.BeginInvoke(maindisconnectedeventhandler, New Object() {clientcontext, servercontext})

        shutdownmutex.Leave()
    End Sub

    Private Sub maincommandhandler(ByVal sender As solrenor.cCommander, ByVal values() As String, ByVal clientcontext As Short, ByVal servercontext As Short) 'command from observer
        If shutdownmutex.TryEnter = False Then Exit Sub

        ' The sender is passed along as well, so the form-thread handler knows which commander
        ' sent the command.
        Me.BeginInvoke(maincommandeventhandler, New Object() {sender, values, clientcontext, servercontext})

        shutdownmutex.Leave()
    End Sub

    Private Sub mainconnectedhandler2(ByVal result As Integer, ByVal servercontext As Short) 'connection to observer established second part
        Dim textindex As Integer

        ' Indices 0..9, which the login command fills exactly.
        Dim commandstring(9) As String

        If result = 0 Then 'connected
            commandstring(0) = "user"
            commandstring(1) = "login"
            commandstring(2) = admin.username
            commandstring(3) = admin.password
            commandstring(4) = atssystem.version
            commandstring(5) = ""
            commandstring(6) = solrenor.cConvert.ToString(atssystem.sessionid)
            commandstring(7) = "WIN"
            commandstring(8) = atslocal.usercode
            commandstring(9) = "0"
            commander.SendCommand(commandstring, 0, False, 0, False)
            ' The administrator is marked online as soon as the login command is sent, not when
            ' the server replies.
            administratoronline = True
            IcImageBox3.Image = My.Resources.symbolon
            admin.administratorip = commander.RemoteAddress2
        Else 'server not responding or other error
            ' Once admin.firstconnected is set, a failed connect shows no error. It only restarts
            ' the 30-second watchdog.
            If admin.firstconnected Then
                adminwatchdog.Interval = 30000
                adminwatchdog.Enabled = True
            Else
                ' Only -1 and -2 have their own texts. Any other code leaves textindex at 0, which
                ' is then passed to GetText.
                If result = -1 Then textindex = 17
                If result = -2 Then textindex = 4

                UcMsgTextBox1.Style = ucMsgTextBox.StyleEnum.Error_
                UcMsgTextBox1.Text = ats.GetText(Me.Name, textindex) 'could not connect

                UcLogin1.LoginEnabled = True

                If (atslocal.autologinuser <> "__EMPTY__") And (autologinblocked = False) Then
                    ' The counter is raised before the check. With a limit of 3, failures 1 and 2
                    ' each schedule a retry 6 seconds later, and failure 3 calls tryloginoffline.
                    autologintrials += 1

                    If autologintrials < MAXAUTOLOGINTRIALS Then
                        autotimer.Interval = 6000
                        autotimer.Enabled = True
                    Else
                        tryloginoffline()
                    End If
                Else
                    tryloginoffline()
                End If
            End If
        End If
    End Sub

    Private Sub maindisconnectedhandler2(ByVal clientcontext As Short, ByVal servercontext As Short) 'disconnection to observer established
        Dim key As String

        IcImageBox3.Image = My.Resources.symboloff

        If admin.firstconnected = False Then
            Dim i As Integer
            Dim id As Short

            ' The server ids start at 1, while servers is indexed from 0, hence id - 1. Entries
            ' whose profile is "NO" have no commander to close.
            For i = 0 To UBound(ats.serverids) 'close all connections
                id = ats.serverids(i)

                If servers(id - 1).profile <> "NO" Then closeservercommander(id - 1)
            Next i

            If administrationformopen = True Then administrationform.DisconnectedHandler(-1)
            ats.MsgBox2(Me, GetText(Me.Name, 49), MsgBoxStyle.Exclamation, "NORTEVIO Security", 0)
        Else
            ' After the first connection, a drop only starts the watchdog and logs the event
            ' through handleaction, with no modal message.
            adminwatchdog.Interval = 30000
            adminwatchdog.Enabled = True
            key = GetText("common", 38)
            Me.handleaction(key, GetText(Me.Name, 51), Now, 2, "", "")
        End If

        ' This flag is cleared in both branches, so it is always false after a disconnect.
        administratoronline = False
    End Sub
#End Region
End Class
