''' <summary>
''' One media sample: a 28-byte header followed by the body, as it travels over the media sockets
''' and as it is stored in files. Header layout (little-endian, as BitConverter writes it):
'''   0      Byte   flags: bit 0 set when the body is encrypted
'''   1      Byte   padding bytes that encryption added to the body (0 for a plain body)
'''   2      Byte   subtype (VideoSubTypeEnum or AudioSubTypeEnum)
'''   3      Byte   media type (MediaTypeEnum: 0 video, 1 audio)
'''   4-5    Int16  reserved, 0
'''   6-13   Int64  absolute time stamp (FILETIME ticks)
'''   14-17  Int32  specialdatasize: the stored size of the whole sample, header included
'''   18-25  Int64  relative time stamp (100 ns ticks)
'''   26-27  Int16  flags of the codec, handed on to the decoders
''' A header of 28 zero bytes is no sample: it marks the end of a stream.
''' </summary>
Public Class cSample
    Public Const HEADERSIZE As Integer = 28

    ' Header plus body; Nothing until allocated or set by the caller.
    Public samplebuffer() As Byte
    Public specialdatasize As Integer
    ' The plain size (header included) of an encrypted sample; equal to specialdatasize otherwise.
    Public size As Integer
    Public mediatype As Short
    Public mediasubtype As Short
    Public flags As Short
    Public isencrypted As Boolean
    Public absolutetimestamp As Long
    Public relativetimestamp As Long

    ''' <summary>
    ''' Reads a sample header from the first 28 bytes of header. Returns Nothing when they hold no
    ''' valid header: a size that leaves no body, a media type other than video or audio, or more
    ''' padding than one cipher block. With allocate, samplebuffer gets specialdatasize bytes and
    ''' the header is copied to its start, so the body can be read in behind it. mode tells where
    ''' the header comes from (0 a stream, 1 a stored file); both use the same layout.
    ''' </summary>
    Public Shared Function FromHeader(ByVal header() As Byte, ByVal allocate As Boolean, ByVal mode As Integer) As cSample
        Dim sample As New cSample

        If header Is Nothing OrElse header.Length < HEADERSIZE Then Return Nothing
        sample.isencrypted = (header(0) And 1) <> 0
        sample.mediasubtype = header(2)
        sample.mediatype = header(3)
        sample.absolutetimestamp = BitConverter.ToInt64(header, 6)
        sample.specialdatasize = BitConverter.ToInt32(header, 14)
        sample.relativetimestamp = BitConverter.ToInt64(header, 18)
        sample.flags = BitConverter.ToInt16(header, 26)
        sample.size = sample.specialdatasize - header(1)

        If sample.specialdatasize <= HEADERSIZE Then Return Nothing
        If sample.mediatype <> MediaTypeEnum.Video AndAlso sample.mediatype <> MediaTypeEnum.Audio Then Return Nothing
        If header(1) > 16 OrElse (header(1) > 0 AndAlso Not sample.isencrypted) Then Return Nothing

        If allocate Then
            ReDim sample.samplebuffer(sample.specialdatasize - 1)
            Buffer.BlockCopy(header, 0, sample.samplebuffer, 0, HEADERSIZE)
        End If
        Return sample
    End Function

    ''' <summary>
    ''' True when the first 28 bytes are all zero, the end-of-stream marker.
    ''' </summary>
    Public Shared Function IsZeroHeader(ByVal header() As Byte) As Boolean
        For i As Integer = 0 To HEADERSIZE - 1
            If header(i) <> 0 Then Return False
        Next
        Return True
    End Function
End Class
