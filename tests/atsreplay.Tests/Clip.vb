Imports System.Drawing.Imaging
Imports System.Security.Cryptography

''' <summary>
''' A short clip as the server sends it (samples with the 28-byte header of solrenoron.cSample):
''' JPEG frames of 64 x 48 every 200 ms, each of one colour, over 600 ms, and mu-law audio blocks every 30 ms.
''' </summary>
Friend Class Clip
    Public Const WIDTH As Integer = 64
    Public Const HEIGHT As Integer = 48
    Public Const FRAMES As Integer = 4
    Private Const MS As Long = 10000
    ''' <summary>The colours of the frames in order.</summary>
    Public Shared ReadOnly COLORS() As Color = {Color.Red, Color.Lime, Color.Blue, Color.White}

    ''' <summary>The samples in order; with key, their bodies encrypted as the server does.</summary>
    Public Shared Function Samples(ByVal key() As Byte) As List(Of Byte())
        Dim start As Long = New DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc).ToFileTimeUtc()
        Dim result As New List(Of Byte())
        For t As Long = 0 To 600 * MS Step 10 * MS
            If t Mod (200 * MS) = 0 Then result.Add(Sample(0, 1, start + t, Picture(COLORS(CInt(t \ (200 * MS)))), key))
            If t Mod (30 * MS) = 0 AndAlso t < 600 * MS Then result.Add(Sample(1, 1, start + t, New Byte(239) {}, key))
        Next
        Return result
    End Function

    Public Shared Function Sample(ByVal mediatype As Byte, ByVal subtype As Byte, ByVal time As Long, ByVal body() As Byte, ByVal key() As Byte) As Byte()
        Dim header(27) As Byte
        header(2) = subtype
        header(3) = mediatype
        BitConverter.GetBytes(time).CopyTo(header, 6)
        If key IsNot Nothing Then
            Using aes As Aes = Aes.Create()
                aes.Key = key
                aes.IV = New Byte(15) {}
                Dim plainlength As Integer = body.Length
                body = aes.CreateEncryptor().TransformFinalBlock(body, 0, body.Length)
                header(0) = 1
                header(1) = CByte(body.Length - plainlength)
            End Using
        End If
        BitConverter.GetBytes(28 + body.Length).CopyTo(header, 14)
        Return header.Concat(body).ToArray()
    End Function

    Private Shared Function Picture(ByVal fill As Color) As Byte()
        Using bmp As New Bitmap(WIDTH, HEIGHT, PixelFormat.Format24bppRgb), stream As New MemoryStream()
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(fill)
            End Using
            bmp.Save(stream, ImageFormat.Jpeg)
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>The number of chunks of the id in a RIFF file, lists opened.</summary>
    Public Shared Function CountChunks(ByVal file() As Byte, ByVal id As String) As Integer
        Return countchunks(file, 12, file.Length, id)
    End Function

    Private Shared Function countchunks(ByVal file() As Byte, ByVal position As Integer, ByVal [end] As Integer, ByVal id As String) As Integer
        Dim count As Integer
        While position < [end]
            Dim name As String = Text.Encoding.ASCII.GetString(file, position, 4)
            Dim size As Integer = BitConverter.ToInt32(file, position + 4)
            If name = "LIST" Then
                count += countchunks(file, position + 12, position + 8 + size, id)
            ElseIf name = id Then
                count += 1
            End If
            position += 8 + size + (size And 1)
        End While
        Return count
    End Function
End Class
