Imports System.Security.Cryptography

Public Class cHash
    ''' <summary>
    ''' SHA-256 applied twice to the UTF-8 bytes of value: a 32-byte key.
    ''' </summary>
    Public Shared Function DoubleHashString(ByVal value As String) As Byte()
        Using sha As SHA256 = SHA256.Create()
            Return sha.ComputeHash(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(value)))
        End Using
    End Function
End Class
