' Stand-in for the surveillance system's servers: the administrator server (users, licence,
' shared data, events, video wall) on its own port, and one recorder server (cRecorder) per
' SERVERS row. All listen on 127.0.0.1 only. The data is one plain file: the XML of the
' cAdministratorDataSet and of each recorder's cServerDataSet, as GetXml writes them.
Imports solrenor
Imports solrenor.mStrings
Imports solrenoron

Public Class cStandInServer
    Inherits cServerRole

    Public Class cEvent
        Public eventid As String
        Public eventsourceid As Integer
        Public time As Date
        Public usermessage As String
        Public name1 As String
        Public name2 As String
    End Class

    Public ReadOnly administratordataset As New cAdministratorDataSet
    Public ReadOnly recorders As New List(Of cRecorder)

    Private ReadOnly datafile As String
    Private ReadOnly adminport As Integer
    Private ReadOnly edition As String
    Private ReadOnly datahandle As New Object
    Private lockcontext As Short = -1
    Private ReadOnly languages As New Dictionary(Of Integer, Integer)
    Private ReadOnly events As New List(Of cEvent)
    Private lasteventid As Integer
    Private ReadOnly videowall As New SortedDictionary(Of Integer, Short())
    Private ReadOnly videowallclients As New HashSet(Of Short)
    Private ReadOnly systemlog As New List(Of String)
    Private http As Net.Sockets.TcpListener

    ''' <summary>
    ''' Loads the data file. serverport is the port of the recorders whose SERVERS row names none
    ''' in its WAN address (host:port). edition is what login reports: LICENSE (no licence) unless
    ''' a test or a try starts the stand-in with a licensed edition of its own.
    ''' </summary>
    Public Sub New(ByVal datafile As String, ByVal adminport As Integer, ByVal serverport As Integer, Optional ByVal edition As String = "LICENSE")
        Me.datafile = datafile
        Me.adminport = adminport
        Me.edition = edition

        Dim document As New Xml.XmlDocument
        document.Load(datafile)
        administratordataset.ReadXml(New Xml.XmlNodeReader(document.DocumentElement("cAdministratorDataSet")))
        For Each node As Xml.XmlElement In document.DocumentElement.SelectNodes("server")
            Dim serverid As Short = cConvert.ToShort(node.GetAttribute("id"))
            Dim dataset As New cServerDataSet
            dataset.ReadXml(New Xml.XmlNodeReader(node("cServerDataSet")))
            Dim row As cAdministratorDataSet.SERVERSRow = DirectCast(administratordataset.SERVERS.Select("id=" & serverid)(0), cAdministratorDataSet.SERVERSRow)
            Dim port As Integer = cCommon.GetNetworkPort(row.wanaddress, "")
            recorders.Add(New cRecorder(Me, serverid, row.name, If(port = 0, serverport, port), dataset))
        Next
    End Sub

    Public ReadOnly Property Licensed As Boolean
        Get
            Return edition <> "LICENSE"
        End Get
    End Property

    ''' <summary>The session id of the system (SYSTEM2 SESSIONID); recorders serve only clients that know it.</summary>
    Public ReadOnly Property SessionId As Long
        Get
            Return cConvert.ToLong(system2("SESSIONID"))
        End Get
    End Property

    ''' <summary>The port of the HTTP server of the update packages: SYSTEM2 HTTPPORT, a free one when that is 0.</summary>
    Public ReadOnly Property HttpPort As Integer
        Get
            Return CType(http.LocalEndpoint, Net.IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        listen(adminport)
        http = New Net.Sockets.TcpListener(Net.IPAddress.Loopback, cConvert.ToInteger(system2("HTTPPORT")))
        http.Start()
        Dim serving As New Threading.Thread(AddressOf httpserve) With {.IsBackground = True}
        serving.Start()
        For Each recorder In recorders
            recorder.Start()
        Next
    End Sub

    Public Sub Close()
        closelistener()
        http.Stop()
        For Each recorder In recorders
            recorder.Close()
        Next
    End Sub

    ''' <summary>Writes the data back to the data file.</summary>
    Public Sub Save()
        SyncLock datafile
            Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(datafile, New Xml.XmlWriterSettings With {.Indent = True})
                writer.WriteStartElement("standin")
                administratordataset.WriteXml(writer)
                For Each recorder In recorders
                    writer.WriteStartElement("server")
                    writer.WriteAttributeString("id", cConvert.ToString(recorder.serverid))
                    recorder.dataset.WriteXml(writer)
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
            End Using
        End SyncLock
    End Sub

    Private Function system2(ByVal variable As String) As String
        Dim rows() As DataRow = administratordataset.SYSTEM2.Select("variable='" & variable & "'")
        Return If(rows.Length > 0, DirectCast(rows(0), cAdministratorDataSet.SYSTEM2Row).value, "")
    End Function

    Public Function GetUserName(ByVal userid As Integer) As String
        SyncLock datahandle
            Dim rows() As DataRow = administratordataset.USERS.Select("id=" & userid)
            Return If(rows.Length > 0, DirectCast(rows(0), cAdministratorDataSet.USERSRow).username, cConvert.ToString(userid))
        End SyncLock
    End Function

    ''' <summary>Holds an event of a recorder's camera and tells the logged-in clients.</summary>
    Public Sub AddDeviceEvent(ByVal recorder As cRecorder, ByVal camera As cCamera, ByVal message As String)
        Dim item As New cEvent
        SyncLock datahandle
            lasteventid += 1
            item.eventid = "event-device-" & cConvert.ToString(recorder.serverid) & "-" & cConvert.ToString(lasteventid)
            item.eventsourceid = cCommon.GetDeviceEventSource(recorder.serverid, camera.deviceid, DeviceSource.CAMERA)
            item.time = Date.Now
            item.usermessage = message
            item.name1 = recorder.name
            item.name2 = camera.name
            events.Add(item)
        End SyncLock
        commander.SendCommandToAll(eventcommand(item))
        commander.SendCommandToAll({"eventex", "eventall"})
    End Sub

    Public Function GetDeviceEvents(ByVal serverid As Short, ByVal deviceid As Short) As List(Of cEvent)
        Dim eventsourceid As Integer = cCommon.GetDeviceEventSource(serverid, deviceid, DeviceSource.CAMERA)
        SyncLock datahandle
            Return events.FindAll(Function(e) e.eventsourceid = eventsourceid)
        End SyncLock
    End Function

    ' eventex event <eventsourceid> <time> <significancy> <usermessage> <duration> <resettime> <name1> <name2> <data> <eventid>
    Private Shared Function eventcommand(ByVal item As cEvent) As String()
        Return {"eventex", "event", cConvert.ToString(item.eventsourceid), cConvert.ToString(item.time), "1", item.usermessage, "0", "0", item.name1, item.name2, "", item.eventid}
    End Function

    Protected Overrides Sub connectionhandler(ByVal socket As Net.Sockets.Socket, ByVal group As Integer)
        If group = 2 Then commander.AddConnectionEx(socket) Else socket.Close()
    End Sub

    Protected Overrides Sub disconnected(ByVal context As Short)
        endsession(context)
    End Sub

    ' A session that ends gives up the system lock and its place on the video wall.
    Private Sub endsession(ByVal context As Short)
        SyncLock datahandle
            If lockcontext = context Then lockcontext = -1
            videowallclients.Remove(context)
        End SyncLock
    End Sub

    Protected Overrides Sub dispatch(ByVal values() As String, ByVal context As Short)
        Dim username As String = "", userid, internalid As Integer

        If values(2) = "user" AndAlso values(3) = "login" Then
            login(values, context)
            Return
        End If
        ' Everything else needs a logged-in session.
        commander.GetUserData2(context, username, userid, internalid)
        If userid = 0 Then Return

        If values(2) = "systemlog" Then
            ' systemlog <userid> <userinternalid> <action> <actiondata>
            log(cConvert.ToInteger(values(3)), cConvert.ToInteger(values(4)), values(5), values(6))
            Return
        End If

        Select Case values(2) & " " & values(3)

            Case "dataset get"
                ' dataset get administrator: refused while the system has no licence
                If values(4) <> "administrator" OrElse Not Licensed Then Return
                SyncLock datahandle
                    send(context, "dataset", "get", "administrator", administratordataset.GetXml(), "0")
                End SyncLock
                commander.SetDataStatus(context)

            Case "system lock"
                Dim result As String
                SyncLock datahandle
                    If lockcontext = -1 OrElse lockcontext = context Then lockcontext = context
                    result = If(lockcontext = context, "ok", "error")
                End SyncLock
                send(context, "system", "lockresult", result)

            Case "system unlock"
                SyncLock datahandle
                    If lockcontext = context Then lockcontext = -1
                End SyncLock

            Case "system freelock"
                ' The holder is told to close its administration; the lock is free afterwards.
                Dim holder As Short
                SyncLock datahandle
                    holder = lockcontext
                    If holder <> context Then lockcontext = -1
                End SyncLock
                If holder >= 0 AndAlso holder <> context Then send(holder, "system", "freelock")

            Case "system license"
                ' system license <licensekey> <activationkey>: no key is known here, so every key is refused.
                send(context, "system", "licenseresult", "error")

            Case "user updatepassword"
                ' user updatepassword <userid> <password>: a session changes its own password
                Dim result As String = "error"
                SyncLock datahandle
                    If cConvert.ToInteger(values(4)) = userid Then
                        For Each row As cAdministratorDataSet.USERSRow In administratordataset.USERS.Select("id=" & userid & " AND internalid=" & internalid)
                            row.password = cCommon.ProtectStringOneWay(values(5))
                            result = "ok"
                        Next
                    End If
                End SyncLock
                If result = "ok" Then Save()
                send(context, "user", "updatepasswordresult", values(4), result)

            Case "user language"
                ' user language <userid> <userinternalid> <languageid>
                SyncLock datahandle
                    languages(userid) = cConvert.ToInteger(values(6))
                End SyncLock

            Case "user logout"
                ' user logout <userid> <userinternalid>
                log(userid, internalid, "logout", username)
                endsession(context)
                commander.SetUserData2(context, "", 0, 0)
                commander.Close(context)

            Case "custombutton run"
                ' custombutton run <userid> <userinternalid> <buttonid> <p1> <p2> <p3> <p4>
                Dim rows() As DataRow
                SyncLock datahandle
                    rows = administratordataset.CUSTOMBUTTON.Select("id=" & cConvert.ToInteger(values(6)))
                End SyncLock
                If rows.Length > 0 Then runbutton(DirectCast(rows(0), cAdministratorDataSet.CUSTOMBUTTONRow), {values(7), values(8), values(9), values(10)}, userid, internalid)

            Case "eventex refresh"
                Dim items() As cEvent
                SyncLock datahandle
                    items = events.ToArray
                End SyncLock
                For Each item In items
                    send(context, eventcommand(item))
                Next
                send(context, "eventex", "eventall")

            Case "eventex close"
                ' eventex close <eventid> <userid> <userinternalid> <comment> <livecontext>
                Dim removed As Integer
                SyncLock datahandle
                    removed = events.RemoveAll(Function(e) e.eventid = values(4))
                End SyncLock
                If removed > 0 Then commander.SendCommandToAll({"eventex", "close", values(4), values(5), values(6), values(7), values(8)})
                ' Only a close that failed is answered.
                If removed = 0 Then send(context, "eventex", "closeresult", values(4), values(8), "error")

            Case "object output"
                ' object output pulse <objectid> <output> <pulsetime>
                Dim item As New cEvent
                SyncLock datahandle
                    lasteventid += 1
                    item.eventid = "event-object-0-" & cConvert.ToString(lasteventid)
                    item.eventsourceid = cCommon.GetExternalEventSource(cConvert.ToInteger(values(5)), cConvert.ToInteger(values(6)))
                    item.time = Date.Now
                    item.usermessage = "output " & values(6) & " pulsed for " & values(7) & " s by " & username
                    item.name1 = "" : item.name2 = ""
                    events.Add(item)
                End SyncLock
                commander.SendCommandToAll(eventcommand(item))
                commander.SendCommandToAll({"eventex", "eventall"})

            Case "videowall media"
                videowallmedia(values, context)

        End Select
    End Sub

    ' user login <username> <password> <version> <reserved> <sessionid> <platform> <usercode> <reserved>
    ' answered with user login and 21 fields (badversion with SYSTEM2 UPDATECODE when the client's
    ' version is below SYSTEM2 VERSION): result, userid, internalid, group, edition,
    ' permission, versiontype, updatecode, httpport, licensekey, controlcode, version,
    ' adminsection, dynamicgroupid, build, sessionid, aesstring, password policy (2),
    ' languageid, acceptlowerversion.
    Private Sub login(ByVal values() As String, ByVal context As Short)
        Dim user As cAdministratorDataSet.USERSRow = Nothing
        Dim reply(22) As String

        SyncLock datahandle
            For Each row As cAdministratorDataSet.USERSRow In administratordataset.USERS.Rows
                ' An automatic login sends the reserved password and the user code that the client
                ' made for this user and system.
                If String.Compare(row.username, values(4), True) = 0 AndAlso (row.password = cCommon.ProtectStringOneWay(values(5)) OrElse values(5) = mKeys.AUTOLOGINPASSWORD AndAlso values(10) = usercode(row.username)) Then user = row
            Next
            reply(0) = "user" : reply(1) = "login"
            For index As Integer = 2 To 22
                reply(index) = ""
            Next
            If user Is Nothing Then
                reply(2) = "badlogin"
            Else
                Dim aeskey(15) As Byte
                Using generator As New Security.Cryptography.RNGCryptoServiceProvider
                    generator.GetBytes(aeskey)
                End Using
                Dim language As Integer
                languages.TryGetValue(user.id, language)
                reply(2) = If(cVersion.FromString(system2("VERSION")).CompareTo(cVersion.FromString(values(6))) > 0, "badversion", "ok")
                reply(3) = cConvert.ToString(user.id)
                reply(4) = cConvert.ToString(user.internalid)
                reply(5) = user.group
                reply(6) = edition
                reply(7) = user.rights
                reply(8) = system2("VERSIONTYPE")
                reply(9) = If(reply(2) = "ok", "0", system2("UPDATECODE"))
                reply(10) = cConvert.ToString(HttpPort)
                reply(11) = system2("LICENSEKEY")
                reply(12) = system2("CONTROLCODE")
                reply(13) = system2("VERSION")
                reply(14) = user.adminsection
                reply(15) = If(user.dynamicgroupids = "EMPTY", "0", user.dynamicgroupids.Split(","c)(0))
                reply(16) = system2("BUILD")
                reply(17) = system2("SESSIONID")
                reply(18) = Convert.ToBase64String(aeskey)
                reply(19) = system2("USERPOLICYPARAM1")
                reply(20) = system2("USERPOLICYPARAM2")
                reply(21) = cConvert.ToString(language)
                reply(22) = system2("ACCEPTLOWERVERSION")
                commander.SetUserData2(context, user.username, user.id, user.internalid)
            End If
        End SyncLock
        commander.SendCommand(reply, context)
        If user IsNot Nothing Then log(user.id, user.internalid, "login", user.username)
    End Sub

    ''' <summary>Logs an entry of the system and sends it to the logged-in clients.</summary>
    Private Sub log(ByVal userid As Integer, ByVal internalid As Integer, ByVal action As String, ByVal actiondata As String)
        SyncLock datahandle
            systemlog.Add(Date.Now.ToString("s") & " " & GetUserName(userid) & " " & action & " " & actiondata)
        End SyncLock
        ' systemlog item <timestamp> <userid> <userinternalid> <action> <actiondata>
        commander.SendCommandToAll({"systemlog", "item", cConvert.ToString(Date.UtcNow.ToFileTimeUtc), cConvert.ToString(userid), cConvert.ToString(internalid), action, actiondata})
    End Sub

    ' The code of a user on this system: MD5 of the upper-case name, the control code and the
    ' secret, in Base64.
    Private Function usercode(ByVal username As String) As String
        Using md5 As New Security.Cryptography.MD5CryptoServiceProvider
            Return Convert.ToBase64String(md5.ComputeHash(Text.Encoding.UTF8.GetBytes(username.ToUpperInvariant() & system2("CONTROLCODE") & mKeys.USERCODESECRET)))
        End Using
    End Function

    ''' <summary>
    ''' Runs a custom button: an HTTP GET of its action URL, with the user's four inputs put in for
    ''' %1 .. %4 and the button's credentials, on a worker thread; the call is logged for the user.
    ''' </summary>
    Private Sub runbutton(ByVal button As cAdministratorDataSet.CUSTOMBUTTONRow, ByVal inputs() As String, ByVal userid As Integer, ByVal internalid As Integer)
        Dim address As String = Text.RegularExpressions.Regex.Replace(button.httpaction, "%([1-4])", Function(m) Uri.EscapeDataString(inputs(CInt(m.Groups(1).Value) - 1)))
        Dim username As String = button.username, password As String = button.password
        Threading.ThreadPool.QueueUserWorkItem(
            Sub()
                Dim result As String
                Try
                    Using client As New Net.WebClient
                        If username <> "" Then client.Credentials = New Net.NetworkCredential(username, password)
                        client.DownloadString(address)
                    End Using
                    result = "ok"
                Catch ex As Exception
                    result = ex.Message
                End Try
                log(userid, internalid, "custombutton", address & " " & result)
            End Sub)
    End Sub

    ' The HTTP server of the update packages: a GET of /install/<file> gets the file <file> of the
    ' folder "install" beside the data file, else 404; one request per connection.
    Private Sub httpserve()
        Dim folder As String = IO.Path.Combine(IO.Path.GetDirectoryName(IO.Path.GetFullPath(datafile)), "install")
        Do
            Dim client As Net.Sockets.TcpClient
            Try
                client = http.AcceptTcpClient()
            Catch ex As Exception
                Return ' Close stopped the listener
            End Try
            Using client
                Try
                    Dim stream As Net.Sockets.NetworkStream = client.GetStream()
                    Dim reader As New IO.StreamReader(stream, Text.Encoding.ASCII)
                    ' GET <path> HTTP/1.1, then the headers up to an empty line
                    Dim request() As String = reader.ReadLine().Split(" "c)
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim file As String = IO.Path.Combine(folder, IO.Path.GetFileName(request(1)))
                    Dim found As Boolean = request(0) = "GET" AndAlso request(1).StartsWith("/install/") AndAlso IO.File.Exists(file)
                    Dim body() As Byte = If(found, IO.File.ReadAllBytes(file), New Byte() {})
                    Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & If(found, "200 OK", "404 Not Found") & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & "Content-Length: " & cConvert.ToString(body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    stream.Write(body, 0, body.Length)
                Catch ex As Exception
                    ' A request cut short or not HTTP: the connection is dropped.
                End Try
            End Using
        Loop
    End Sub

    ' videowall media init <userid> | open <monitor> <submonitor> <serverid> <deviceid> | close <monitor> <submonitor> | refresh
    Private Sub videowallmedia(ByVal values() As String, ByVal context As Short)
        Dim clients() As Short
        Select Case values(4)
            Case "init"
                ' A video wall client takes its place and gets what the wall shows.
                Dim shown As KeyValuePair(Of Integer, Short())()
                SyncLock datahandle
                    videowallclients.Add(context)
                    shown = videowall.ToArray
                End SyncLock
                For Each entry In shown
                    send(context, "videowall", "media", "open", cConvert.ToString(entry.Key \ 100), cConvert.ToString(entry.Key Mod 100), cConvert.ToString(entry.Value(0)), cConvert.ToString(entry.Value(1)), "0", "0")
                Next
            Case "open", "close"
                Dim key As Integer = cConvert.ToInteger(values(5)) * 100 + cConvert.ToInteger(values(6))
                SyncLock datahandle
                    If values(4) = "open" Then
                        videowall(key) = {cConvert.ToShort(values(7)), cConvert.ToShort(values(8))}
                    Else
                        videowall.Remove(key)
                    End If
                    clients = videowallclients.ToArray
                End SyncLock
                For Each client In clients
                    If values(4) = "open" Then
                        send(client, "videowall", "media", "open", values(5), values(6), values(7), values(8), "0", "0")
                    Else
                        send(client, "videowall", "media", "close", values(5), values(6))
                    End If
                Next
            Case "refresh"
                ' 8 screens of 9 submonitors, each device id and server id (0 when empty); version 1
                Dim fields As New List(Of String)
                SyncLock datahandle
                    For monitor As Integer = 1 To 8
                        For submonitor As Integer = 1 To 9
                            Dim shown() As Short = Nothing
                            ' an undivided monitor's camera (submonitor 0) is listed as its first submonitor
                            If Not videowall.TryGetValue(monitor * 100 + submonitor, shown) AndAlso Not (submonitor = 1 AndAlso videowall.TryGetValue(monitor * 100, shown)) Then shown = {0, 0}
                            fields.Add(cConvert.ToString(shown(1)))
                            fields.Add(cConvert.ToString(shown(0)))
                        Next
                    Next
                End SyncLock
                send(context, "videowall", "media", "refresh", AJoin(0, fields.ToArray), "1")
        End Select
    End Sub

End Class
