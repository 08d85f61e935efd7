' Builds the observer's main menu, turns menu clicks into actions, opens child windows at computed
' positions, and tears everything down on exit. createmenu loads the menu images, adds the login,
' player and exit entries, then either starts the player or arms autotimer for automatic login.
' mainmenu_MenuItemClick routes fixed item names to handlers and turns prefixed names such as
' "mprivateliveview7" into numeric ids. Handlers check the per-form open flags before calling
' placeform, which creates the form, sets its flag, and sizes and positions it. closeobserver
' closes every form whose flag is set and then calls closeobjects, which shuts down the server
' commanders, logs the user out and detaches the remaining services.
#Region "Imports"

Imports System.Threading
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports SOLRENOR.cConvert
Imports IXLEZA


#End Region

Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region "Observer Functions"

    ''' <summary>
    ''' Disables the server's watchdog even when the server was never opened. Afterwards, the opened
    ''' flag decides whether there is anything left to tear down.
    ''' </summary>
    Private Sub closeservercommander(ByVal servercontext As Short)
        ats.servers(servercontext).serverwatchdog.Enabled = False
        If ats.servers(servercontext).opened = False Then
            Exit Sub
        End If

        ' The event handlers are removed before Close, so events raised by the commander no longer
        ' reach this form's handlers.
        ats.servers(servercontext).online = False
        RemoveHandler ats.servers(servercontext).watchdog, AddressOf watchdoghandler
        RemoveHandler ats.commanders(servercontext).status1, AddressOf serverconnectedhandler
        RemoveHandler ats.commanders(servercontext).status2, AddressOf serverdisconnectedhandler
        RemoveHandler ats.commanders(servercontext).command, AddressOf servercommandhandler
        ats.commanders(servercontext).Close()

        ' Cleared last, so a repeated call for the same context takes the early exit and does not
        ' detach or close a second time.
        ats.servers(servercontext).opened = False

    End Sub
    ''' <summary>
    ''' Shutdown order: set the close flag, close each child form whose open flag is true, and only
    ''' then dispose commanders, timers and devices in closeobjects.
    ''' </summary>
    Private Sub closeobserver()
        ' Set before any form is closed, so code that reads ats.closeflag while forms close
        ' already sees that shutdown is under way.
        ats.closeflag = True

        If versionloading = True Then
            versionloader.Close()
        End If
        If liveformopen1 = True Then liveform1.Close()
        If liveformopen2 = True Then liveform2.Close()
        If liveformopen3 = True Then liveform3.Close()
        If liveformopen4 = True Then liveform4.Close()
        If replayformopen = True Then replayform.Close()
        If playerformopen = True Then playerform.Close()
        If snapshotformopen = True Then snapshotform.Close()
        If setupformopen = True Then setupform.Close()
        If administrationformopen = True Then administrationform.Close()
        If spyformopen = True Then spyform.Close()
        If externaloutputformopen = True Then externaloutputform.Close()
        If mapformopen = True Then mapform.Close()
        If videowallformopen = True Then videowallform.Close()
        ' The download manager is the only form here whose HideInsteadOfClose is set to False
        ' before Close is called.
        If downloadmanagerformopen = True Then
            downloadmanagerform.HideInsteadOfClose = False
            downloadmanagerform.Close()
        End If
        If buttonsformopen = True Then buttonsform.Close()
        ' The eight monitor forms each have their own open flag and are closed the same way as the
        ' other forms.
        If monitoropen1 = True Then monitorform1.Close()
        If monitoropen2 = True Then monitorform2.Close()
        If monitoropen3 = True Then monitorform3.Close()
        If monitoropen4 = True Then monitorform4.Close()
        If monitoropen5 = True Then monitorform5.Close()
        If monitoropen6 = True Then monitorform6.Close()
        If monitoropen7 = True Then monitorform7.Close()
        If monitoropen8 = True Then monitorform8.Close()

        ' Runs after the forms are closed, so the forms are gone before the commanders and timers
        ' are released.
        closeobjects()

    End Sub
    Private Sub closeobjects()
        Dim context As Short
        Dim command(3) As String


        shutdownmutex.ReleaseWait()

        ' The serverids entries are 1-based, so each is converted to a 0-based context. For
        ' example, server id 3 becomes index 2 in both ats.servers and ats.commanders.
        For i = 0 To UBound(ats.serverids)
            context = ats.serverids(i) - 1        'server context
            closeservercommander(context)
            ' The watchdog is disposed only after closeservercommander has disabled it.
            ats.servers(context).serverwatchdog.Dispose()
        Next


        ' A logout is sent only when the main commander exists and a user is logged in (userid >
        ' 0). The four-part command is "user", "logout", the user id and the internal id.
        If Not ats.commander Is Nothing Then
            If ats.admin.userid > 0 Then      'Logout
                command(0) = "user"
                command(1) = "logout"
                command(2) = SOLRENOR.cConvert.ToString(ats.admin.userid)
                command(3) = SOLRENOR.cConvert.ToString(ats.admin.userinternalid)
                ats.commander.SendCommand(command, 0, False, 0, False)
                ' The 200 ms pause comes between sending the logout and closing the main
                ' commander, giving the logout time to go out first.
                Threading.Thread.Sleep(200)
            End If

            closemaincommander()
        End If


        ' The remaining services are released after the network commanders are closed.
        ats.autoptzlocks.Close()
        mainmenu.Destroy()
        detachjoystick()
        detachnetmanager()
        detachtimers()
    End Sub
    ''' <summary>
    ''' Docks the main window to the left edge of the primary screen's working area at full height.
    ''' The width is 220 scaled by monitordpixfactor and may grow to 320 scaled. With a factor of
    ''' 1.5, the width starts at 330 and can grow to 480.
    ''' </summary>
    Private Sub placemainform()
        Dim tooltip1 As ToolTip
        Dim version() As String
        Dim majorver As Integer, minorver As Integer, relver As Integer

        Me.Left = Screen.PrimaryScreen.WorkingArea.Left
        Me.Top = Screen.PrimaryScreen.WorkingArea.Top
        Me.Width = 220 * ats.monitordpixfactor
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.MinimumSize = Me.Size
        Me.MaximumSize = New Size(320 * ats.monitordpixfactor, Me.Height)

        ' The system version must have at least three dot-separated parts; only the first three
        ' are shown, followed by the build number.
        version = ats.atssystem.version.Split("."c)
        majorver = ToInteger(version(0))
        minorver = ToInteger(version(1))
        relver = ToInteger(version(2))
        Label1.Text = ats.GetText(Me.Name, 24) & " " & majorver & "." & minorver & "." & relver & "." & ats.atssystem.build

        ' AutomaticDelay of 500 ms sets how soon the hint appears. ShowAlways lets it appear even
        ' while the main window is not the active one.
        tooltip1 = New ToolTip
        tooltip1.AutomaticDelay = 500
        tooltip1.ShowAlways = True
        tooltip1.SetToolTip(IcImageBox4, ats.GetText(Me.Name, 56))


    End Sub
    ''' <summary>
    ''' The image array has 25 slots (0 to 24). Slots 7, 9, 10 and 13 stay Nothing, and the images
    ''' are assigned before any item is added.
    ''' </summary>
    Private Sub createmenu()
        Dim menuimages(24) As Bitmap


        menuimages(0) = My.Resources.menu0
        menuimages(1) = My.Resources.menu1
        menuimages(2) = My.Resources.menu2
        menuimages(3) = My.Resources.menu3
        menuimages(4) = My.Resources.menu4
        menuimages(5) = My.Resources.menu5
        menuimages(6) = My.Resources.menu6
        menuimages(7) = Nothing
        menuimages(8) = My.Resources.menu8
        menuimages(9) = Nothing
        menuimages(10) = Nothing
        menuimages(11) = My.Resources.menu11
        menuimages(12) = My.Resources.menu12
        menuimages(13) = Nothing
        menuimages(14) = My.Resources.menu14
        menuimages(15) = My.Resources.menu15
        menuimages(16) = My.Resources.menu16
        menuimages(17) = My.Resources.menu17
        menuimages(18) = My.Resources.menu18
        menuimages(19) = My.Resources.menu19
        menuimages(20) = My.Resources.menu20
        menuimages(21) = My.Resources.menu21
        menuimages(22) = My.Resources.menu22
        menuimages(23) = My.Resources.menu23
        menuimages(24) = My.Resources.menu24
        mainmenu.Images = menuimages

        'create main menu
        mainmenu.AddItem("root", "mlogin", 1, ats.GetText(Me.Name, 1), Nothing)
        mainmenu.AddItem("root", "mplayer", 0, ats.GetText(Me.Name, 44), Nothing)
        mainmenu.AddItem("root", "mexit", 0, ats.GetText(Me.Name, 2), Nothing)
        ' Draw is called once, after all three root items have been added.
        mainmenu.Draw()


        ' Autoplay and auto-login exclude each other: with autoplay the player opens, and it plays
        ' autoplaypath if one was given. Otherwise autotimer starts after 200 ms, but only when
        ' autologinuser differs from the "__EMPTY__" marker.
        If autoplay = True Then
            handlemplayer()
            If autoplaypath <> "" Then
                playerform.AutoPlay(autoplaypath)
            End If
        Else
            If ats.atslocal.autologinuser <> "__EMPTY__" Then
                autotimer.Interval = 200
                autotimer.Enabled = True
            End If
        End If

    End Sub

#End Region

#Region "Main Menu Routines"

    ''' <summary>
    ''' Known item names go to their handlers. Unknown names are matched against three prefixes, and
    ''' the numeric rest of the name is passed on as an id.
    ''' </summary>
    Private Sub mainmenu_MenuItemClick(ByVal itemname As String) Handles mainmenu.MenuItemClick
        Dim liveviewid As Integer
        Dim sharedliveviewid As Integer
        Dim workspaceid As Integer

        Select Case itemname
            Case "mlogin"
                handlemlogin()

            Case "mplayer"
                handlemplayer()

            Case "mexit"
                handlemexit()

            ' VB Select Case does not fall through, so "msharedlive" matches this empty case and a
            ' click on it does nothing.
            Case "msharedlive"
            Case "mprivatelive"
                handlemprivatelive()

            Case "mrecordings"
                handlemrecordings()

            Case "msetup"
                handlemsetup()

            Case "madmindevices", "madminrecordings", "madminviews", "madminaddons", "madminusers", "madminexternal", "madminlicense"
                handlemadmin(itemname)

            Case "mhelpoffline"
                handlemhelpoffline()

            Case "mhelponline"
                handlemhelponline()

            Case "mhelpateas"
                handlemhelpateas()

            ' Like "msharedlive", "mworkspaces" hits an empty case and does nothing. Because it is
            ' caught here, it never reaches the "mworkspace" prefix test below.
            Case "mworkspaces"
            Case "mvideowall"
                handlemvideowall()

            Case Else
                ' The length check comes before Substring; without it, a shorter name would make
                ' Substring throw. For example, "mprivateliveview12" yields id 12.
                If itemname.Length >= "mprivateliveview".Length Then
                    If itemname.Substring(0, "mprivateliveview".Length) = "mprivateliveview" Then
                        liveviewid = ToInteger(itemname.Substring("mprivateliveview".Length))
                        handlemprivateliveview(liveviewid)
                    End If
                End If

                If itemname.Length >= "msharedliveview".Length Then
                    If itemname.Substring(0, "msharedliveview".Length) = "msharedliveview" Then
                        sharedliveviewid = ToInteger(itemname.Substring("msharedliveview".Length))
                        handlemsharedliveview(sharedliveviewid)
                    End If
                End If

                ' "mworkspace5" loads workspace 5. Each name can start with only one of the three
                ' prefixes, so at most one handler runs.
                If itemname.Length >= "mworkspace".Length Then
                    If itemname.Substring(0, "mworkspace".Length) = "mworkspace" Then
                        workspaceid = ToInteger(itemname.Substring("mworkspace".Length))
                        loadworkspace(workspaceid)
                    End If
                End If


        End Select

    End Sub
    ''' <summary>
    ''' Stops the auto-login timer and sets autologinphase to 1. It then fills the login history
    ''' with administrator names, most recently used first, and swaps the menu panel for the login
    ''' panel.
    ''' </summary>
    Private Sub handlemlogin()
        Dim administrators As New List(Of String)


        autotimer.Enabled = False
        autologinphase = 1

        ats.observerset = ats.observerdata.RunResult("SELECT administrator FROM LOGIN ORDER BY used DESC")
        ' The reader is drained row by row, and column 0 of each row is the administrator name.
        While ats.observerset.Read = True
            administrators.Add(ats.observerset.Item(0))
        End While

        UcLogin1.LoadHistory(administrators)

        Panel1.Visible = False      'do not display main menu
        Panel2.Visible = True       'do display login control
        UcLogin1.Focus()

        ' A firstlaunch value of 0 shows an extra information message before the user logs in.
        If ats.atssystem.firstlaunch = 0 Then
            ats.MsgBox2(Me, ats.GetText(Me.Name, 35), MsgBoxStyle.Information, "NORTEVIO Security", 0)
        End If

        If ats.atslocal.autologinuser <> "__EMPTY__" Then
            'Check for shift key press
            If ModifierKeys = Keys.Shift Then
                autologinblocked = True
            Else
                autotimer.Interval = 200
                autotimer.Enabled = True
            End If
        End If

    End Sub
    Private Sub handlemexit()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Access needs three things in order: membership in group ADMINISTRATOR, an online
    ''' administrator connection, and a '1' at the item's position in adminsection. Positions run
    ''' from 0 (devices) to 6 (license). For example, "1101000" allows devices, recordings and
    ''' addons.
    ''' </summary>
    Private Sub handlemadmin(ByVal itemname As String)
        Dim permission As Boolean
        Dim command(1) As String


        If ats.admin.group <> "ADMINISTRATOR" Then
            ats.MsgBox2(Me, ats.GetText(Me.Name, 20), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        If ats.administratoronline = False Then
            ats.MsgBox2(Me, ats.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        Select Case itemname
            Case "madmindevices"
                permission = (ats.admin.adminsection(0) = "1"c)
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminrecordings"
                permission = (ats.admin.adminsection(1) = "1"c)
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminviews"
                permission = (ats.admin.adminsection(2) = "1"c)
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminaddons"
                permission = ats.admin.adminsection(3) = "1"c
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminusers"
                permission = ats.admin.adminsection(4) = "1"c
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminexternal"
                permission = (ats.admin.adminsection(5) = "1"c)
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If

            Case "madminlicense"
                permission = (ats.admin.adminsection(6) = "1"c)
                If permission = False Then
                    ats.MsgBox2(Me, ats.GetText(Me.Name, 60), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                    Exit Sub
                End If
        End Select

        ' The license item goes straight to the key prompt; it does not need the system lock and
        ' ignores systemlockwait.
        If itemname = "madminlicense" Then
            askforlicensekey()
            Exit Sub
        End If

        ' While a lock request is pending, further admin clicks are ignored.
        If systemlockwait = True Then Exit Sub
        If administrationformopen = False Then
            ' When the administration form is closed, the user must confirm, and then a
            ' "system"/"lock" command is sent. A return of -1 means the send failed, and the wait
            ' state is not entered.
            If ats.MsgBox2(Me, ats.GetText(Me.Name, 22), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "NORTEVIO Security", 0) = MsgBoxResult.No Then
                Exit Sub
            End If

            command(0) = "system"
            command(1) = "lock"

            If ats.commander.SendCommand(command, 0, False, 0, False) = -1 Then
                ats.MsgBox2(Me, ats.GetText("common", 1), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
                Exit Sub
            End If

            ' The requested item is stored with the wait flag, so it is still known once the lock
            ' is in place.
            systemlockwait = True
            systemlockmenuitem = itemname
        Else
            ' If the administration form is already open, it just switches to the clicked section
            ' and no new lock is requested.
            administrationform.SwitchContents(itemname)
            administrationform.Activate()
        End If

    End Sub
    ''' <summary>
    ''' Setup is refused while the administration form is open, or when GetCommonPermission returns
    ''' False for SETUP. The form is created centred only if it is not already open.
    ''' </summary>
    Private Sub handlemsetup()
        Dim permission As Boolean


        If administrationformopen = True Then Exit Sub
        permission = True
        If ats.GetCommonPermission(ats.CommonPermissions.SETUP, permission) = False Then
            ats.MsgBox2(Me, ats.noaccesstext, MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        If setupformopen = False Then placeform("setupform", PlaceModeEnum.CENTER)
        ' Video-wall users (admin.videowall = 1) get the setup form on top of other windows.
        If ats.admin.videowall = 1 Then setupform.TopMost = True
        setupform.Activate()

    End Sub
    ''' <summary>
    ''' Opens an empty first live window, but only when it is not already open and the
    ''' administration form is closed.
    ''' </summary>
    Private Sub handlemprivatelive()
        Dim untypedmenu As lanradex.ucMenu.cMenuItem
        Dim currentmenuitem As lanradex.ucMenu.cMenuItem
        Dim fromitem As Integer

        If liveformopen1 = True Then Exit Sub
        If administrationformopen = True Then Exit Sub

        ' Scans the submenu of root entry 2 from position 1. If it holds any private live view
        ' item, or any item with its own submenu, nothing opens.
        untypedmenu = mainmenu.rootmenu(2)
        fromitem = 1

        For i = fromitem To untypedmenu.submenu.Count
            currentmenuitem = untypedmenu.submenu(i)
            If currentmenuitem.control.itemname.StartsWith("mprivateliveview") Then Exit Sub
            If currentmenuitem.submenu.Count > 0 Then Exit Sub
        Next

        placeform("liveform1", PlaceModeEnum.ADAPTIVE)
        liveform1.SetWindow(1, "")
        liveform1.Activate()

    End Sub
    ''' <summary>
    ''' Recordings open in the replay form with adaptive sizing, created only if not already open;
    ''' otherwise the existing form is activated.
    ''' </summary>
    Private Sub handlemrecordings()

        If administrationformopen = True Then Exit Sub
        If replayformopen = False Then placeform("replayform", PlaceModeEnum.ADAPTIVE)
        replayform.Activate()

    End Sub
    ''' <summary>
    ''' Always creates a new instance and sets its open flag, so callers test that flag first to
    ''' avoid replacing a form that is still open. Live forms 1 to 4 get their number in Tag.
    ''' </summary>
    Private Sub placeform(ByVal formname As String, ByVal placemode As PlaceModeEnum)
        Dim newform As Form = Nothing
        Dim newformlocation As Point
        Dim newformsize As Size

        ' The map form is refused in a 64-bit process (IntPtr.Size = 8), and a message is shown
        ' instead.
        If formname = "mapform" And IntPtr.Size = 8 Then
            ats.MsgBox2(Me, ats.GetText(Me.Name, 65), MsgBoxStyle.Critical, "NORTEVIO Security", 0)
            Exit Sub
        End If

        Select Case formname
            Case "liveform1"
                liveform1 = New TALRIRO.fLiveView
                liveformopen1 = True
                newform = liveform1
                newform.Tag = 1

            Case "liveform2"
                liveform2 = New TALRIRO.fLiveView
                liveformopen2 = True
                newform = liveform2
                newform.Tag = 2

            Case "liveform3"
                liveform3 = New TALRIRO.fLiveView
                liveformopen3 = True
                newform = liveform3
                newform.Tag = 3

            Case "liveform4"
                liveform4 = New TALRIRO.fLiveView
                liveformopen4 = True
                newform = liveform4
                newform.Tag = 4

            Case "replayform"
                replayform = New ATSREPLAY.fReplay2
                replayformopen = True
                newform = replayform

            Case "setupform"
                setupform = New RALVOTRA.fSetup
                setupformopen = True
                newform = setupform

            Case "administrationform"
                administrationform = New ATSADMINISTRATION.fAdministration
                administrationformopen = True
                newform = administrationform

            Case "snapshotform"
                snapshotform = New DRADEDEX.fSnapshot
                snapshotformopen = True
                newform = snapshotform

            Case "playerform"
                playerform = New ATSREPLAY.fATSPlayer
                playerformopen = True
                newform = playerform

            Case "mapform"
                mapform = New RALBEREL.fMap
                mapformopen = True
                newform = mapform

            Case "videowallform"
                videowallform = New TALRIRO.fVideoWall
                videowallformopen = True
                newform = videowallform

            Case "externaloutputform"
                externaloutputform = New TALRIRO.fExternalOutput
                externaloutputformopen = True
                newform = externaloutputform

            Case "downloadmanagerform"
                downloadmanagerform = New fDownloadManager
                downloadmanagerformopen = True
                newform = downloadmanagerform

            Case "buttonsform"
                buttonsform = New fButtons
                buttonsformopen = True
                newform = buttonsform
        End Select

        ' The size is set before the location is computed, because centring in
        ' placeformgetlocation reads the form's new Width and Height.
        newformsize = placeformgetsize(newform, placemode)
        newform.Size = newformsize
        newformlocation = placeformgetlocation(newform, placemode)
        newform.Location = newformlocation
        newform.Show()

    End Sub
    ''' <summary>
    ''' ADAPTIVE fills the monitor width minus ADAPTIVEBORDER and the working height minus 20.
    ''' ADAPTIVE2 is a further 200 narrower and 120 shorter. With a width of 1920 and a working
    ''' height of 1040, ADAPTIVE gives 1920−ADAPTIVEBORDER by 1020 and ADAPTIVE2 gives
    ''' 1720−ADAPTIVEBORDER by 900. Any other mode keeps the form's own size.
    ''' </summary>
    Private Function placeformgetsize(ByVal formref As Form, ByVal placemode As PlaceModeEnum) As Size
        Dim sizex As Integer
        Dim sizey As Integer

        If placemode = PlaceModeEnum.ADAPTIVE Then
            sizex = ats.monitorhresolution - ADAPTIVEBORDER
            sizey = Screen.PrimaryScreen.WorkingArea.Height - 20
        ElseIf placemode = PlaceModeEnum.ADAPTIVE2 Then
            sizex = ats.monitorhresolution - ADAPTIVEBORDER - 200
            sizey = Screen.PrimaryScreen.WorkingArea.Height - 20 - 120
        Else
            sizex = formref.Width
            sizey = formref.Height
        End If

        Return New Size(sizex, sizey)

    End Function
    Private Function placeformgetlocation(ByVal formref As Form, ByVal placemode As PlaceModeEnum) As Point
        Dim monitornumber As Integer
        Dim locationx As Integer
        Dim locationy As Integer


        ' ADAPTIVE is offset by ADAPTIVEBORDER, so together with its width the form ends exactly
        ' one monitor width from the working-area left edge.
        If placemode = PlaceModeEnum.ADAPTIVE Then
            locationx = Screen.PrimaryScreen.WorkingArea.Left + ADAPTIVEBORDER
            locationy = Screen.PrimaryScreen.WorkingArea.Top + ADAPTIVESPACER
        ElseIf placemode = PlaceModeEnum.ADAPTIVE2 Then
            locationx = Screen.PrimaryScreen.WorkingArea.Left + ADAPTIVEBORDER + ADAPTIVEBORDER
            locationy = Screen.PrimaryScreen.WorkingArea.Top + ADAPTIVESPACER + 60
            ' If ADAPTIVE2 would run past the working-area height, the form is centred vertically
            ' within that height instead.
            If locationy + formref.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                locationy = (Screen.PrimaryScreen.WorkingArea.Height - formref.Height) / 2
            End If
        Else
            ' For other modes, the monitor is picked from the main window's right edge and clamped
            ' to the range 0 to monitors−1. With a width of 1920, Right = 330 selects monitor 0
            ' and Right = 2200 selects monitor 1.
            monitornumber = Int(Me.Right / ats.monitorhresolution)
            If monitornumber < 0 Then monitornumber = 0
            If monitornumber > (ats.atslocal.monitors - 1) Then monitornumber = ats.atslocal.monitors - 1
            ' Centres on the chosen monitor. An 800×600 form on monitor 1, with 1920×1080, lands
            ' at x = 1920+560 = 2480 and y = 240. The "/" result is a Double, and assigning it to
            ' an Integer rounds it.
            locationx = monitornumber * ats.monitorhresolution + (ats.monitorhresolution - formref.Width) / 2
            locationy = (ats.monitorvresolution - formref.Height) / 2
        End If


        Return New Point(locationx, locationy)
    End Function
    ''' <summary>
    ''' If the first live window is closed, it is created and used. Otherwise the last used live
    ''' window is chosen if it is still open, falling back to the first. The private view is then
    ''' opened in that window.
    ''' </summary>
    Private Sub handlemprivateliveview(ByVal liveviewid As Integer)
        Dim activeform As TALRIRO.fLiveView

        If administrationformopen = True Then Exit Sub

        If liveformopen1 = False Then
            placeform("liveform1", PlaceModeEnum.ADAPTIVE)
            liveform1.SetWindow(1, "")
            activeform = liveform1
        Else
            activeform = Nothing
            Select Case lastliveformid
                ' Case 1 needs no open check, because this branch runs only when liveformopen1 is
                ' True.
                Case 1
                    activeform = liveform1
                Case 2
                    If liveformopen2 = True Then activeform = liveform2
                Case 3
                    If liveformopen3 = True Then activeform = liveform3
                Case 4
                    If liveformopen4 = True Then activeform = liveform4
            End Select
            If activeform Is Nothing Then activeform = liveform1
        End If

        activeform.OpenLocalView(liveviewid, True, True)
        activeform.Activate()

    End Sub
    ''' <summary>
    ''' Same choice of target window as for private views, but the shared view with the given id is
    ''' opened.
    ''' </summary>
    Private Sub handlemsharedliveview(ByVal liveviewid As Integer)
        Dim activeform As TALRIRO.fLiveView

        If administrationformopen = True Then Exit Sub

        If liveformopen1 = False Then
            placeform("liveform1", PlaceModeEnum.ADAPTIVE)
            liveform1.SetWindow(1, "")
            activeform = liveform1
        Else
            activeform = Nothing
            Select Case lastliveformid
                Case 1
                    activeform = liveform1
                Case 2
                    If liveformopen2 = True Then activeform = liveform2
                Case 3
                    If liveformopen3 = True Then activeform = liveform3
                Case 4
                    If liveformopen4 = True Then activeform = liveform4
            End Select
            If activeform Is Nothing Then activeform = liveform1
        End If

        activeform.OpenSharedView(liveviewid, True, True)
        activeform.Activate()

    End Sub
    ''' <summary>
    ''' Clearing the flag makes the next request create a fresh live window, and the main window is
    ''' brought back to the front.
    ''' </summary>
    Private Sub liveform1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles liveform1.FormClosed
        liveformopen1 = False
        Activate()
    End Sub
    Private Sub liveform2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles liveform2.FormClosed
        liveformopen2 = False
        Activate()
    End Sub
    Private Sub liveform3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles liveform3.FormClosed
        liveformopen3 = False
        Activate()
    End Sub

#End Region

End Class
