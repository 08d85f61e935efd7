Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Net

''' <summary>
''' Updates the installed software. It downloads an installer over HTTP on a worker thread, stops
''' running observer clients and the server service, and installs or removes MSI packages through
''' the Windows Installer API with its UI switched off. DownloadUpdate starts the worker, and the
''' worker reports exactly one result code through the Downloaded event: 0 for success, or a
''' negative value that identifies the step that failed. DownloadCancel can interrupt the worker by
''' closing the request, response or stream fields that the two threads share. FinalizeObservers and
''' FinalizeServer first let processes exit on their own, by waiting on their mutexes or on the
''' service control manager, and kill them by process name only after a timeout. MSIWriteDefaultPath
''' rewrites a package's default target directory inside the package file itself.
''' </summary>
Public Class cUpdate
    ''' <summary>
    ''' Window message identifiers in the application-defined range that starts at &amp;H8000.
    ''' </summary>
    Public Const MASTERCLOSEMESSAGE1 As Integer = &H8001
    Public Const MASTERCLOSEMESSAGE2 As Integer = &H8002

    Public Const UPDATEMUTEXNAME As String = "Global\NORTEVIO_UPDATE_MUTEX"
    ''' <summary>
    ''' Unlike the other observer mutex names, this one has no Global\ prefix, so it resolves in the
    ''' caller's session namespace rather than the machine-wide one.
    ''' </summary>
    Public Const OBSERVERMUTEXNAME396 As String = "NORTEVIO_OBSERVER_MUTEX"
    Public Const OBSERVERMUTEXNAME400 As String = "Global\NORTEVIO_OBSERVER_MUTEX_400"
    Public Const OBSERVERMUTEXNAME401 As String = "Global\NORTEVIO_OBSERVER_MUTEX_401"
    Public Const OBSERVERMUTEXNAME402 As String = "Global\NORTEVIO_OBSERVER_MUTEX_402"
    Public Const OBSERVERMUTEXNAME403 As String = "Global\NORTEVIO_OBSERVER_MUTEX_403"
    Public Const OBSERVERMUTEXNAME404 As String = "Global\NORTEVIO_OBSERVER_MUTEX_404"
    Public Const OBSERVERMUTEXNAME410 As String = "Global\NORTEVIO_OBSERVER_MUTEX_410"
    Public Const OBSERVERMUTEXNAME415 As String = "Global\NORTEVIO_OBSERVER_MUTEX_415"
    Public Const OBSERVERMUTEXNAME416 As String = "Global\NORTEVIO_OBSERVER_MUTEX_416"
    Public Const OBSERVERMUTEXNAMEFINAL As String = "Global\NORTEVIO_OBSERVER_MUTEX_FINAL"

    ''' <summary>
    ''' Holds the same string as OBSERVERMUTEXNAMEFINAL, so the list below still probes the final
    ''' name once.
    ''' </summary>
    Public Const OBSERVERMUTEXNAMEACTUAL As String = "Global\NORTEVIO_OBSERVER_MUTEX_FINAL"        'current active observer mutex

    Public Const SERVERPRODUCTCODE As String = "{3C4ED9EA-82A5-4C20-9D7F-D6F516F622FF}"
    Public Const OBSERVERPRODUCTCODE396 As String = "{79CB730D-67D5-4589-B81E-71F18597AECE}"
    Public Const OBSERVERPRODUCTCODE400 As String = "{DE33F73C-CCDE-4E8A-9FA0-F47DFC432C13}"
    Public Const OBSERVERPRODUCTCODE401 As String = "{6B2D7D9E-B5E7-4681-A2A2-8D136C3369DA}"
    Public Const OBSERVERPRODUCTCODE402 As String = "{7FD3AFED-B4AA-4476-9F31-CD2FE7E995CA}"
    Public Const OBSERVERPRODUCTCODE403 As String = "{E47E572F-CD52-42DE-AF0B-5B8B6A3CBA5F}"
    Public Const OBSERVERPRODUCTCODE404 As String = "{961F01CF-E1C3-4C8B-89B6-63D7CE5EF2AC}"
    Public Const OBSERVERPRODUCTCODE410 As String = "{9FC63B5C-44AE-4B08-9FE6-708ABC105854}"
    Public Const OBSERVERPRODUCTCODE415 As String = "{C1ACC9DC-6CA4-40F7-B17F-F7EDF3F5F187}"
    Public Const OBSERVERPRODUCTCODE416 As String = "{5E51BE6D-C1B7-44AA-BF56-5E10233C6594}"
    Public Const OBSERVERPRODUCTCODE420 As String = "{D570C5C4-2A27-4E04-BFA8-260C36F3F08F}"
    ''' <summary>
    ''' Equal to OBSERVERPRODUCTCODE420, the newest of the per-version product codes.
    ''' </summary>
    Public Const OBSERVERPRODUCTCODEACTUAL As String = "{D570C5C4-2A27-4E04-BFA8-260C36F3F08F}"

    Public Const SERVERMSINAME32 As String = "camserver_service_setup.msi"
    Public Const OBSERVERMSINAME32 As String = "observer_setup.msi"
    Public Const SERVERMSINAME64 As String = "camserver_service_setup_64.msi"
    Public Const OBSERVERMSINAME64 As String = "observer_setup_64.msi"

    ''' <summary>
    ''' FinalizeObservers probes these mutex names in this order, covering every observer version
    ''' listed above. With ten names, the worst case is ten 90-second waits.
    ''' </summary>
    Private observermutexnames() As String = {OBSERVERMUTEXNAME396, OBSERVERMUTEXNAME400, OBSERVERMUTEXNAME401, OBSERVERMUTEXNAME402, _
        OBSERVERMUTEXNAME403, OBSERVERMUTEXNAME404, OBSERVERMUTEXNAME410, OBSERVERMUTEXNAME415, OBSERVERMUTEXNAME416, OBSERVERMUTEXNAMEACTUAL}

    ''' <summary>
    ''' Raised on the download worker thread, not the caller's thread. The code is 0 on success; -1
    ''' if the request cannot be created, -2 if there is no response or the status is not 200, -3 if
    ''' the stream is unavailable, -4 if the local file cannot be opened, -5 if a read fails or
    ''' times out, and -6 if a write fails.
    ''' </summary>
    Public Event Downloaded(ByVal result As Integer)

    ''' <summary>
    ''' Counts bytes as they are received, before each write to disk, so after a -6 result it
    ''' includes the chunk that failed to write. DownloadUpdate never resets it, so the count keeps
    ''' growing across downloads on the same instance.
    ''' </summary>
    Public ReadOnly Property DownloadedTotal() As Integer
        Get
            Return downloadedtotalproperty
        End Get
    End Property
    ''' <summary>
    ''' Returns immediately; the outcome arrives later through Downloaded. The URL and path are kept
    ''' in fields because the thread procedure takes no arguments.
    ''' </summary>
    Public Sub DownloadUpdate(ByVal url As String, ByVal localpath As String)
        downloadurl = url
        downloadpath = localpath
        downloadthread = New Threading.Thread(AddressOf downloadthreadwork)
        downloadthread.Start()
    End Sub
    Public Sub DownloadCancel()
        'kill the http transfer
        Dim request_set As Boolean = False

        ' If neither the response nor the stream exists yet, the worker is probably still blocked
        ' in GetResponse, and only aborting the request can unblock it.
        If responsestream Is Nothing And response Is Nothing Then
            request_set = True
        End If
        ' Closing the stream makes a pending Read on the worker throw, which ends the download
        ' loop with -5.
        If responsestream IsNot Nothing Then
            Try
                responsestream.Close()
            Catch ex As Exception
            End Try
        End If

        If response IsNot Nothing Then
            Try
                response.Close()
            Catch ex As Exception
            End Try
        End If

        If request_set And request IsNot Nothing Then
            Try
                request.Abort()
            Catch ex As Exception
            End Try
        End If

        ' Waits until the worker has finished cleanup and raised Downloaded, so the caller returns
        ' only after the transfer has ended.
        downloadthread.Join()
    End Sub
    Public Sub MSIWriteDefaultPath(ByVal msipackage As String, ByVal path As String)
        Dim msihdatabase As IntPtr
        Dim msihview As IntPtr

        ' Single quotes are doubled to fit inside the SQL string literal. For example, C:\It's
        ' becomes C:\It''s. The row changed is the custom action that supplies the default target
        ' directory.
        Dim sqlstring As String = "UPDATE CustomAction SET Target='" + path.Replace("'", "''") + "' WHERE Action='DIRCA_TARGETDIR'"
        Dim result As UInt32

        ' MsiSetInternalUI sets the installer UI level for the whole process, so none of the calls
        ' below shows a dialog.
        MsiSetInternalUI(INSTALLUILEVEL.INSTALLUILEVEL_NONE, IntPtr.Zero)
        ' Direct mode writes changes straight into the package file, and the commit below persists
        ' them.
        result = MsiOpenDatabase(msipackage, New IntPtr(MSIDBOPEN.MSIDBOPEN_DIRECT), msihdatabase)
        result = MsiDatabaseOpenView(msihdatabase, sqlstring, msihview)
        result = MsiViewExecute(msihview, IntPtr.Zero)
        ' The view is closed before the commit, and the handles are released view first, then
        ' database.
        result = MsiViewClose(msihview)
        result = MsiDatabaseCommit(msihdatabase)
        result = MsiCloseHandle(msihview)
        result = MsiCloseHandle(msihdatabase)
    End Sub
    Public Function InstallProduct(ByVal msipackage As String) As Integer
        Dim result As UInt32

        MsiSetInternalUI(INSTALLUILEVEL.INSTALLUILEVEL_NONE, IntPtr.Zero)
        ' Returns the Windows Installer error code, where 0 means success.
        result = MsiInstallProduct(msipackage, MSIINSTALL)
        Return CInt(result)
    End Function
    Public Function RemoveProductByPackage(ByVal msipackage As String) As Integer
        Dim result As UInt32

        MsiSetInternalUI(INSTALLUILEVEL.INSTALLUILEVEL_NONE, IntPtr.Zero)
        ' REMOVE=ALL uninstalls every feature of the product that the given package describes, so
        ' the package file must still be available.
        result = MsiInstallProduct(msipackage, MSIREMOVE)
        Return CInt(result)
    End Function
    Public Function RemoveProductByCode(ByVal productcode As String) As Integer
        Dim result As UInt32

        MsiSetInternalUI(INSTALLUILEVEL.INSTALLUILEVEL_NONE, IntPtr.Zero)
        ' Uninstalls by product code alone, without the package. An install level of 0 selects the
        ' default level.
        result = MsiConfigureProduct(productcode, 0, INSTALLSTATE.INSTALLSTATE_ABSENT)
        Return CInt(result)
    End Function
    Public Sub FinalizeObservers()
        Dim mutexOpened As Boolean
        Dim obterminated As Boolean
        Dim mutexObserver As System.Threading.Mutex
        Dim procaborted As Boolean = False

        For n As Integer = 0 To UBound(observermutexnames)
            mutexObserver = Nothing

            mutexOpened = True
            Try
                ' OpenExisting throws when no process holds a mutex by that name, which here means
                ' that observer version is not running, so the name is skipped.
                mutexObserver = Threading.Mutex.OpenExisting(observermutexnames(n))
            Catch ex As Exception
                mutexOpened = False
            End Try

            If Not mutexOpened Then
                Continue For
            End If

            'try to aquire mastercloseobserver mutex till timeout
            obterminated = False
            Dim acquired As Boolean = False
            Try
                ' Acquiring the mutex means the observer has released it, so it has shut down. The
                ' wait is capped at 90000 ms, which is 90 seconds.
                acquired = mutexObserver.WaitOne(90000, False)
            Catch ex As Exception
                ' An exception from the wait, such as the abandoned-mutex case thrown when the
                ' owner exited without releasing, is treated as the observer already being gone.
                obterminated = True
            End Try
            If acquired Then
                'got it, release it
                mutexObserver.ReleaseMutex()
            End If

            'timeout elapsed, surely must terminate ob
            If Not obterminated And Not acquired Then
                ' Only a genuine timeout marks observers for killing. Reaching this line for any
                ' single name kills every process named observer after the loop.
                procaborted = True

                ' The log entry is written only if the event source is already registered, because
                ' this code does not create it.
                If EventLog.SourceExists("NORTEVIO Observer client") Then
                    Try
                        EventLog.WriteEntry("NORTEVIO Observer client", "The NORTEVIO Observer process must be terminated because the observer mutex is still alive. " + observermutexnames(n), EventLogEntryType.Error)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Next n

        'if found any alive observers, terminate processes
        If procaborted Then
            Dim processes() As System.Diagnostics.Process

            Try
                ' Matches processes by image name without the .exe extension.
                processes = Process.GetProcessesByName("observer")
            Catch ex As Exception
                GoTo donefunction
            End Try

            For n As Integer = 0 To UBound(processes)
                atsTerminateProcessID(processes(n).Id)
            Next n
        End If

