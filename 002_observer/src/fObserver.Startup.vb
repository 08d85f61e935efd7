' Startup, shutdown and messaging plumbing for the main observer window. On load it registers
' global exception handlers and reads a "/player " command-line argument. It then wires shared
' delegates, creates working directories, builds the global timer and opens the net manager with
' it, and sets up texts, placement, the menu and an optional version-check timer. CopyData events
' from many child forms funnel into playfile through BeginInvoke. Closing posts message &H10 up
' chains of modal dialogs and optionally to this form, while commander objects are created per
' main or server context with their handlers attached and open flags recorded.
Imports solrenoron.ats
Imports ixleza.ats
Imports dalbemex.Constants
Imports solrenor.Constants
Imports pelbera.Constants
Imports ralvotra.Constants
Imports fObserver2
Imports telmevia.mMonitor
Imports telmevia.mMaster

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Forms"

    ' External Forms
    ' Collecting Forms2
    Private WithEvents setupform As ralvotra.fSetup
    Private WithEvents administrationform As atsadministration.fAdministration
    Private WithEvents spyform As atsadministration.fSpy
    ' Output Forms
    Private WithEvents externaloutputform As talriro.fExternalOutput
    Private WithEvents mapform As ralberel.fMap
    ' Monitor Forms
    Private WithEvents monitorform1 As talriro.fMonitor
    Private WithEvents monitorform2 As talriro.fMonitor
    Private WithEvents monitorform3 As talriro.fMonitor
    Private WithEvents monitorform4 As talriro.fMonitor
    Private WithEvents monitorform5 As talriro.fMonitor
    Private WithEvents monitorform6 As talriro.fMonitor
    Private WithEvents monitorform7 As talriro.fMonitor
    Private WithEvents monitorform8 As talriro.fMonitor
    ' Live Forms
    Private WithEvents videowallform As talriro.fVideoWall
    ' Non-emdedded Forms
    Private WithEvents downloadmanagerform As fDownloadManager

    ' Gaming
    Private WithEvents buttonsform As fButtons
    ' Misc Forms
    Private WithEvents versionloader As solrenoron.cPageLoader
