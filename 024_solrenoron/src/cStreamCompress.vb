Imports System.IO
Imports System.IO.Compression

Public Class cStreamCompress
    ''' <summary>
    ''' Inflates the deflate stream that starts at offset and runs to the end of data. length gets
    ''' the size of the result; Nothing (length 0) when the data is no valid stream.
    ''' </summary>
    Public Shared Function Decompress(ByVal data() As Byte, ByVal offset As Integer, ByRef length As Integer) As Byte()
        length = 0
        Try
            Using input As New MemoryStream(data, offset, data.Length - offset), inflater As New DeflateStream(input, CompressionMode.Decompress), output As New MemoryStream()
                inflater.CopyTo(output)
                length = CInt(output.Length)
                Return output.ToArray()
            End Using
        Catch ex As InvalidDataException
            Return Nothing
        End Try
    End Function
End Class
