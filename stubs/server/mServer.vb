' Stand-in for the surveillance servers: starts the administrator server and its recorders on
' 127.0.0.1 from the data file beside the program (or the one given).
'   server.exe [--data <file>] [--admin-port <port>] [--server-port <port>]
Module mServer

    Public Const ADMINPORT As Integer = 7000
    Public Const SERVERPORT As Integer = 7001

    Sub Main(ByVal args() As String)
        Dim datafile As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "server.xml")
        Dim adminport As Integer = mServer.ADMINPORT
        Dim serverport As Integer = mServer.SERVERPORT

        For index As Integer = 0 To args.Length - 2 Step 2
            Select Case args(index)
                Case "--data" : datafile = args(index + 1)
                Case "--admin-port" : adminport = CInt(args(index + 1))
                Case "--server-port" : serverport = CInt(args(index + 1))
            End Select
        Next

        ' Started this way it has no licence: only a caller's own constructor call (a test's, a try's) licenses it.
        Dim server As New cStandInServer(datafile, adminport, serverport)
        server.Start()
        Console.WriteLine("administrator server on 127.0.0.1:" & adminport & ", no licence")
        Console.WriteLine("update packages on http://127.0.0.1:" & server.HttpPort & "/install/")
        For Each recorder In server.recorders
            Console.WriteLine("recorder " & recorder.serverid & " (" & recorder.name & ") on 127.0.0.1:" & recorder.port)
        Next
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module
