Imports System.Security.Cryptography

''' <summary>
''' Turns a received sample into the form a download file stores: the body of an encrypted sample
''' is decrypted with the system's sample key, and for an archive with a password it is encrypted
''' again with the password's key, in the layout that solrenoron.cCrypt.DecryptSampleData reads
''' (AES-CBC, zero IV, PKCS7 padding after the 28-byte header; header byte 0 bit 0 set, byte 1 the
''' padding added, specialdatasize the stored size).
''' </summary>
Friend Module mSampleCrypt

    ''' <summary>
    ''' The sample as a plain one (header and body, its own length), or Nothing when it is encrypted
    ''' and does not decrypt with decryptor.
    ''' </summary>
    Friend Function PlainSample(ByVal decryptor As cCrypt, ByVal samplebuffer() As Byte, ByVal specialdatasize As Integer) As Byte()
        Dim header As cSample = cSample.FromHeader(samplebuffer, False, 0)
        Dim plain() As Byte

        If header Is Nothing Then Return Nothing
        If Not header.isencrypted Then
            ReDim plain(specialdatasize - 1)
            Buffer.BlockCopy(samplebuffer, 0, plain, 0, specialdatasize)
            Return plain
        End If
        If decryptor Is Nothing Then Return Nothing
        plain = decryptor.DecryptSampleData(samplebuffer, specialdatasize, header.size)
        If plain Is Nothing Then Return Nothing
        plain(0) = plain(0) And CByte(&HFE)
        plain(1) = 0
        Buffer.BlockCopy(BitConverter.GetBytes(plain.Length), 0, plain, 14, 4)
        Return plain
    End Function

    ''' <summary>
    ''' A plain sample (header and body) with its body encrypted with key.
    ''' </summary>
    Friend Function EncryptSample(ByVal key() As Byte, ByVal plain() As Byte) As Byte()
        Dim body() As Byte
        Dim result() As Byte

        Using aes As Aes = Aes.Create()
            aes.Key = key
            aes.IV = New Byte(15) {}
            aes.Mode = CipherMode.CBC
            aes.Padding = PaddingMode.PKCS7
            Using encryptor As ICryptoTransform = aes.CreateEncryptor()
                body = encryptor.TransformFinalBlock(plain, cSample.HEADERSIZE, plain.Length - cSample.HEADERSIZE)
            End Using
        End Using
        ReDim result(cSample.HEADERSIZE + body.Length - 1)
        Buffer.BlockCopy(plain, 0, result, 0, cSample.HEADERSIZE)
        Buffer.BlockCopy(body, 0, result, cSample.HEADERSIZE, body.Length)
        result(0) = result(0) Or CByte(1)
        result(1) = CByte(result.Length - plain.Length)
        Buffer.BlockCopy(BitConverter.GetBytes(result.Length), 0, result, 14, 4)
        Return result
    End Function

End Module
