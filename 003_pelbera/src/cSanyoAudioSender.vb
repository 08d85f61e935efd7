' Adapts the base HTTP audio sender to an upload page that needs a session cookie. Before the
' streaming POST it makes a separate GET of /index.html, reads the response header and takes the
' NOBSESS value from its Set-Cookie line. That value goes into customheaders, which the base class
' appends to its POST request. Each buffer is a fixed 2,970 bytes (20 header plus 2,950 data),
' fillspecialheader stamps two size values into it, and at most two buffers are queued.
Imports belnotec
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class cSanyoAudioSender
    Inherits cSimpleHTTPSender

    Public Const SANYOPAGE As String = "cgi-bin/post_audio.cgi"
    'several values - buffersize 512, 1024, 1024+512 (upload more than download) '5770,
    'CX8000 -> QVGA -> 9950 Byte pro Sekunde = 4975 Byte pro 0,5 Sekunden bzw = 2487.5 Byte pro 0,25 Sekunden

    Public Const SANYODATASIZE As Integer = 2950
    ''' <summary>
    ''' Queue depth limit; PassData drops buffers beyond it.
    ''' </summary>
    Public Const SANYODATACOUNT As Integer = 2
    Public Const SANYOHEADERSIZE As Integer = 20

    Private httpheaderstring As String = String.Empty
    Private nobsessvalue As String

    Public Sub New(ByVal address As String, ByVal username As String, ByVal password As String)
        MyBase.New(address, SANYOPAGE, username, password)
        ' 2,950 + 20 = 2,970. PassData ignores any buffer of another size.
        datasize = SANYODATASIZE + SANYOHEADERSIZE
        datacount = SANYODATACOUNT

        Return
    End Sub

    ''' <summary>
    ''' Works in place on the caller's buffer before it is queued, passing the header size at offset
    ''' 0 and the data size at offset 18; size is not used.
    ''' </summary>
    Protected Overrides Sub fillspecialheader(ByVal data As Byte(), ByVal size As Integer)
        cBitPower.FastConvertBack2(data, 0, SANYOHEADERSIZE)
        cBitPower.FastConvertBack2(data, 2 * 9, SANYODATASIZE)

        Return
    End Sub

    ''' <summary>
    ''' Returns 0 once the cookie is captured and -1 on any connect, send, receive or parse failure.
    ''' The closecore calls also close the POST socket and mark the sender closed.
    ''' </summary>
    Protected Overrides Function customgetoperation(remotepoint As IPEndPoint) As Integer
        httpgetsocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

        Try
            httpgetsocket.SendTimeout = 60000
        Catch ex As Exception
        End Try

        Try
            httpgetsocket.Connect(remotepoint)
        Catch ex As Exception
            httpgetsocket.Close()
            Return -1
        End Try

        Dim s As String = "GET /index.html HTTP/1.0" & vbCrLf
        s = s & "Cache-control: no-cache" & vbCrLf
        ' A Basic authorization header is added when either credential is non-empty, the same rule
        ' the POST uses.
        If Not username = String.Empty Or Not password = String.Empty Then
            Dim userstring As String = Me.username & ":" & Me.password
            Dim data() As Byte = System.Text.ASCIIEncoding.ASCII.GetBytes(userstring)
            s = s & "Authorization: Basic " & System.Convert.ToBase64String(data) & vbCrLf
        End If
        s = s & vbCrLf
        Dim bytetransfer As Byte() = Encoding.ASCII.GetBytes(s)

        'Send get request
        Try
            httpgetsocket.Send(bytetransfer, bytetransfer.Length, SocketFlags.None)
        Catch ex As Exception
            closecore()
            Return -1
        End Try

        Dim rbytes As Integer
        Dim message As String

        ' Reads until the blank line that ends the header; a closed connection or receive error
        ' before that returns -1.
        Do
            Try
                rbytes = httpgetsocket.Receive(getreceivebuffer, BUFFERSIZE, SocketFlags.None)
            Catch ex As Exception
                rbytes = 0
            End Try
            If rbytes = 0 Then
                closecore()
                Return -1
            Else
                message = System.Text.Encoding.ASCII.GetString(getreceivebuffer, 0, rbytes)
                'this is ugly, we should stop if we have too much data (for inserting a attack value)
                If httpheaderstring.Length > 4096 Then
                    closecore()
                    Return -1
                Else
                    httpheaderstring = httpheaderstring & message
                    If isheadercomplete() Then
                        If extractnobsess() Then
                            Exit Do
                        Else
                            closecore()
                            Return -1
                        End If
                    End If
                End If
            End If
        Loop

        'if the header is not complete an exit before stops by return -1

        customheaders = "Cookie: NOBSESS=" & nobsessvalue & ";" & vbCrLf

        ' The GET connection only serves to obtain the cookie and is closed here. customheaders,
        ' set just above, ends in CRLF because the base class inserts it as is.
        Try
            httpgetsocket.Shutdown(SocketShutdown.Both)
        Catch ex As Exception
        End Try
        httpgetsocket.Close()

        Return 0
    End Function

    ''' <summary>
    ''' &gt; 0 rather than &gt;= 0, so a response that begins with a blank line is not taken as
    ''' complete.
    ''' </summary>
    Private Function isheadercomplete() As Boolean
        Return httpheaderstring.IndexOf(vbCrLf & vbCrLf) > 0
    End Function

    Private Function extractnobsess() As Boolean
        ' 11 is the length of "Set-Cookie:". Only the first such line is examined: "Set-Cookie:
        ' NOBSESS=abc; path=/" yields "abc", and a value without a terminating ';' is rejected.
        Const LFIRST As Integer = 11

        Dim index As Integer = httpheaderstring.IndexOf("Set-Cookie:", StringComparison.OrdinalIgnoreCase)
        If index = -1 Then Return False
        Dim indexline As Integer = httpheaderstring.IndexOf(vbCrLf, index, StringComparison.OrdinalIgnoreCase)
        If indexline = -1 Then Return False
        Dim s As String = httpheaderstring.Substring(index + LFIRST, indexline - index - LFIRST).Trim
        If s.StartsWith("NOBSESS=", StringComparison.OrdinalIgnoreCase) Then
            index = s.IndexOf(";"c)
            If index = -1 Then Return False
            ' 8 is the length of "NOBSESS=".
            s = s.Substring(8, index - 8).Trim
        Else
            Return False
        End If

        If s = String.Empty Then
            Return False
        Else
            nobsessvalue = s
            Return True
        End If
    End Function


End Class