#End Region

    Private Sub fObserver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' declare an Appdomain variable to handle unhandled exceptions
        Dim AppDom As AppDomain = AppDomain.CurrentDomain

        ' add a handler for unhandled exceptions
        AddHandler AppDom.UnhandledException, AddressOf unhandledhandler

        ' The event handler below is used to handle thread abort exceptions from UI thread.
        AddHandler Application.ThreadException, AddressOf threadabortexceptionhandler

        Dim cmd As String

        ' Command() returns only the arguments after the executable name; an empty result is
        ' normalised and the text trimmed so the prefix test below sees no leading spaces.
        cmd = Command()

        If cmd Is Nothing Then
            cmd = ""
        Else
            cmd = cmd.Trim()
        End If

        admin.aesstring = ""
        admin.aeskey = {}

        'determining whether runtime settings should be taken
        If cmd.StartsWith("/player ", StringComparison.OrdinalIgnoreCase) Then

            autoplay = True
            ' Substring(8) drops the eight characters of "/player " and Trim strips surrounding
            ' quotes, so `/player "clip.rec"` gives clip.rec.
            autoplaypath = cmd.Substring(8).Trim(""""c)

        End If

        ' Order matters: attachtimers must run before attachnetmanager because Open is handed the
        ' timer object created there.
        attachdelegates()
        attachpaths()
        attachtimers()
        attachnetmanager()
        attachjoybuttonconfiguration()

        Me.UcLogin1.LoadTexts()
        placemainform()

        createmenu()

        ' The version timer starts only when the setting is exactly 1.
        If atslocal.versioncheck = 1 Then
            versiontimer.Interval = VERSIONTIMING1
            versiontimer.Enabled = True
        End If

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Only unmatched messages reach the base WndProc, so the two handled messages get no
        ' default processing.
        Select Case m.Msg
            Case jalderex.cUpdate.MASTERCLOSEMESSAGE1
                closeallwindows()

            Case &H8002
                MsgBox2(Me, GetText(Me.Name, 62), MsgBoxStyle.Information, "NORTEVIO Security", 0)
            Case Else
                MyBase.WndProc(m)
        End Select

    End Sub

    ''' <summary>
    ''' All listed forms share this handler. The path is kept in a field and playback deferred with
    ''' BeginInvoke so it runs on the UI thread after the current message finishes; a second
    ''' CopyData arriving before playfile runs overwrites the first path.
    ''' </summary>
    Private Sub copydatahandler(ByVal path As String) Handles replayform.CopyData, playerform.CopyData, snapshotform.CopyData, setupform.CopyData, spyform.CopyData, mapform.CopyData, videowallform.CopyData, downloadmanagerform.CopyData, Me.CopyData, liveform1.CopyData, liveform2.CopyData, liveform3.CopyData, liveform4.CopyData

        playpath = path

        Me.BeginInvoke(New MethodInvoker(AddressOf playfile))

    End Sub

    Private Sub playfile()

        ' Once shutdown has begun, pending play requests are dropped.
        If mastercloseflag Then Exit Sub

        handlemplayer()

        ' handlemplayer may leave the player closed, in which case nothing is played.
        If Not playerformopen Then Exit Sub

        ' With an empty path the player is brought up but no file is started.
        If playpath <> "" Then playerform.AutoPlay(playpath)

    End Sub

    Private Sub attachdelegates()

        mainconnectedeventhandler = AddressOf mainconnectedhandler2
        maindisconnectedeventhandler = AddressOf maindisconnectedhandler2
        maincommandeventhandler = AddressOf maincommandhandler2
        serverconnectedeventhandler = AddressOf serverconnectedhandler2
        serverdisconnectedeventhandler = AddressOf serverdisconnectedhandler2
        servercommandeventhandler = AddressOf servercommandhandler2

    End Sub

    Private Sub closeallwindows()

        ' Set before posting close messages so deferred playfile calls queued earlier exit
        ' immediately.
        mastercloseflag = True

        ' Close all windows

        closewindows(True)

    End Sub

    Private Sub closewindows(ByVal main As Boolean)

        Dim modal As Form
        Dim chainended As Boolean

        Dim modallist As New List(Of Form)

        ' Adding message to forms

        For Each openform As Form In Application.OpenForms

            ' Only modal forms that own no forms are collected, i.e. the innermost dialog of each
            ' chain, so closing starts from the top of the stack.
            If openform.Modal And (UBound(openform.OwnedForms) = -1) Then

                modallist.Add(openform)

            End If

        Next

        ' Sending message to forms
        For Each listform As Form In modallist

            modal = listform

            ' Walks up the Owner chain, posting to each form while the next owner is modal. For
            ' dialog B owned by dialog A owned by this form, B and A are posted and the walk stops
            ' at this non-modal form.
            Do

                ' PostMessageA queues the message and returns at once, so forms actually close
                ' after this method ends.
                PostMessageA(modal.Handle, &H10, IntPtr.Zero, IntPtr.Zero)

                modal = modal.Owner

                chainended = Not (modal IsNot Nothing AndAlso modal.Modal)

            Loop Until chainended

        Next

        If main Then

            ' Sending message to mainform
            PostMessageA(Me.Handle, &H10, IntPtr.Zero, IntPtr.Zero)

        End If

    End Sub

#Region "Timers"

    Private Sub attachtimers()

        ' The timer must exist before the net manager is opened, since it is passed into Open.
        timer = New dalbemex.cTimer(60) ' Global timer object

    End Sub

    Private Sub detachtimers()

        timer.Close()

    End Sub

#End Region

#Region "Net Manager"

    Private Sub attachnetmanager()

        netmanager = New pelbera.cNetManager 'Global net manager object

        netmanager.Open(timer, False)

    End Sub

    Private Sub detachnetmanager()

        netmanager.Close()

    End Sub

#End Region

#Region "Paths"

    Private Sub attachpaths()

        Dim paths As String()
        Dim index As Integer
        Dim e As Exception

        ' Initializing path array

        paths = New String(8) {recordpath, snapshotpath, soundpath, cursorpath, helppath, mappath, updatepath, updatebinpath, temppath}

        ' Saving paths

        For index = 0 To UBound(paths)

            If Not System.IO.Directory.Exists(paths(index)) Then

                ' Creation failures are swallowed; the directory simply stays missing.
                Try

                    System.IO.Directory.CreateDirectory(paths(index))

                Catch e

                End Try

            End If

        Next

    End Sub

#End Region

#Region "Comm"

    Private Sub openmaincommander()

        ' Context 0 is used for the main commander, while server commanders use their own context
        ' number.
        commander = New solrenor.cCommander(1, "nortevio", "observer", 0)

        AddHandler commander.Status1, AddressOf mainconnectedhandler
        AddHandler commander.Status2, AddressOf maindisconnectedhandler
        AddHandler commander.Command, AddressOf maincommandhandler

        mainopenedflag = True

    End Sub

    Private Sub closemaincommander()

        ' Guard makes closing before opening, or closing twice, do nothing.
        If Not mainopenedflag Then Exit Sub

        RemoveHandler commander.Status1, AddressOf mainconnectedhandler
        RemoveHandler commander.Status2, AddressOf maindisconnectedhandler
        RemoveHandler commander.Command, AddressOf maincommandhandler

        commander.Close()

        mainopenedflag = False

    End Sub

    Private Sub openservercommander(ByVal servercontext As Short)

        ' Commanders are indexed by server context; servers(servercontext) must already exist
        ' because its WatchDog event is hooked below.
        commanders(servercontext) = New solrenor.cCommander(1, "nortevio", "observer", servercontext)

        AddHandler commanders(servercontext).Status1, AddressOf serverconnectedhandler
        AddHandler commanders(servercontext).Status2, AddressOf serverdisconnectedhandler
        AddHandler commanders(servercontext).Command, AddressOf servercommandhandler

        AddHandler servers(servercontext).WatchDog, AddressOf watchdoghandler

        servers(servercontext).opened = True

    End Sub

#End Region

End Class