donefunction:
        ' Every path ends with a 3-second pause, including the case where nothing was found, which
        ' gives terminated processes time to release files before installation.
        Threading.Thread.Sleep(3000)
    End Sub
    Public Sub FinalizeServer()
        Dim antsservice As New ServiceController()
        Dim stoptimedout As Boolean = False

        Try
            antsservice.ServiceName = "NORTEVIO Server"
        Catch ex As Exception
            GoTo donefunction
        End Try


        Dim svctype As ServiceType

        Try
            ' Reading ServiceType throws when the service is not installed, so this check skips
            ' all the stop logic on machines without the server.
            svctype = antsservice.ServiceType
        Catch ex As Exception
            GoTo donefunction
        End Try

        Try
            ' Stop errors are ignored, for example when the service is already stopped; the wait
            ' below decides the outcome either way.
            antsservice.Stop()
        Catch ex As Exception
        End Try

        Try
            ' A SERVICEWAIT value of 90 means 90 seconds. The wait throws a timeout exception if
            ' the service has not reached Stopped by then.
            antsservice.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, New TimeSpan(0, 0, SERVICEWAIT))
        Catch ex As Exception
            stoptimedout = True
        End Try

        'if the service is still alive after the timeout, but the application terminated by ts
        'then terminate the process
        If stoptimedout Then
            Dim processes() As System.Diagnostics.Process

            If EventLog.SourceExists("NORTEVIO Server service") Then
                Try
                    EventLog.WriteEntry("NORTEVIO Server service", "The NORTEVIO Server Service process must be terminated because the SCM was not able to stop the service.", EventLogEntryType.Error)
                Catch ex As Exception
                End Try
            End If

            Try
                ' Kills every process with the service's image name, not just the one the SCM
                ' failed to stop.
                processes = Process.GetProcessesByName("camserver_service")
            Catch ex As Exception
                GoTo donefunction
            End Try

            For n As Integer = 0 To UBound(processes)
                atsTerminateProcessID(processes(n).Id)
            Next n

        End If
