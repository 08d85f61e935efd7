Imports System.Security.Cryptography

''' <summary>
''' Encryption of local secrets (the Shared string functions, bound to the user's account by the
''' system's data protection) and decryption of encrypted sample bodies with a sample key.
''' </summary>
Public Class cCrypt
    Private key() As Byte

    ''' <summary>
    ''' key: the AES key (16, 24 or 32 bytes) of the samples.
    ''' </summary>
    Public Sub New(ByVal key() As Byte)
        Me.key = key
    End Sub

    ''' <summary>
    ''' Encrypts text for storage; "" stays "".
    ''' </summary>
    Public Shared Function EncryptString(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Return Convert.ToBase64String(ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(text), Nothing, DataProtectionScope.CurrentUser))
    End Function

    ''' <summary>
    ''' The text EncryptString made; "" for "" and for anything that is no such text.
    ''' </summary>
    Public Shared Function DecryptString(ByVal text As String) As String
        If String.IsNullOrEmpty(text) Then Return String.Empty
        Try
            Return System.Text.Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(text), Nothing, DataProtectionScope.CurrentUser))
        Catch ex As FormatException
            Return String.Empty
        Catch ex As CryptographicException
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Decrypts the body of an encrypted sample (AES-CBC, zero IV, PKCS7 padding, after the
    ''' 28-byte header) and returns header plus plain body, size bytes in all. Nothing when the
    ''' body does not decrypt to size - 28 bytes.
    ''' </summary>
    Public Function DecryptSampleData(ByVal samplebuffer() As Byte, ByVal specialdatasize As Integer, ByVal size As Integer) As Byte()
        Dim plain() As Byte

        Try
            Using aes As Aes = Aes.Create()
                aes.Key = key
                aes.IV = New Byte(15) {}
                aes.Mode = CipherMode.CBC
                aes.Padding = PaddingMode.PKCS7
                Using decryptor As ICryptoTransform = aes.CreateDecryptor()
                    plain = decryptor.TransformFinalBlock(samplebuffer, cSample.HEADERSIZE, specialdatasize - cSample.HEADERSIZE)
                End Using
            End Using
        Catch ex As CryptographicException
            Return Nothing
        End Try
        If plain.Length <> size - cSample.HEADERSIZE Then Return Nothing

        Dim result(size - 1) As Byte
        Buffer.BlockCopy(samplebuffer, 0, result, 0, cSample.HEADERSIZE)
        Buffer.BlockCopy(plain, 0, result, cSample.HEADERSIZE, plain.Length)
        Return result
    End Function
End Class
