' Runs an update of either the server or the observer product, driven entirely by four
' command-line tokens. Main checks the tokens and takes a named mutex, so only one update runs at
' a time. While holding the mutex it stops the running components, removes the product, writes a
' custom install path into the package if one was given, and installs from the package path. Each
' step's result is logged to the event log. After releasing the mutex it starts the server
' service, closes the progress form and, for the observer, relaunches the observer executable.
Imports solrenor.mStrings
Imports jalderex
Imports System.ServiceProcess

Module mUpdate
    ''' <summary>
    ''' The first token must equal this exactly; otherwise Main exits silently without touching
    ''' anything.
    ''' </summary>
    Private Const RECOGNITION As String = "nortevio2202"
    Private update As New cUpdate
    Private progressform As fProgress
    ''' <summary>
    ''' Default install paths; a requested path equal to these, ignoring case, needs no change to
    ''' the package.
    ''' </summary>
    Private Const SERVERINSTALLPATH As String = "C:\NORTEVIO Security\Server"
    Private Const OBSERVERINSTALLPATH As String = "C:\NORTEVIO Security\Observer"


    <STAThread()> _
    Public Sub Main()
        Dim commandline As String
        Dim splittedarg() As String
        Dim product As String
        Dim msipath As String
        Dim servicein As ServiceProcess.ServiceController
        Dim updatemutex As System.Threading.Mutex
        Dim productinstall As String
        Dim result As Integer
        Dim observerflag As Boolean

        My.User.InitializeWithWindowsUser()
        commandline = Command()
        splittedarg = ASplit(0, commandline)
        If splittedarg Is Nothing Then
            Exit Sub
        End If
        ' UBound of 3 means exactly four tokens: the recognition value, the product, the package
        ' path and the target install path.
        If UBound(splittedarg) <> 3 Then
            Exit Sub
        End If
        If splittedarg(0) <> RECOGNITION Then
            Exit Sub
        End If

        product = splittedarg(1)
        msipath = splittedarg(2)
        productinstall = splittedarg(3)

        If (product <> "SERVER") And (product <> "OBSERVER") Then
            Exit Sub
        End If

        ' Only observer updates show the form. Refresh forces it to paint at once, because no
        ' message loop runs during the long blocking steps that follow.
        If product = "OBSERVER" Then
            observerflag = True
            progressform = New fProgress
            progressform.Show()
            progressform.Refresh()
        End If

        updatemutex = solrenoron.cCommon.CreateNeutralMutex(cUpdate.UPDATEMUTEXNAME)
        Try
            ' If waiting throws, the update is abandoned. The form is closed by setting closeflag
            ' first, since its FormClosing handler would otherwise cancel the close.
            updatemutex.WaitOne()
        Catch ex As Exception
            If observerflag = True Then
                progressform.closeflag = True
                progressform.Close()
            End If
            Return
        End Try

        ' ukončení serveru a observerů
        update.FinalizeServer()
        ' Both components are stopped before removal, whichever product is being updated.
        update.FinalizeObservers()

        ' odebrání produktu
        Select Case product
            Case "SERVER"
                result = update.RemoveProductByCode(cUpdate.SERVERPRODUCTCODE)
                ' The entry is written only if the source already exists, and any write failure is
                ' swallowed, so logging can never stop the update.
                If EventLog.SourceExists("NORTEVIO Server service") Then
                    Try
                        EventLog.WriteEntry("NORTEVIO Server service", "Uninstall " & product & " result: " & result, EventLogEntryType.Information)
                    Catch exr As Exception
                    End Try
                End If

            Case "OBSERVER"
                result = update.RemoveProductByCode(cUpdate.OBSERVERPRODUCTCODEACTUAL)
                If EventLog.SourceExists("NORTEVIO Observer client") Then
                    Try
                        EventLog.WriteEntry("NORTEVIO Observer client", "Uninstall " & product & " result: " & result, EventLogEntryType.Information)
                    Catch exr As Exception
                    End Try
                End If
        End Select


        'zjištění výchozí cesty produktu a případný zápis výchozí cesty produktu
        If (product = "SERVER") And (String.Compare(productinstall, SERVERINSTALLPATH, True) <> 0) Then
            update.MSIWriteDefaultPath(msipath, productinstall)
        End If
        If (product = "OBSERVER") And (String.Compare(productinstall, OBSERVERINSTALLPATH, True) <> 0) Then
            update.MSIWriteDefaultPath(msipath, productinstall)
        End If

        ' instalace produktu
        result = update.InstallProduct(msipath)
        Select Case product
            Case "SERVER"
                If EventLog.SourceExists("NORTEVIO Server service") Then
                    Try
                        EventLog.WriteEntry("NORTEVIO Server service", "Install " & product & " result: " & result, EventLogEntryType.Information)
                    Catch exr As Exception
                    End Try
                End If

            Case "OBSERVER"
                If EventLog.SourceExists("NORTEVIO Observer client") Then
                    Try
                        EventLog.WriteEntry("NORTEVIO Observer client", "Install " & product & " result: " & result, EventLogEntryType.Information)
                    Catch exr As Exception
                    End Try
                End If

        End Select
        ' uvolnění mutexu
        updatemutex.ReleaseMutex()

        ' spuštění serveru
        servicein = New ServiceProcess.ServiceController()
        servicein.ServiceName = "NORTEVIO Server"
        ' The server service is started for both products; a failure, such as the service already
        ' running, is ignored.
        Try
            servicein.Start()
        Catch ex As Exception
        End Try
        servicein.Close()

        If observerflag = True Then
            progressform.closeflag = True
            progressform.Close()
        End If


        ' spuštění observeru
        If product = "OBSERVER" Then
            Dim observerpath, startpath As String

            startpath = Reflection.Assembly.GetExecutingAssembly.Location
            observerpath = startpath.Substring(0, startpath.Length - "updatebin\update.exe".Length) & "observer.exe"
            Try
                Process.Start(observerpath)
            Catch ex As Exception
            End Try
        End If

    End Sub


End Module
