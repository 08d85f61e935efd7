Option Explicit On
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Public Class cJPEGWriter


    Private basefilename As String

    Public Sub New(ByVal filename As String)
        basefilename = filename
    End Sub

    Public Function Copy(ByVal targetfilename As String) As Int32
        Try
            System.IO.File.Copy(basefilename, targetfilename, True)
        Catch ex As Exception
            Return -1
        End Try

        Return 0
    End Function
    '
    ' Function Sign
    '
    ' signs a JPEG file, inserting a timestamp at the end of the file, but before the APPn comments
    ' These are rewritten so that the JPEG file, if viewed in a normal utility, will still be displayed properly   
    '
    Public Function Sign(ByVal targetfilename As String, ByVal certificate As X509Certificate2, ByVal includeoption As X509IncludeOption, ByVal inserttimestamp As Int64) As Int32

        Dim contentinfo As ContentInfo
        Dim datatosign As Byte()
        Dim targettimestampedimage() As Byte
        Dim errcode As Integer
        Dim writepos As Integer
        Dim filestream As System.IO.FileStream
        Dim filebytes() As Byte
        Dim filelen As Integer
        Dim filepos As Integer
        Dim comoffset As Int32
        Dim segmentsize As Int32
        Dim comlen As UInt16
        Dim comcontentlen As Integer
        Dim sha1prov As SHA1CryptoServiceProvider
        Dim sha1hash() As Byte
        Dim totalbyteswritten As Integer
        Dim signature As SignedCms
        Dim signaturebytes() As Byte
        Dim signaturebyteslen As Integer
        Dim signer As CmsSigner

        Try
            filestream = New System.IO.FileStream(targetfilename, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
        Catch ex As Exception
            Return -1
        End Try

        Try
            filelen = CInt(filestream.Length)
        Catch ex As Exception
            safefileclose(filestream)
            Return -1
        End Try

        ReDim filebytes(filelen - 1)
        Try
            filestream.Read(filebytes, 0, filelen)
        Catch ex As Exception
            safefileclose(filestream)
            Return -1
        End Try

        safefileclose(filestream)

        ' exclude an APPn comments already in the file from the hash (we will rewrite these)
        totalbyteswritten = filelen + 8
        ReDim datatosign(totalbyteswritten - 1)
        System.Buffer.BlockCopy(filebytes, 0, datatosign, 0, filelen)
        ' the hash covers the bytes in the file to be sign plus the timestamp itself.
        System.Buffer.BlockCopy(System.BitConverter.GetBytes(inserttimestamp), 0, datatosign, totalbyteswritten - 8, 8)

        ' find any APPn comments in the file, so that these are not included in the hashed data (above)
        Do
            errcode = solrenoron.cSolreNorent.Read(datatosign, filelen, comoffset, comcontentlen, filepos)
            If errcode < 0 Then
                Return -2
            End If
            If comoffset > -1 Then
                totalbyteswritten -= comcontentlen
                filelen -= comcontentlen
                filebytes = datatosign
                ReDim datatosign(totalbyteswritten - 1)
                System.Buffer.BlockCopy(filebytes, 0, datatosign, 0, comoffset)
                System.Buffer.BlockCopy(filebytes, comoffset + comcontentlen, datatosign, comoffset, totalbyteswritten - comoffset)
            End If
        Loop Until comoffset = -1

        If filepos = -1 Then
            Return -2
        End If

        ' generate the sha1 hash, and place into contentinfo object

        sha1prov = New SHA1CryptoServiceProvider
        sha1hash = sha1prov.ComputeHash(datatosign)
        contentinfo = New ContentInfo(sha1hash)

        ' sign the hash using pkcs#7

        signature = New SignedCms(contentinfo)
        signer = New CmsSigner(certificate)
        signer.IncludeOption = includeoption

        Try
            signature.ComputeSignature(signer, False)
        Catch ex As Exception
            Return -3
        End Try

        signaturebytes = signature.Encode

        signaturebyteslen = signaturebytes.Length
        targettimestampedimage = datatosign
        segmentsize = 16 + signaturebyteslen
        writepos = totalbyteswritten
        totalbyteswritten += (segmentsize - 8)

        If segmentsize - 2 > 64000 Then
            Return -2
        End If

        ReDim datatosign(totalbyteswritten - 1)

        ' write the signature comment into file, just before the target location
        System.Buffer.BlockCopy(targettimestampedimage, 0, datatosign, 0, filepos)
        datatosign(filepos) = &HFF
        datatosign(filepos + 1) = &HFE
        comlen = CUShort(segmentsize - 2)
        datatosign(filepos + 2) = CByte(comlen >> 8)
        datatosign(filepos + 3) = CByte(comlen And &HFF)

        System.Buffer.BlockCopy(System.BitConverter.GetBytes(&HA0A0A0A), 0, datatosign, filepos + 4, 4)
        System.Buffer.BlockCopy(targettimestampedimage, writepos - 8, datatosign, filepos + 8, 8)
        System.Buffer.BlockCopy(signaturebytes, 0, datatosign, filepos + 8 + 8, signaturebyteslen)
        System.Buffer.BlockCopy(targettimestampedimage, filepos, datatosign, filepos + 8 + 8 + signaturebyteslen, (writepos - 8) - filepos)

        Try
            filestream = New System.IO.FileStream(targetfilename, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.None)
        Catch ex As Exception
            Return -1
        End Try
        Try
            filestream.Write(datatosign, 0, totalbyteswritten)
        Catch ex As Exception
            safefileclose(filestream)
            Return -1
        End Try

        Try
            filestream.Close()
        Catch ex As Exception
            Return -1
        End Try

        Return 0

    End Function

    Private Sub safefileclose(ByVal stream As System.IO.Stream)

        Try
            stream.Close()
        Catch ex As Exception

        End Try


    End Sub

End Class
