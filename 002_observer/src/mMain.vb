' Starts the program as a single instance. A global named mutex decides whether this process
' becomes the running instance or only forwards a "/player" id to an existing one over
' WM_COPYDATA. The starting instance first checks that no update holds the update mutex, measures
' the DPI factor, and upgrades the local database. It then runs the first-launch language and
' monitor dialogs, loads the SYSTEM, LOCAL and registry settings into the shared ats state, checks
' the screen resolution and runs the main form. A background timer polls the update mutex every
' ten seconds and posts a close message to whichever of the main, monitors or language windows has
' a stored handle.
Imports System.IO
Imports Microsoft.Win32
Imports System.Threading
Imports solrenoron
Imports ixleza
Imports solrenor


Partial Module mMain


    '''''''''''''''''''''
    ' Main entry point. Starts either the application or just passes player instance parameters to the running application.
    '
    <STAThread()>
    Public Sub Main()

        ' Only one process at a time can own this named mutex, and owning it decides below whether
        ' this process becomes the running instance. A Mutex must be released by the thread that
        ' acquired it, which is why every release happens on this UI thread.
        observermutex = cCommon.CreateNeutralMutex("Global\NORTEVIO_OBSERVER_MUTEX_FINAL")

        Dim exclusive As Boolean = False

        ' Try to get exclusivity...
        Try
            ' A zero timeout polls without blocking. Any exception, such as an
            ' AbandonedMutexException left by a process that ended while owning the mutex, is
            ' handled the same way as failing to acquire it.
            exclusive = observermutex.WaitOne(0, False)
        Catch Ex As Exception
            exclusive = False

        End Try

        ' If we can't then only other instances of player are running or an instance of observer is starting at the moment...
        If Not exclusive Then
            ' Command() returns the arguments after the executable name. They are turned into a
            ' trimmed, non-null string before the test for the eight-character "/player " prefix.
            Dim args As String = Command()

            If args Is Nothing Then args = ""
            args = args.Trim()

            '
            ' Player instance(s):
            '
            If args.StartsWith("/player ", StringComparison.OrdinalIgnoreCase) Then
                ' Example: /player "cam7" gives "cam7" after Substring(8), and Trim strips the
                ' double quotes to leave cam7. A bare "/player" never gets here, because the
                ' earlier Trim removed its trailing space and StartsWith then fails.
                Dim id As String = args.Substring(8).Trim(""""c)

                If id <> "" Then Call sendplaymessage(id)
            End If
            ' The non-owning process ends here without touching the database and without releasing
            ' the mutex, since it never acquired it.
            Return
        End If

        ' Check for a running update first.
        Dim updatemutex As Mutex
        Try
            ' OpenExisting throws when no mutex of that name exists. That case is taken to mean no
            ' update is running, and control jumps past the update check.
            updatemutex = Mutex.OpenExisting("Global\NORTEVIO_UPDATE_MUTEX")
        Catch Ex As Exception
            ' update is not running
            GoTo goonobserver
        End Try

        exclusive = False

        ' Try to get exclusivity...
        Try
            ' If this process can take the update mutex, no other process holds it, so it is
            ' released at once and startup continues. If it cannot, another process owns it and
            ' startup stops.
            exclusive = updatemutex.WaitOne(0, False)
        Catch Ex As Exception
            exclusive = False
        End Try

        ' If we can't then the update is running and observer must not start.
        If Not exclusive Then
            ' The observer mutex was acquired above, so it is released before leaving, and the
            ' next launch can acquire it normally instead of finding it abandoned.
            observermutex.ReleaseMutex()
            Return
        End If
        updatemutex.ReleaseMutex()

goonobserver:

        '
        ' Here begins an instance of observer:

        ' Determining user zoom (DPI) factor
        Dim testform As New fTest
        ' A throwaway form supplies a Graphics object for reading the screen DPI. 96 is the 100%
        ' baseline, so 144 DPI gives a factor of 1.5.
        Dim gt As Graphics = testform.CreateGraphics()
        ats.monitordpixfactor = gt.DpiX / 96.0F
        ats.monitordpiyfactor = gt.DpiY / 96.0F
        gt.Dispose()
        testform.Dispose()
        ' The factors are clamped to at least 1, so a display reporting below 96 DPI never shrinks
        ' layouts. For example, 72 DPI gives 0.75, which becomes 1.
        If (ats.monitordpixfactor < 1) Then ats.monitordpixfactor = 1
        If (ats.monitordpiyfactor < 1) Then ats.monitordpiyfactor = 1

        ' The same factors are copied into telmevia.mMaster so both modules scale with identical
        ' values.
        telmevia.mMaster.monitordpixfactor = ats.monitordpixfactor
        telmevia.mMaster.monitordpiyfactor = ats.monitordpiyfactor

        ' load all necessary data
        observer = New fObserver()

        If Not checkmdbdata() Then
            MsgBox("Could not run the application. If you are downgrading the client, be sure to delete the current installation folder.", vbCritical, "NORTEVIO Security")

            ' No timer exists yet and no database connection is open at this point, so the mutex
            ' is the only thing to release.
            observermutex.ReleaseMutex()
            Return
        End If
        ' checkdbdata also creates observer.db from the template when it is missing and upgrades
        ' it step by step. A false result means the stored version could not be brought to the
        ' current one, which is why the message mentions downgrading.
        If Not checkdbdata() Then
            MsgBox("Could not run the application. If you are downgrading the client, be sure to delete the current installation folder.", vbCritical, "NORTEVIO Security")

            observermutex.ReleaseMutex()
            Return
        End If

        ' checkdbdata closed its own connection, so a fresh one is opened here and kept for the
        ' whole run. readsystem, readlocal and the queries below all depend on it.
        attachdbdata()

        ' and set the main thread identity
        My.User.InitializeWithWindowsUser()

        ' create the Master coms close handling timer
        masterclosetimer = New System.Threading.Timer(AddressOf masterclosetimerwork, Nothing, MASTERCLOSEINTERVAL, MASTERCLOSEINTERVAL)

        ' readsystem must run before the first-launch test because it fills
        ' ats.atssystem.firstlaunch.
        readsystem()
        ' TEXTS holds class and id plus one column per language, so subtracting 2 counts the
        ' languages. With english, czech, german, turkish and slovak, the 7 columns give 5.
        ixleza.ats.atslocal.languagecount = ixleza.ats.observerdata.RunResult("SELECT * FROM TEXTS LIMIT 1").ColumnCount - 2

        ' The database value is set to 1 at the end of this block, but the in-memory firstlaunch
        ' keeps the value read by readsystem for the rest of this run.
        If ixleza.ats.atssystem.firstlaunch = 0 Then

            ' FIRST LAUNCH PROCESSING:

            ' language selection
            Dim langfsel As Integer
            ' ShowDialog blocks until the form closes. Meanwhile, its HandleCreated handler stores
            ' the window handle so the timer thread can post the close message to it.
            languageform = New fLanguage()
            languageform.ShowDialog(Nothing)
            ' Radio buttons map to stored language indexes, which readlocal later turns into
            ' column names. For example, RadioButton1 stores 1 (czech) and RadioButton2 stores 0
            ' (english). If none is checked, langfsel stays 0.
            If languageform.RadioButton1.Checked Then langfsel = 1
            If languageform.RadioButton2.Checked Then langfsel = 0
            If languageform.RadioButton3.Checked Then langfsel = 2
            If languageform.RadioButton4.Checked Then langfsel = 3
            If languageform.RadioButton5.Checked Then langfsel = 4
            languageform.Dispose()

            ' The choice is written to LOCAL so that readlocal, called after this block, reads it
            ' back. The two atslocal assignments only hold until then, because readlocal
            ' overwrites both.
            ixleza.ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(langfsel) & "' WHERE variable='LANGUAGE'")
            ixleza.ats.atslocal.languagelocal = langfsel
            ixleza.ats.atslocal.languageused = langfsel

            ' monitors count selection
            Dim monitorsfsel As Integer
            monitorsform = New fMonitors()
            monitorsform.ShowDialog(Nothing)
            If monitorsform.RadioButton1.Checked Then monitorsfsel = 1
            If monitorsform.RadioButton2.Checked Then monitorsfsel = 2
            If monitorsform.RadioButton3.Checked Then monitorsfsel = 3
            If monitorsform.RadioButton4.Checked Then monitorsfsel = 4
            ' RadioButton5 takes a custom count from NumericUpDown1, whose Decimal value is
            ' converted to Integer on assignment. If no button is checked, the count stays 0.
            If monitorsform.RadioButton5.Checked Then monitorsfsel = monitorsform.NumericUpDown1.Value
            monitorsform.Dispose()

            ' MONITORS is read back by readlocal and used below as the divisor for the per-monitor
            ' width on a single screen.
            ixleza.ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(monitorsfsel) & "' WHERE variable='MONITORS'")
            ' Setting FIRSTLAUNCH to 1 in SYSTEM stops these dialogs on later launches.
            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='1' WHERE variable='FIRSTLAUNCH'")
        End If

        ' readlocal runs after the first-launch writes, so the new language and monitor choices
        ' are loaded. readregistry only sets autostart.
        readlocal()
        readregistry()

        ' recount limits the monitor-count prompt to one retry. A second unusable result ends with
        ' the error message.
        Dim recount As Integer = 0

        While True

            ' determine resolution
            If Screen.AllScreens.GetUpperBound(0) > 0 Then
                ats.monitorindependence = True
                ats.monitorhresolution = Screen.PrimaryScreen.Bounds.Width
            Else
                ats.monitorindependence = False
                ats.monitorhresolution = Screen.PrimaryScreen.Bounds.Width / ats.atslocal.monitors
            End If
            ats.monitorvresolution = Screen.PrimaryScreen.Bounds.Height

            ' if usable resolution is not detected and first launch is not initiated then request monitors count again
            If ((ats.monitorhresolution < MONITORMINHRESOLUTION) Or (ats.monitorvresolution < MONITORMINVRESOLUTION)) Then

                ' The prompt is offered only when the in-memory firstlaunch is 1. On the very
                ' first run the value read by readsystem is still 0, so an unusable resolution
                ' goes straight to the error branch.
                If (recount = 0) And (ats.atssystem.firstlaunch = 1) Then
                    monitorsform = New fMonitors()
                    monitorsform.ShowDialog(Nothing)
                    Dim monitorsfsel As Integer
                    If monitorsform.RadioButton1.Checked Then monitorsfsel = 1
                    If monitorsform.RadioButton2.Checked Then monitorsfsel = 2
                    If monitorsform.RadioButton3.Checked Then monitorsfsel = 3
                    If monitorsform.RadioButton4.Checked Then monitorsfsel = 4
                    If monitorsform.RadioButton5.Checked Then monitorsfsel = monitorsform.NumericUpDown1.Value
                    monitorsform.Dispose()

                    ixleza.ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & cConvert.ToString(monitorsfsel) & "' WHERE variable='MONITORS'")
                    ' Updating atslocal.monitors here lets the next loop pass recompute the width
                    ' with the new count without calling readlocal again.
                    ixleza.ats.atslocal.monitors = monitorsfsel
                    recount += 1
                Else
                    ' The message text comes from TEXTS through GetText. The connection is closed
                    ' and the mutex released before returning.
                    ixleza.ats.MsgBox2(Nothing, ixleza.ats.GetText("fMonitors", 6), vbCritical, "NORTEVIO Security", CType(0, MsgBoxResult))
                    detachdbdata()
                    observermutex.ReleaseMutex()
                    Return
                End If

                ' Continue repeats the detection with the updated monitor count. Exit While below
                ' is reached only once the resolution is usable.
                Continue While
            End If

            Exit While
        End While

        ' Teardown here undoes the setup in reverse order: the timer, then the database, then the
        ' mutex.
        If telmevia.mMaster.mastercloseflag Then
            ' mastercloseflag should be checked after resolution is detected (i.e. not to show a resolution message with master close cancellation)
            releasemasterclosetimer()
            detachdbdata()
            observermutex.ReleaseMutex()
            Return
        End If

        ' Runs only after readlocal has set the language fields that the rest of startup uses.
        ats.LoadCommonTexts()

        ' OK run the application
        Application.Run(observer)

    End Sub


    '''''''''''''''''''
    ' Master coms close timer work to stop observer while an update is running.
    '
    Private handling As Integer
    ''' <summary>
    ''' Runs on a thread-pool thread every MASTERCLOSEINTERVAL milliseconds. handling acts as a
    ''' re-entry guard shared by all ticks.
    ''' </summary>
    Private Sub masterclosetimerwork(state As Object)

        ' CompareExchange changes handling from 0 to 1. A tick that finds it already 1 returns at
        ' once, so two ticks never run this body together.
        If Interlocked.CompareExchange(handling, 1, 0) = 1 Then Return

        ' Check for Update first.

        Dim updatemutex As Mutex
        Try
            ' When no update mutex exists, no update is running. The jump lands on the guard
            ' reset, so handling is still cleared.
            updatemutex = Mutex.OpenExisting("Global\NORTEVIO_UPDATE_MUTEX")
        Catch Ex As Exception
            ' update is not running
            GoTo goonobserver
        End Try

        Dim exclusive As Boolean = False

        ' Try to get exclusivity...
        Try
            ' Being able to take the mutex shows that no other process holds it, so it is handed
            ' back at once and nothing is closed.
            exclusive = updatemutex.WaitOne(0, False)
        Catch Ex As Exception
            exclusive = False
        End Try

        ' If we can get exclusivity then release immediately.
        If exclusive Then
            updatemutex.ReleaseMutex()

            ' Update is running, so first try to send message to the observer window.
        ElseIf observerhandle <> IntPtr.Zero Then
            ' PostMessage queues the message and returns without waiting, so the timer thread
            ' never blocks on the UI. Windows are tried in the order main, monitors, language, and
            ' only the first one with a non-zero stored handle receives the message.
            ats.PostMessageA(observerhandle, jalderex.cUpdate.MASTERCLOSEMESSAGE1, IntPtr.Zero, IntPtr.Zero)

            ' if observer is not running send close message to monitors selection.
        ElseIf monitorshandle <> IntPtr.Zero Then
            ats.PostMessageA(monitorshandle, jalderex.cUpdate.MASTERCLOSEMESSAGE1, IntPtr.Zero, IntPtr.Zero)

            ' if monitors is not running send close message to language selection.
        ElseIf languagehandle <> IntPtr.Zero Then
            ats.PostMessageA(languagehandle, jalderex.cUpdate.MASTERCLOSEMESSAGE1, IntPtr.Zero, IntPtr.Zero)
        End If

goonobserver:

        ' Decrement takes handling from 1 back to 0, reopening the guard for the next tick.
        Interlocked.Decrement(handling)

    End Sub


    '''''''''''''''''''
    ' Checks TEMPLATE.MDB contents.
    '
    Private Function checkmdbdata() As Boolean
        Return True
    End Function

    Private Sub createtables(ByVal data As pelverex.cASQLData)
        data.EnsureAtomicStart()

        ' ADMINDATA table.
        data.RunOnce("CREATE TABLE ADMINDATA(id INTEGER PRIMARY KEY, version TEXT, used INTEGER DEFAULT 0, data TEXT)")

        ' ADMINSYSTEM table.
        data.RunOnce("CREATE TABLE ADMINSYSTEM(variable TEXT PRIMARY KEY, value TEXT)")

        ' AUTOMODEACTIONS table.
        data.RunOnce("CREATE TABLE AUTOMODEACTIONS(automodeid INTEGER, actionid INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, delay INTEGER DEFAULT 0, PRIMARY KEY(automodeid,actionid))")

        ' JOYBUTTONS table.
        data.RunOnce("CREATE TABLE JOYBUTTONS(id INTEGER PRIMARY KEY, function INTEGER DEFAULT 0, number1 INTEGER DEFAULT 0, number2 INTEGER DEFAULT 0)")

        ' LIVEGROUPS table.
        data.RunOnce("CREATE TABLE LIVEGROUPS(id INTEGER PRIMARY KEY, name TEXT)")

        ' LIVEVIEWDEVICES table.
        data.RunOnce("CREATE TABLE LIVEVIEWDEVICES(id INTEGER, position INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, automodeid INTEGER DEFAULT 0, presetid INTEGER DEFAULT 0, PRIMARY KEY(id,position))")

        ' LIVEVIEWS table.
        data.RunOnce("CREATE TABLE LIVEVIEWS(id INTEGER PRIMARY KEY, name TEXT, mode INTEGER DEFAULT 0, livegroup INTEGER DEFAULT 0, presets INTEGER DEFAULT 0)")

        ' LOCAL table.
        data.RunOnce("CREATE TABLE LOCAL(variable TEXT PRIMARY KEY, value TEXT)")

        ' LOGIN table.
        data.RunOnce("CREATE TABLE LOGIN(id INTEGER PRIMARY KEY, administrator TEXT, used INTEGER DEFAULT 0)")

        ' LPSYSTEMS table.
        data.RunOnce("CREATE TABLE LPSYSTEMS(id INTEGER PRIMARY KEY, configfile TEXT, english TEXT, czech TEXT, german TEXT)")

        ' MAPLAYERS table.
        data.RunOnce("CREATE TABLE MAPLAYERS(levelid INTEGER, layerid INTEGER, type TEXT, name TEXT, defaultcolor INTEGER DEFAULT 0, textcolor INTEGER DEFAULT 0, textsize INTEGER DEFAULT 0, textflags INTEGER DEFAULT 0, textrotationfield TEXT, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, rendertype TEXT, sfield TEXT, usertext TEXT, visible INTEGER DEFAULT 0, zoomfactor INTEGER DEFAULT 0, locator INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid))")

        ' MAPLEVELS table.
        data.RunOnce("CREATE TABLE MAPLEVELS(id INTEGER PRIMARY KEY, usertext TEXT, visible INTEGER DEFAULT 0)")

        ' MAPRENDERVALUES table.
        data.RunOnce("CREATE TABLE MAPRENDERVALUES(levelid INTEGER, layerid INTEGER, valueid INTEGER, value TEXT, color INTEGER DEFAULT 0, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid,valueid))")

        ' MEDIASCENES table.
        data.RunOnce("CREATE TABLE MEDIASCENES(id INTEGER PRIMARY KEY, serverid INTEGER DEFAULT 0, servername TEXT, deviceid INTEGER DEFAULT 0, devicename TEXT, firstdate INTEGER DEFAULT 0, lastdate INTEGER DEFAULT 0, filename TEXT, filesize TEXT, audio INTEGER DEFAULT 0, saved INTEGER DEFAULT 0, scenename TEXT, note TEXT)")

        ' SNAPSHOTS table.
        data.RunOnce("CREATE TABLE SNAPSHOTS(id INTEGER PRIMARY KEY, serverid INTEGER DEFAULT 0, servername TEXT, deviceid INTEGER DEFAULT 0, devicename TEXT, shotdate INTEGER DEFAULT 0, filename TEXT, size INTEGER DEFAULT 0, note TEXT)")

        ' SYSTEM table.
        data.RunOnce("CREATE TABLE SYSTEM(variable TEXT PRIMARY KEY, value TEXT)")

        ' TEXTS table.
        data.RunOnce("CREATE TABLE TEXTS(class TEXT, id INTEGER, english TEXT, czech TEXT, german TEXT, PRIMARY KEY(class,id))")

        ' VIDEOWALLAUTOMODEACTIONS table.
        data.RunOnce("CREATE TABLE VIDEOWALLAUTOMODEACTIONS(modeid INTEGER, actionid INTEGER, viewid INTEGER DEFAULT 0, delay INTEGER DEFAULT 0, PRIMARY KEY(modeid,actionid))")

        ' VIDEOWALLAUTOMODES table.
        data.RunOnce("CREATE TABLE VIDEOWALLAUTOMODES(id INTEGER PRIMARY KEY, name TEXT)")

        ' VIDEOWALLVIEWDEVICES table.
        data.RunOnce("CREATE TABLE VIDEOWALLVIEWDEVICES(id INTEGER, monitor INTEGER, submonitor INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, PRIMARY KEY(id,monitor,submonitor))")

        ' VIDEOWALLVIEWS table.
        data.RunOnce("CREATE TABLE VIDEOWALLVIEWS(id INTEGER PRIMARY KEY, name TEXT)")

        ' WORKSPACE table.
        data.RunOnce("CREATE TABLE WORKSPACE(id INTEGER PRIMARY KEY, name TEXT, startup INTEGER DEFAULT 0)")

        ' WORKSPACEITEM table.
        data.RunOnce("CREATE TABLE WORKSPACEITEM(spaceid INTEGER, itemid INTEGER, itemname TEXT, locationx INTEGER DEFAULT 0, locationy INTEGER DEFAULT 0, sizewidth INTEGER DEFAULT 0, sizeheight INTEGER DEFAULT 0, paramlong1 INTEGER DEFAULT 0, paramlong2 INTEGER DEFAULT 0, paramlong3 INTEGER DEFAULT 0, PRIMARY KEY(spaceid,itemid))")

        data.EnsureAtomicStop()
    End Sub

    '''''''''''''''''''
    ' Checks DB contents for the structure and version, performs conversion if needed.
    '
    Private Function checkdbdata() As Boolean

        ' Checks whether DB file exists. If no then copies template
        Dim odatabasefn As String = ixleza.ats.datapath & "observer.db"
        ' A missing observer.db is created by copying the iobserver.db template from the same
        ' folder. If the copy fails, startup is refused.
        If Not File.Exists(odatabasefn) Then
            Try
                File.Copy(ixleza.ats.datapath & "iobserver.db", odatabasefn)

            Catch ex As Exception
                Return False
            End Try
        End If

        ' This connection is closed on both return paths below. The copy failure above returns
        ' before any connection is opened.
        attachdbdata()

        Dim query As String

        query = "SELECT value FROM SYSTEM WHERE variable='VERSION'"
        Dim tmpset = ixleza.ats.observerdata.RunResult(query)
        Dim version As String
        ' No VERSION row means the file cannot be identified, so the connection is closed and the
        ' function returns false.
        If tmpset.Read Then
            version = tmpset.Item(0)
        Else
            detachdbdata()
            Return False
        End If

        Dim tmpdata As New pelverex.cASQLData
        ' The template database is the source for the reference tables, LPSYSTEMS and TEXTS, which
        ' the upgrade steps empty and refill.
        tmpdata.Open(ixleza.ats.datapath & "iobserver.db")

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.0.2 -> 4.0.3 upgrade
        If version = "4.0.2" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ixleza.ats.observerdata.RunOnce("INSERT INTO LOCAL(variable,value) VALUES('MAXDIGITALZOOM','1')")

            ixleza.ats.observerdata.RunOnce("DELETE FROM LPSYSTEMS")
            ' The flags give one quoting choice per column, in column order. id is inserted
            ' unquoted and the four text columns are quoted.
            copytabledata(tmpdata, ixleza.ats.observerdata, "LPSYSTEMS", "id,configfile,english,czech,german", False, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            ' For TEXTS, the first two flags quote class and leave id unquoted as a number.
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german", True, False, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.0.3' WHERE variable='VERSION'")
            version = "4.0.3"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.0.3 -> 4.0.4 upgrade
        If version = "4.0.3" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ixleza.ats.observerdata.RunOnce("INSERT INTO LOCAL(variable,value) VALUES('MAXSYSTEMFPS','50')")

            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german", True, False, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.0.4' WHERE variable='VERSION'")
            version = "4.0.4"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.0.4 -> 4.1.0 upgrade
        If version = "4.0.4" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ixleza.ats.observerdata.RunOnce("DELETE FROM LOCAL WHERE variable='MAXSYSTEMFPS'")
            ixleza.ats.observerdata.RunOnce("INSERT INTO LOCAL(variable,value) VALUES('USERCODE','__VERSION__')")

            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german", True, False, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.1.0' WHERE variable='VERSION'")
            version = "4.1.0"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.1.0 -> 4.1.5 upgrade
        If version = "4.1.0" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ixleza.ats.observerdata.RunOnce("DELETE FROM LPSYSTEMS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "LPSYSTEMS", "id,configfile,english,czech,german", False, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german", True, False, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.1.5' WHERE variable='VERSION'")
            version = "4.1.5"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.1.5 -> 4.1.6 upgrade
        If version = "4.1.5" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ' encrypt updatepassword
            Dim updatepassword As String
            ' Any password stored before this step is read, encrypted and written back, because
            ' from this version on readlocal decrypts UPDATEPASSWORD at every start.
            Dim tempobserverset = ixleza.ats.observerdata.RunResult("SELECT value FROM LOCAL WHERE variable='UPDATEPASSWORD'")
            updatepassword = ""
            If tempobserverset.Read Then
                updatepassword = tempobserverset.Item(0, False)
            End If

            If updatepassword <> "" Then
                updatepassword = solrenoron.cCrypt.EncryptString(updatepassword)
                ' Single quotes are doubled because the encrypted text is placed inside an SQL
                ' string literal.
                ixleza.ats.observerdata.RunOnce("UPDATE LOCAL SET value='" & updatepassword.Replace("'", "''") & "' WHERE variable='UPDATEPASSWORD'")
            End If

            ' The new language columns are added before the reload, because the copy now inserts
            ' seven columns including turkish and slovak.
            ixleza.ats.observerdata.RunOnce("ALTER TABLE TEXTS ADD COLUMN turkish TEXT")
            ixleza.ats.observerdata.RunOnce("ALTER TABLE TEXTS ADD COLUMN slovak TEXT")
            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german,turkish,slovak", True, False, True, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("ALTER TABLE LPSYSTEMS ADD COLUMN turkish TEXT")
            ixleza.ats.observerdata.RunOnce("ALTER TABLE LPSYSTEMS ADD COLUMN slovak TEXT")
            ixleza.ats.observerdata.RunOnce("DELETE FROM LPSYSTEMS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "LPSYSTEMS", "id,configfile,english,czech,german,turkish,slovak", False, True, True, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.1.6' WHERE variable='VERSION'")
            version = "4.1.6"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.1.6 -> 4.1.6.4 upgrade
        If version = "4.1.6" Then
            ' This is a repair check that does not change the version. With 2 key columns and 5
            ' languages the count is 5, so a TEXTS table giving fewer than 5 gets the slovak
            ' column, and both tables are reloaded. The version stays 4.1.6, so the next step
            ' still runs.
            Dim len = ixleza.ats.observerdata.RunResult("SELECT * FROM TEXTS LIMIT 1").ColumnCount - 2
            If len < 5 Then
                ixleza.ats.observerdata.RunOnce("ALTER TABLE TEXTS ADD COLUMN slovak TEXT")
                ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
                copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german,turkish,slovak", True, False, True, True, True, True, True)

                ixleza.ats.observerdata.RunOnce("ALTER TABLE LPSYSTEMS ADD COLUMN slovak TEXT")
                ixleza.ats.observerdata.RunOnce("DELETE FROM LPSYSTEMS")
                copytabledata(tmpdata, ixleza.ats.observerdata, "LPSYSTEMS", "id,configfile,english,czech,german,turkish,slovak", False, True, True, True, True, True, True)
            End If
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        ' 4.1.6 -> 4.2.0 upgrade
        If version = "4.1.6" Then
            ixleza.ats.observerdata.EnsureAtomicStart()

            ixleza.ats.observerdata.RunOnce("INSERT INTO LOCAL(variable,value) VALUES('EVENTRESET','0')")
            ixleza.ats.observerdata.RunOnce("INSERT INTO LOCAL(variable,value) VALUES('EVENTCHANGE','15')")

            ixleza.ats.observerdata.RunOnce("ALTER TABLE LIVEVIEWS ADD COLUMN dynamic INTEGER DEFAULT 0")
            ' Existing rows are set to dynamic 0 explicitly after the column is added.
            ixleza.ats.observerdata.RunOnce("UPDATE LIVEVIEWS SET dynamic=0")

            ixleza.ats.observerdata.RunOnce("DELETE FROM LPSYSTEMS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "LPSYSTEMS", "id,configfile,english,czech,german,turkish,slovak", False, True, True, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("DELETE FROM TEXTS")
            copytabledata(tmpdata, ixleza.ats.observerdata, "TEXTS", "class,id,english,czech,german,turkish,slovak", True, False, True, True, True, True, True)

            ixleza.ats.observerdata.RunOnce("UPDATE SYSTEM SET value='4.2.0' WHERE variable='VERSION'")
            version = "4.2.0"

            ixleza.ats.observerdata.EnsureAtomicStop()
        End If

        tmpdata.Close()

        detachdbdata()

        ' Only a file brought all the way to 4.2.0 is accepted. Any other starting value, such as
        ' a newer one, matches no step and gives false.
        Return (version = "4.2.0")
    End Function

    '''''''''''''''''''
    ' Copies table data from one database to another.
    '
    Private Sub copytabledata(idata As pelverex.cASQLData, data As pelverex.cASQLData, table As String, columns As String, ParamArray quotes() As Boolean)
        ' The number of quote flags sets how many columns are read from each source row, vals(0)
        ' to vals(UBound(quotes)), so it must equal the number of names in columns. Items are read
        ' by position, so the source table's column order must match the columns list.
        Dim vals(UBound(quotes)) As String
        Dim set1 = idata.RunResult("SELECT * FROM " & table)
        While set1.Read
            For c = 0 To UBound(vals)
                vals(c) = set1.Item(c)
                If quotes(c) Then
                    ' A quoted value becomes an SQL literal with embedded quotes doubled, so it's
                    ' becomes 'it''s'. Unquoted values are inserted unchanged.
                    vals(c) = "'" & vals(c).Replace("'", "''") & "'"
                End If
            Next
            ' One INSERT runs per source row, so an empty source table inserts nothing.
            data.RunOnce("INSERT INTO " & table & "(" & columns & ") VALUES(" & String.Join(",", vals) & ")")
        End While
    End Sub

    ''' <summary>
    ''' Change(Timeout.Infinite, Timeout.Infinite) stops further ticks. A callback that is already running is not waited for.
    ''' </summary>
    Private Sub releasemasterclosetimer()
        ' This should terminate waiting for timer callback.
        masterclosetimer.Change(Timeout.Infinite, Timeout.Infinite)
        ' Release the timer.
        masterclosetimer.Dispose()
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Shutdowns and cleanups
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub observer_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles observer.FormClosed
        ' The timer is stopped first so no further ticks start, and then the database is closed.
        ' The mutex is released last, on the UI thread that acquired it in Main, as Mutex
        ' requires.
        releasemasterclosetimer()

        detachdbdata()

        observermutex.ReleaseMutex()
    End Sub

    '''''''''''''''''''
    ' Reads contents of SYSTEM table.
    '
    Private Sub readsystem()
        ' Rows are variable/value pairs. Unknown variables are ignored, and a missing variable
        ' leaves its field unchanged.
        ats.observerset = ats.observerdata.RunResult("SELECT * FROM SYSTEM")
        While ats.observerset.Read
            Select Case ats.observerset.Item(0)
                Case "ADMINISTRATORPORT"
                    ats.atssystem.administratorport = cConvert.ToInteger(ats.observerset.Item(1))
                Case "SERVERPORT"
                    ats.atssystem.serverport = cConvert.ToInteger(ats.observerset.Item(1))
                Case "ADMINISTRATOR"
                    ats.atssystem.administrator = ats.observerset.Item(1)
                Case "MULTICASTMEDIAPORT"
                    ats.atssystem.multicastmediaportex = cConvert.ToInteger(ats.observerset.Item(1))
                Case "FIRSTLAUNCH"
                    ats.atssystem.firstlaunch = cConvert.ToInteger(ats.observerset.Item(1))
                Case "VERSION"
                    ats.atssystem.version = ats.observerset.Item(1)
                Case "VIRTUALPORT"
                    ats.atssystem.virtualport = cConvert.ToInteger(ats.observerset.Item(1))
                Case "SESSIONID"
                    ats.atssystem.sessionid = cConvert.ToLong(ats.observerset.Item(1))
            End Select
        End While
        ats.atssystem.build = cConvert.ToInteger(Application.ProductVersion.Split("."c)(3))
    End Sub

    Private Sub readlocal()
        ' NULL values are turned into empty strings first, so Item(1) yields a string for every
        ' row before it is converted or assigned.
        ats.observerdata.RunOnce("UPDATE LOCAL SET value='' WHERE value IS NULL")
        ats.observerset = ats.observerdata.RunResult("SELECT * FROM LOCAL")
        While ats.observerset.Read
            Select Case ats.observerset.Item(0)
                Case "LANGUAGE"
                    ats.atslocal.languagelocal = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MONITORS"
                    ats.atslocal.monitors = cConvert.ToInteger(ats.observerset.Item(1))
                Case "EVENTFORM"
                    ats.atslocal.eventform = cConvert.ToInteger(ats.observerset.Item(1))
                Case "EVENTSHOWALL"
                    ats.atslocal.eventshowall = cConvert.ToInteger(ats.observerset.Item(1))
                Case "EVENTCOUNT"
                    ats.atslocal.eventcount = cConvert.ToInteger(ats.observerset.Item(1))
                Case "EVENTSOUND"
                    ats.atslocal.eventsound = ats.observerset.Item(1)
                Case "ALARMSOUND"
                    ats.atslocal.alarmsound = ats.observerset.Item(1)
                Case "PTZSENSITIVITY"
                    ats.atslocal.ptzsensitivity = cConvert.ToInteger(ats.observerset.Item(1))
                Case "PILOTMODE"
                    ats.atslocal.pilotmode = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPSYMBOLSIZE"
                    ats.atslocal.mapsymbolsize = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPTARGET"
                    ats.atslocal.maptarget = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPZOOM"
                    ats.atslocal.mapzoom = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPSYNCHRONIZATION"
                    ats.atslocal.mapsynchronization = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPTOP"
                    ats.atslocal.maptop = cConvert.ToInteger(ats.observerset.Item(1))
                Case "UPSAMPLING"
                    ats.atslocal.upsampling = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPEVENTTIME1"
                    ats.atslocal.mapeventtime1 = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPEVENTTIME2"
                    ats.atslocal.mapeventtime2 = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAPEVENTTIME3"
                    ats.atslocal.mapeventtime3 = cConvert.ToInteger(ats.observerset.Item(1))
                Case "WORKSPACESHOW"
                    ats.atslocal.workspaceshow = cConvert.ToInteger(ats.observerset.Item(1))
                Case "AUTOLOGIN"
                    ats.atslocal.autologinuser = ats.observerset.Item(1)
                Case "HOTSPOT"
                    ats.atslocal.hotspot = cConvert.ToInteger(ats.observerset.Item(1))
                Case "ASPECTRATIO"
                    ats.atslocal.aspectratio = cConvert.ToInteger(ats.observerset.Item(1))
                Case "VERSIONCHECK"
                    ats.atslocal.versioncheck = cConvert.ToInteger(ats.observerset.Item(1))
                Case "UPDATEUSER"
                    ats.atslocal.updateuser = ats.observerset.Item(1)
                Case "UPDATEPASSWORD"
                    ' This value has been stored encrypted since the 4.1.6 upgrade step, so it is
                    ' decrypted here.
                    ats.atslocal.updatepassword = cCrypt.DecryptString(ats.observerset.Item(1))
                Case "UPDATEDOMAIN"
                    ats.atslocal.updatedomain = ats.observerset.Item(1)
                Case "VIDEONOMESSAGE"
                    ats.atslocal.videonomessage = cConvert.ToInteger(ats.observerset.Item(1))
                Case "MAXDIGITALZOOM"
                    ats.atslocal.maxdigitalzoom = cConvert.ToInteger(ats.observerset.Item(1))
                Case "USERCODE"
                    ats.atslocal.usercode = ats.observerset.Item(1)
                Case "EVENTRESET"
                    ats.atslocal.eventreset = cConvert.ToInteger(ats.observerset.Item(1))
                Case "EVENTCHANGE"
                    ats.atslocal.eventchange = cConvert.ToInteger(ats.observerset.Item(1))
            End Select
        End While
        ' languagelocal is mapped to the matching TEXTS and LPSYSTEMS column name, so 3 gives
        ' turkish. Any value outside 0 to 4 leaves languagecodelocal unchanged.
        Select Case ats.atslocal.languagelocal
            Case 0
                ats.atslocal.languagecodelocal = "english"
            Case 1
                ats.atslocal.languagecodelocal = "czech"
            Case 2
                ats.atslocal.languagecodelocal = "german"
            Case 3
                ats.atslocal.languagecodelocal = "turkish"
            Case 4
                ats.atslocal.languagecodelocal = "slovak"
        End Select
        ' The language in use starts out equal to the local one.
        ats.atslocal.languageused = ats.atslocal.languagelocal
        ats.atslocal.languagecodeused = ats.atslocal.languagecodelocal
    End Sub

    '''''''''''''''''''
    ' Reads some registry keys to collect necessary information.
    '
    Private Sub readregistry()
        ' autostart defaults to 0. It becomes 1 only if a Run value whose name has the fixed
        ' prefix points at this executable.
        ats.atslocal.autostart = 0

        Dim key As RegistryKey
        Try
            ' The machine-wide Run key is opened read-only. OpenSubKey returns Nothing for a
            ' missing key, so GetValueNames below then throws and nokey is set.
            key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", False)

        Catch ex As Exception
            ' no Run key => assume to be not set
            Return
        End Try

        Dim valuenames() As String = Nothing
        Dim nokey As Boolean

        Try
            valuenames = key.GetValueNames

        Catch ex As Exception
            ' no NORTEVIO value => <no valuenames>
            nokey = True
        End Try

        If Not nokey Then
            For c = 0 To UBound(valuenames)
                ' StartsWith here is case-sensitive, while the path comparison below ignores case.
                If valuenames(c).StartsWith("NORTEVIO Observer") Then
                    Dim value As String
                    Try
                        value = CType(key.GetValue(valuenames(c)), String)

                    Catch ex As Exception
                        ' not a string => <no value>
                        value = ""
                    End Try

                    ' Surrounding double quotes are trimmed, so a quoted path in the registry
                    ' still matches the unquoted exepath.
                    If String.Compare(value.Trim(""""), ats.exepath, True) = 0 Then ats.atslocal.autostart = 1
                End If
            Next
        End If
        ' key is Nothing only when OpenSubKey found no Run key.
        If key IsNot Nothing Then key.Close()
    End Sub

    ''' <summary>
    ''' WithEvents lets the HandleCreated handlers below capture each form's window handle.
    ''' </summary>
    Private WithEvents languageform As fLanguage
    Private WithEvents monitorsform As fMonitors

    Private WithEvents observer As fObserver

    ''' <summary>
    ''' Acquired in Main and released on each early exit or in observer_FormClosed.
    ''' </summary>
    Private observermutex As Mutex

    ''' <summary>
    ''' These are written on the UI thread by the HandleCreated handlers and read by the timer
    ''' thread. Zero means that window has not yet had a handle.
    ''' </summary>
    Private languagehandle As IntPtr
    Private monitorshandle As IntPtr
    Private observerhandle As IntPtr

    Private masterclosetimer As System.Threading.Timer
    ''' <summary>
    ''' Used as both the due time and the period of the timer, in milliseconds, so the update check
    ''' runs every 10 seconds.
    ''' </summary>
    Private Const MASTERCLOSEINTERVAL As Integer = 10000

    Private Sub languageform_HandleCreated(sender As Object, e As EventArgs) Handles languageform.HandleCreated
        languagehandle = languageform.Handle
    End Sub

    Private Sub monitorsform_HandleCreated(sender As Object, e As EventArgs) Handles monitorsform.HandleCreated
        monitorshandle = monitorsform.Handle
    End Sub

    Private Sub observer_HandleCreated(sender As Object, e As EventArgs) Handles observer.HandleCreated
        observerhandle = observer.Handle
    End Sub

    ''' <summary>
    ''' Minimum usable area per monitor, checked in the resolution loop in Main.
    ''' </summary>
    Private Const MONITORMINHRESOLUTION As Integer = 1024
    Private Const MONITORMINVRESOLUTION As Integer = 720

    ''''''''''''''''''''
    ' Prepares DB for use.
    '
    Private Sub attachdbdata()
        ' Create the observerdata ASQL data instance which will handle most of the database access.
        ats.observerdata = New pelverex.cASQLData()
        ' Each call replaces ats.observerdata with a new instance opened on observer.db.
        ' detachdbdata closes whichever instance is current.
        Dim res = ats.observerdata.Open(ats.datapath & "observer.db")
    End Sub

    '''''''''''''''''''
    ' Hands a player request to the running instance: WM_COPYDATA with dwData 2202 and the id as
    ' UTF-8, sent to the main window of the other observer process (fSkin raises CopyData with it).
    '
    Private Sub sendplaymessage(ByVal id As String)
        ' Looks for another process with the same name that has a main window, and sends to the
        ' first one found. If no such process exists, the id is dropped.
        Dim current As Process = Process.GetCurrentProcess()
        For Each running As Process In Process.GetProcessesByName(current.ProcessName)
            If running.Id <> current.Id AndAlso running.MainWindowHandle <> IntPtr.Zero Then
                Dim data() As Byte = System.Text.Encoding.UTF8.GetBytes(id)
                ' AllocHGlobal is asked for at least one byte, so lpData is a valid pointer even
                ' when the data is empty.
                Dim copydata As New sCopyData With {.dwData = New IntPtr(2202), .cbData = data.Length, .lpData = Runtime.InteropServices.Marshal.AllocHGlobal(Math.Max(data.Length, 1))}
                Runtime.InteropServices.Marshal.Copy(data, 0, copydata.lpData, data.Length)
                Dim lparam As IntPtr = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(GetType(sCopyData)))
                Runtime.InteropServices.Marshal.StructureToPtr(copydata, lparam, False)
                ' SendMessage is synchronous, so both unmanaged blocks stay valid while the
                ' receiver handles WM_COPYDATA, and they can be freed as soon as it returns.
                SendMessageA(running.MainWindowHandle, WM_COPYDATA, IntPtr.Zero, lparam)
                Runtime.InteropServices.Marshal.FreeHGlobal(lparam)
                Runtime.InteropServices.Marshal.FreeHGlobal(copydata.lpData)
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sequential layout matches the Win32 COPYDATASTRUCT field order: a pointer-sized dwData,
    ''' a 32-bit byte count, then the data pointer.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> Private Structure sCopyData
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Private Const WM_COPYDATA As Integer = &H4A
    Private Declare Function SendMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Does nothing if no instance was ever created. The closed instance stays assigned to
    ''' ats.observerdata.
    ''' </summary>
    Private Sub detachdbdata()
        If ats.observerdata IsNot Nothing Then
            ats.observerdata.Close()
        End If
    End Sub

End Module