donefunction:
        ' The controller is closed on every path, including an early exit when the service is
        ' absent.
        antsservice.Close()
        Threading.Thread.Sleep(3000)
    End Sub

    Private Sub downloadthreadwork()
        Dim readresult As Integer
        Dim readhandle As Threading.ManualResetEvent
        Dim finishreason As Integer


        Try
            ' Create throws for a malformed URL or an unsupported scheme, which gives result -1.
            request = CType(HttpWebRequest.Create(downloadurl), HttpWebRequest)
        Catch ex As Exception
            RaiseEvent Downloaded(-1)
            Exit Sub
        End Try

        ' With redirects disabled, a redirect arrives as a non-200 status and is rejected below.
        request.AllowAutoRedirect = False
        If request.ServicePoint.ConnectionLimit <> 100 Then
            ' The ServicePoint is shared by all requests to the same host in the process, so
            ' raising its connection limit affects them too.
            request.ServicePoint.ConnectionLimit = 100
        End If

        Try
            response = CType(request.GetResponse(), HttpWebResponse)
        Catch ex As Net.WebException
            ' An HTTP error status arrives as a WebException that carries a response; closing it
            ' releases the connection.
            If Not (ex.Response Is Nothing) Then
                Try
                    ex.Response.Close()
                Catch ex2 As Exception
                End Try
            End If
            RaiseEvent Downloaded(-2)
            Exit Sub
        Catch ex As Exception
            RaiseEvent Downloaded(-2)
            Exit Sub
        End Try

        ' Redirects are not followed, so a redirect's answer is no installer.
        If response.StatusCode <> HttpStatusCode.OK Then
            response.Close()
            RaiseEvent Downloaded(-2)
            Exit Sub
        End If

        Dim failed As Boolean = False

        Try
            responsestream = response.GetResponseStream()
        Catch ex As Exception
            failed = True
        End Try

        If failed Then
            Try
                response.Close()
            Catch ex As Exception
            End Try
            RaiseEvent Downloaded(-3)
            Exit Sub
        End If

        Try
            ' FileMode.Create truncates any existing file at the path. FileShare.None keeps other
            ' processes out until the download finishes.
            localfile = New IO.FileStream(downloadpath, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.None)
        Catch ex As Exception
            failed = True
        End Try

        If failed Then
            Try
                responsestream.Close()
            Catch ex As Exception
            End Try
            Try
                response.Close()
            Catch ex As Exception
            End Try
            RaiseEvent Downloaded(-4)
            Exit Sub
        End If

        finishreason = 0

        ' Sets up a watchdog for this single read. If the event is not set within READTIMEOUT
        ' (40000 ms), readtimercallback closes the stream, and the blocked Read then throws,
        ' giving result -5.
        readhandle = New Threading.ManualResetEvent(False)
        Threading.ThreadPool.RegisterWaitForSingleObject(readhandle, New Threading.WaitOrTimerCallback(AddressOf readtimercallback), responsestream, READTIMEOUT, True)
        Try
            ' A first read returning 0 skips the loop and reports success with an empty file.
            readresult = responsestream.Read(downloadbuffer, 0, BUFFERSIZE)
            ' Signalling the event makes the registered callback run with timedout False, so it
            ' leaves the stream open.
            readhandle.Set()
        Catch ex As Exception
            readhandle.Set()
            finishreason = -5
            GoTo download_done
        End Try
        ' The loop runs until Read returns 0 at end of stream. Each pass writes up to BUFFERSIZE
        ' (20480) bytes, then arms a fresh watchdog for the next read.
        While readresult > 0
            downloadedtotalproperty += readresult
            Try
                localfile.Write(downloadbuffer, 0, readresult)
            Catch ex As Exception
                finishreason = -6
                Exit While
            End Try
            ' Each registration is single-shot, so every read needs a new event and a new
            ' registration.
            readhandle = New Threading.ManualResetEvent(False)
            Threading.ThreadPool.RegisterWaitForSingleObject(readhandle, New Threading.WaitOrTimerCallback(AddressOf readtimercallback), responsestream, READTIMEOUT, True)
            Try
                readresult = responsestream.Read(downloadbuffer, 0, BUFFERSIZE)
                readhandle.Set()
            Catch ex As Exception
                readhandle.Set()
                finishreason = -5
                Exit While
            End Try
        End While
