''' <summary>
''' Writes a downloaded clip as a local media scene: a .dat/.dax pair, as melnevel's
''' cAviLocalExporter reads it. The .dat holds the samples one after another (the 28-byte header
''' and the body, see solrenoron.cSample), plain; the .dax holds one Int64 per sample, its offset
''' in the .dat. Samples that arrive encrypted are decrypted with the system's sample key.
''' </summary>
Public Class cLocalWriter
    Private Const MEDIAEXTENSION As String = ".dat"
    Private Const INDEXEXTENSION As String = ".dax"

    Private decryptor As cCrypt
    Private mediastream As FileStream
    Private indexstream As FileStream

    ''' <summary>
    ''' decryptkey: the system's sample key; empty when the server sends plain samples.
    ''' </summary>
    Public Sub New(ByVal decryptkey() As Byte)
        If decryptkey IsNot Nothing AndAlso decryptkey.Length > 0 Then decryptor = New cCrypt(decryptkey)
    End Sub

    ''' <summary>
    ''' Creates filename.dat and filename.dax (replacing older ones). 0, or -1 when they cannot be
    ''' created.
    ''' </summary>
    Public Function CreateFile(ByVal filename As String) As Integer
        Try
            mediastream = New FileStream(filename + MEDIAEXTENSION, FileMode.Create, FileAccess.Write, FileShare.Read)
            indexstream = New FileStream(filename + INDEXEXTENSION, FileMode.Create, FileAccess.Write, FileShare.Read)
        Catch ex As Exception
            CloseFile()
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Appends one sample (specialdatasize bytes of samplebuffer, header included) and its index
    ''' entry. 0 when written; 1 when the sample does not decrypt and is left out; -1 when the
    ''' files cannot be written.
    ''' </summary>
    Public Function WriteSample(ByVal samplebuffer() As Byte, ByVal specialdatasize As Integer) As Integer
        Dim plain() As Byte = PlainSample(decryptor, samplebuffer, specialdatasize)

        If plain Is Nothing Then Return 1
        Try
            indexstream.Write(BitConverter.GetBytes(mediastream.Position), 0, 8)
            mediastream.Write(plain, 0, plain.Length)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' The bytes of the index written so far.
    ''' </summary>
    Public Function GetIndexSize() As Long
        Try
            Return indexstream.Length
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Public Sub CloseFile()
        If mediastream IsNot Nothing Then mediastream.Close()
        If indexstream IsNot Nothing Then indexstream.Close()
        mediastream = Nothing
        indexstream = Nothing
    End Sub
End Class
