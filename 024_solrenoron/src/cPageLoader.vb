Imports System.IO
Imports System.Net

''' <summary>
''' Fetches one web page on a worker thread: a GET, or a form POST when post data is given.
''' Loaded reports result 0 and the page text, or a negative result and "" on any failure. After
''' Close nothing is reported.
''' </summary>
Public Class cPageLoader
    Private Const TIMEOUT As Integer = 30000

    Public Event Loaded(ByVal result As Integer, ByVal data As String)

    Private request As HttpWebRequest
    Private closed As Boolean
    Private lockobject As New Object

    Public Sub Load(ByVal url As String, ByVal post As String)
        Dim worker As New Threading.Thread(Sub() loadcore(url, post))
        worker.IsBackground = True
        worker.Start()
    End Sub

    Public Sub Close()
        SyncLock lockobject
            closed = True
            If request IsNot Nothing Then request.Abort()
        End SyncLock
    End Sub

    Private Sub loadcore(ByVal url As String, ByVal post As String)
        Dim result As Integer = 0
        Dim data As String = String.Empty

        Try
            SyncLock lockobject
                If closed Then Return
                request = CType(WebRequest.Create(url), HttpWebRequest)
            End SyncLock
            request.Timeout = TIMEOUT
            If Not String.IsNullOrEmpty(post) Then
                Dim body() As Byte = System.Text.Encoding.UTF8.GetBytes(post)
                request.Method = "POST"
                request.ContentType = "application/x-www-form-urlencoded"
                request.ContentLength = body.Length
                Using stream As Stream = request.GetRequestStream()
                    stream.Write(body, 0, body.Length)
                End Using
            End If
            Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream())
                data = reader.ReadToEnd()
            End Using
        Catch ex As Exception
            result = -1
            data = String.Empty
        End Try

        SyncLock lockobject
            If closed Then Return
        End SyncLock
        RaiseEvent Loaded(result, data)
    End Sub
End Class
