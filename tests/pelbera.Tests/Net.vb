Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports solrenoron

''' <summary>
''' Loopback helpers shared by the tests.
''' </summary>
Friend Module Net

    Public Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Waits (at most 5 s) until something accepts connections on the loopback port.
    ''' </summary>
    Public Sub WaitListening(port As Integer)
        For attempt = 1 To 100
            Try
                Using probe As New TcpClient()
                    probe.Connect(IPAddress.Loopback, port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(50)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' A sample with the given type, subtype and relative time (ms) and a body of bodysize bytes.
    ''' </summary>
    Public Function MakeSample(mediatype As Integer, subtype As Integer, relativems As Long, bodysize As Integer) As cSample
        Dim header(27) As Byte
        header(2) = CByte(subtype)
        header(3) = CByte(mediatype)
        Buffer.BlockCopy(BitConverter.GetBytes(130000000000000000L + relativems * 10000), 0, header, 6, 8)
        Buffer.BlockCopy(BitConverter.GetBytes(28 + bodysize), 0, header, 14, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(relativems * 10000), 0, header, 18, 8)
        Dim sample = cSample.FromHeader(header, True, 0)
        For i = 28 To sample.samplebuffer.Length - 1
            sample.samplebuffer(i) = CByte((i * 7 + subtype) And 255)
        Next
        Return sample
    End Function

    ''' <summary>
    ''' Reads from the socket until the end of an HTTP header (blank line) and returns the header.
    ''' </summary>
    Public Function ReadHttpHeader(stream As NetworkStream) As String
        Dim text As New StringBuilder
        Do
            Dim b = stream.ReadByte()
            If b < 0 Then Exit Do
            text.Append(ChrW(b))
        Loop Until text.ToString().EndsWith(vbCrLf & vbCrLf)
        Return text.ToString()
    End Function

    Public Function ReadExactly(stream As NetworkStream, count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim offset = 0
        While offset < count
            Dim n = stream.Read(data, offset, count - offset)
            If n = 0 Then Exit While
            offset += n
        End While
        ReDim Preserve data(offset - 1)
        Return data
    End Function

End Module