' The error and success paths both pass through here, so the file and the HTTP objects are closed
' before the single Downloaded event is raised.
download_done:

        Try
            localfile.Close()
        Catch ex As Exception
        End Try
        Try
            responsestream.Close()
        Catch ex As Exception
        End Try
        Try
            response.Close()
        Catch ex As Exception
        End Try
        RaiseEvent Downloaded(finishreason)
    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread. It acts only on a timeout, and it closes the stream passed as
    ''' state, which breaks the worker's pending Read.
    ''' </summary>
    Private Sub readtimercallback(ByVal state As Object, ByVal timedout As Boolean)

        If Not timedout Then
            Exit Sub
        End If

        Dim stream As IO.Stream = CType(state, IO.Stream)
        Try
            stream.Close()
        Catch ex As Exception
        End Try
    End Sub

    '---------------------------------------------------------------------------
    ' MISC MSI OPERATIONS
    Private Declare Function MsiInstallProduct Lib "msi.dll" Alias "MsiInstallProductA" _
    (ByVal szPackagePath As String, ByVal szCommandLine As String) As UInt32

    Private Declare Function MsiSetInternalUI Lib "msi.dll" _
    (ByVal dwUILevel As INSTALLUILEVEL, ByVal phWnd As IntPtr) As INSTALLUILEVEL

    Private Enum INSTALLUILEVEL
        INSTALLUILEVEL_NOCHANGE = 0
        INSTALLUILEVEL_DEFAULT = 1
        INSTALLUILEVEL_NONE = 2           ' completely silent installation
        INSTALLUILEVEL_BASIC = 3          ' simple progress and error handling
        INSTALLUILEVEL_REDUCED = 4        ' authored UI, wizard dialogs suppressed
        INSTALLUILEVEL_FULL = 5           ' authored UI with wizards, progress, errors
        INSTALLUILEVEL_ENDDIALOG = 128     ' display success/failure dialog at end of install
        INSTALLUILEVEL_PROGRESSONLY = 64   ' display only progress dialog
        INSTALLUILEVEL_HIDECANCEL = 32     ' do not display the cancel button in basic UI
        INSTALLUILEVEL_SOURCERESONLY = 256 ' force display of source resolution even if quiet
    End Enum

    Private Const MSIINSTALL As String = "ACTION=INSTALL"
    Private Const MSIREMOVE As String = "REMOVE=ALL"

    Private Declare Function MsiConfigureProduct Lib "msi.dll" Alias "MsiConfigureProductA" _
        (ByVal szProduct As String, ByVal iInstallLevel As Integer, ByVal eInstallState As INSTALLSTATE) As UInt32

    Private Enum INSTALLSTATE
        INSTALLSTATE_LOCAL = 3
        INSTALLSTATE_ABSENT = 2
        INSTALLSTATE_SOURCE = 4
        INSTALLSTATE_DEFAULT = 5
        INSTALLSTATE_ADVERTISED = 1
    End Enum

    Private Declare Function MsiOpenDatabase Lib "msi.dll" Alias "MsiOpenDatabaseA" _
    (ByVal szDatabasePath As String, ByVal szPersist As IntPtr, ByRef phDatabase As IntPtr) As UInt32

    Private Declare Function MsiCloseHandle Lib "msi.dll" _
    (ByVal hAny As IntPtr) As UInt32

    Private Declare Function MsiDatabaseOpenView Lib "msi.dll" Alias "MsiDatabaseOpenViewA" _
    (ByVal hDatabase As IntPtr, ByVal szQuery As String, ByRef phView As IntPtr) As UInt32

    Private Declare Function MsiViewExecute Lib "msi.dll" _
    (ByVal hView As IntPtr, ByVal hRecord As IntPtr) As UInt32

    Private Declare Function MsiViewClose Lib "msi.dll" _
    (ByVal hView As IntPtr) As UInt32

    Private Declare Function MsiDatabaseCommit Lib "msi.dll" _
    (ByVal hDatabase As IntPtr) As UInt32

    Private Enum MSIDBOPEN
        MSIDBOPEN_READONLY = 0
        MSIDBOPEN_TRANSACT = 1
        MSIDBOPEN_DIRECT = 2
        MSIDBOPEN_CREATE = 3
        MSIDBOPEN_CREATEDIRECT = 4
    End Enum

    'TSAPI
    Private Declare Function atsTerminateProcessID Lib "atssupport.dll" _
       (ByVal id As Integer) As Integer

    ''' <summary>
    ''' Size in bytes of each read and of the buffer reused for every chunk.
    ''' </summary>
    Private Const BUFFERSIZE As Integer = 20480
    ''' <summary>
    ''' Seconds to wait for the service to reach Stopped.
    ''' </summary>
    Private Const SERVICEWAIT As Integer = 90
    ''' <summary>
    ''' Milliseconds that a single read may block before the stream is closed.
    ''' </summary>
    Private Const READTIMEOUT As Integer = 40000
    Private downloadurl As String
    Private downloadpath As String
    Private downloadthread As Threading.Thread
    Private downloadbuffer(BUFFERSIZE - 1) As Byte
    Private downloadedtotalproperty As Integer
    ''' <summary>
    ''' The request, response and stream are fields rather than locals so that DownloadCancel, on
    ''' another thread, can close them.
    ''' </summary>
    Private request As Net.HttpWebRequest
    Private response As Net.HttpWebResponse
    Private responsestream As IO.Stream
    Private localfile As IO.FileStream
End Class
