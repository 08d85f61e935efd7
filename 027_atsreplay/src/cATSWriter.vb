''' <summary>
''' Writes a downloaded clip as an archive file (.ats), as melnevel's cAviATSExporter reads it:
''' the samples one after another from offset 0 to the end of the file (the 28-byte header and the
''' body, see solrenoron.cSample), with no signature. Samples that arrive encrypted are decrypted
''' with the system's sample key; with a password key the bodies are stored encrypted with it.
''' </summary>
Public Class cATSWriter
    Private decryptor As cCrypt
    Private encryptkey() As Byte
    Private filestream As FileStream

    ''' <summary>
    ''' decryptkey: the system's sample key; encryptkey: the key of the archive's password, empty for
    ''' none.
    ''' </summary>
    Public Sub New(ByVal decryptkey() As Byte, ByVal encryptkey() As Byte)
        If decryptkey IsNot Nothing AndAlso decryptkey.Length > 0 Then decryptor = New cCrypt(decryptkey)
        Me.encryptkey = encryptkey
    End Sub

    ''' <summary>
    ''' Creates folder when needed and the file filename (its full path) in it, replacing an older
    ''' one. 0, or -1 when it cannot be created.
    ''' </summary>
    Public Function CreateFile(ByVal folder As String, ByVal filename As String) As Integer
        Try
            Directory.CreateDirectory(folder)
            filestream = New FileStream(filename, FileMode.Create, FileAccess.Write, FileShare.Read)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Appends one sample (specialdatasize bytes of samplebuffer, header included). 0 when
    ''' written; 1 when the sample does not decrypt and is left out; -1 when the file cannot be
    ''' written.
    ''' </summary>
    Public Function WriteSample(ByVal samplebuffer() As Byte, ByVal specialdatasize As Integer) As Integer
        Dim stored() As Byte = PlainSample(decryptor, samplebuffer, specialdatasize)

        If stored Is Nothing Then Return 1
        If encryptkey IsNot Nothing AndAlso encryptkey.Length > 0 Then stored = EncryptSample(encryptkey, stored)
        Try
            filestream.Write(stored, 0, stored.Length)
        Catch ex As Exception
            Return -1
        End Try
        Return 0
    End Function

    Public Sub CloseFile()
        If filestream IsNot Nothing Then filestream.Close()
        filestream = Nothing
    End Sub
End Class
