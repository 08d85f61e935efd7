Imports System.Security.Cryptography
Imports System.Threading

''' <summary>
''' Shared helpers of the client and the servers: media subtypes, event source ids, network
''' addresses and ports, media type blocks, and the licence key check.
''' </summary>
Public Class cCommon

    ' Event source ids are positive Int32 values in three ranges:
    '   external  objectid * 100 + elementid                                 (1 .. 999,999,999)
    '   device    1,000,000,000 + serverid * 10,000,000 + deviceid * 100 + DeviceSource
    '   time      2,000,000,000 + serverid * 1,000,000 + timeid
    Private Const DEVICEEVENTSOURCEBASE As Integer = 1000000000
    Private Const TIMEEVENTSOURCEBASE As Integer = 2000000000

    Public Shared Function CreateNeutralMutex(ByVal name As String) As Mutex
        Return New Mutex(False, name)
    End Function

    ''' <summary>
    ''' Splits "host:port" into host and port. Without a port (or with one that is no number) host
    ''' is the whole address and 0 is returned.
    ''' </summary>
    Public Shared Function GetNetworkPort(ByVal address As String, ByRef host As String) As Integer
        Dim index As Integer = address.LastIndexOf(":"c)
        Dim port As Integer

        host = address
        If index < 0 OrElse Not Integer.TryParse(address.Substring(index + 1), port) Then Return 0
        host = address.Substring(0, index)
        Return port
    End Function

    Public Shared Function IsKeyFrame(ByVal subtype As VideoSubTypeEnum) As Boolean
        Return subtype = VideoSubTypeEnum.INTRAFRAMERAW OrElse subtype = VideoSubTypeEnum.MPEG4INTRAFRAME OrElse subtype = VideoSubTypeEnum.H264INTRAFRAMENORMAL
    End Function

    Public Shared Function GetVideoType(ByVal subtype As VideoSubTypeEnum) As VideoTypeEnum
        If subtype >= VideoSubTypeEnum.MPEG4INTRAFRAME AndAlso subtype <= VideoSubTypeEnum.MPEG4SPECIALINTRAFRAMEREDEYE Then Return VideoTypeEnum.MPEG2
        If subtype >= VideoSubTypeEnum.H264INTRAFRAMENORMAL AndAlso subtype <= VideoSubTypeEnum.H264INTRAFRAMESPECIALJPEG Then Return VideoTypeEnum.H264
        Return VideoTypeEnum.NONE
    End Function

    ''' <summary>
    ''' The one-way form of a password as the user tables store it: Base64 of its SHA-256 hash.
    ''' </summary>
    Public Shared Function ProtectStringOneWay(ByVal value As String) As String
        Using sha As SHA256 = SHA256.Create()
            Return Convert.ToBase64String(sha.ComputeHash(Text.Encoding.UTF8.GetBytes(value)))
        End Using
    End Function

    Public Shared Function IsEventSourceExternal(ByVal eventsourceid As Integer) As Boolean
        Return eventsourceid > 0 AndAlso eventsourceid < DEVICEEVENTSOURCEBASE
    End Function

    Public Shared Function IsEventSourceDevice(ByVal eventsourceid As Integer) As Boolean
        Return eventsourceid >= DEVICEEVENTSOURCEBASE AndAlso eventsourceid < TIMEEVENTSOURCEBASE
    End Function

    Public Shared Function IsEventSourceTime(ByVal eventsourceid As Integer) As Boolean
        Return eventsourceid >= TIMEEVENTSOURCEBASE
    End Function

    Public Shared Function GetExternalEventSource(ByVal objectid As Integer, ByVal elementid As Integer) As Integer
        Return objectid * 100 + elementid
    End Function

    Public Shared Function GetDeviceEventSource(ByVal serverid As Short, ByVal deviceid As Short, ByVal source As DeviceSource) As Integer
        Return DEVICEEVENTSOURCEBASE + serverid * 10000000 + deviceid * 100 + source
    End Function

    Public Shared Function GetTimeEventSource(ByVal serverid As Short, ByVal timeid As Integer) As Integer
        Return TIMEEVENTSOURCEBASE + serverid * 1000000 + timeid
    End Function

    Public Shared Sub ParseDeviceEventSource(ByVal eventsourceid As Integer, ByRef serverid As Short, ByRef deviceid As Short, ByRef source As DeviceSource)
        Dim value As Integer = eventsourceid - DEVICEEVENTSOURCEBASE

        serverid = CShort(value \ 10000000)
        deviceid = CShort((value Mod 10000000) \ 100)
        source = CType(value Mod 100, DeviceSource)
    End Sub

    Public Shared Sub ParseTimeEventSource(ByVal eventsourceid As Integer, ByRef serverid As Short, ByRef timeid As Integer)
        Dim value As Integer = eventsourceid - TIMEEVENTSOURCEBASE

        serverid = CShort(value \ 1000000)
        timeid = value Mod 1000000
    End Sub

    ''' <summary>
    ''' Reads an integer written in invariant culture; False (result unchanged) when it is none.
    ''' </summary>
    Public Shared Function ParseValue(ByVal value As String, ByRef result As Integer) As Boolean
        Dim parsed As Integer

        If Not Integer.TryParse(value, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, parsed) Then Return False
        result = parsed
        Return True
    End Function

    ''' <summary>
    ''' Reads the short media type block (Int16 video type, width, height) that a key frame may
    ''' carry in place of a full media type.
    ''' </summary>
    Public Shared Sub ParseShortMediaTypeData(ByVal data() As Byte, ByRef videotype As VideoTypeEnum, ByRef width As Integer, ByRef height As Integer)
        videotype = CType(BitConverter.ToInt16(data, 0), VideoTypeEnum)
        width = BitConverter.ToInt16(data, 2)
        height = BitConverter.ToInt16(data, 4)
    End Sub

    ''' <summary>
    ''' Builds the full media type from the short one: an AM_MEDIA_TYPE (72 bytes, its format
    ''' pointer left 0) followed by its VIDEOINFOHEADER (88 bytes). Returns the length.
    ''' </summary>
    Public Shared Function CreateLongMediaTypeData(ByRef data() As Byte, ByVal videotype As VideoTypeEnum, ByVal width As Integer, ByVal height As Integer) As Integer
        Const MEDIATYPESIZE As Integer = 72
        Const VIDEOINFOSIZE As Integer = 88
        Dim fourcc As Integer = CInt(IIf(videotype = VideoTypeEnum.H264, &H34363248, &H5634504D)) ' "H264" / "MP4V"
        Dim subtype As New Guid(fourcc, 0, &H10, &H80, 0, 0, &HAA, 0, &H38, &H9B, &H71)
        Dim majortype As New Guid("73646976-0000-0010-8000-00AA00389B71") ' MEDIATYPE_Video
        Dim formattype As New Guid("05589F80-C356-11CE-BF01-00AA0055595A") ' FORMAT_VideoInfo

        ReDim data(MEDIATYPESIZE + VIDEOINFOSIZE - 1)
        Buffer.BlockCopy(majortype.ToByteArray(), 0, data, 0, 16)
        Buffer.BlockCopy(subtype.ToByteArray(), 0, data, 16, 16)
        Buffer.BlockCopy(BitConverter.GetBytes(1), 0, data, 36, 4) ' bTemporalCompression
        Buffer.BlockCopy(formattype.ToByteArray(), 0, data, 44, 16)
        Buffer.BlockCopy(BitConverter.GetBytes(VIDEOINFOSIZE), 0, data, 64, 4) ' cbFormat
        ' VIDEOINFOHEADER: rcSource and rcTarget, then the BITMAPINFOHEADER at 48.
        For Each offset As Integer In New Integer() {0, 16}
            Buffer.BlockCopy(BitConverter.GetBytes(width), 0, data, MEDIATYPESIZE + offset + 8, 4)
            Buffer.BlockCopy(BitConverter.GetBytes(height), 0, data, MEDIATYPESIZE + offset + 12, 4)
        Next
        Buffer.BlockCopy(BitConverter.GetBytes(40), 0, data, MEDIATYPESIZE + 48, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(width), 0, data, MEDIATYPESIZE + 52, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(height), 0, data, MEDIATYPESIZE + 56, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(CShort(1)), 0, data, MEDIATYPESIZE + 60, 2)
        Buffer.BlockCopy(BitConverter.GetBytes(CShort(24)), 0, data, MEDIATYPESIZE + 62, 2)
        Buffer.BlockCopy(BitConverter.GetBytes(fourcc), 0, data, MEDIATYPESIZE + 64, 4)
        Return data.Length
    End Function

    Public Shared Function CompareBuffers(ByVal buffer1() As Byte, ByVal offset1 As Integer, ByVal buffer2() As Byte, ByVal offset2 As Integer, ByVal length As Integer) As Boolean
        For i As Integer = 0 To length - 1
            If buffer1(offset1 + i) <> buffer2(offset2 + i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The multicast groups of a device, one per media type (index = the media type of the media
    ''' commands): 239.server.(mediatype * 64 + deviceid high bits).(deviceid low byte).
    ''' </summary>
    Public Shared Function GetMulticastAddressesIPv4(ByVal serverid As Short, ByVal deviceid As Short) As String()
        Dim addresses(2) As String

        For mediatype As Integer = 0 To 2
            addresses(mediatype) = "239." & (serverid And 255) & "." & (mediatype * 64 + ((deviceid >> 8) And 63)) & "." & (deviceid And 255)
        Next
        Return addresses
    End Function

    ''' <summary>
    ''' The offset from the system's multicast base port of a device's stream of one media type.
    ''' </summary>
    Public Shared Function GetMulticastPortOffset(ByVal deviceid As Short, ByVal mediatype As Integer) As Integer
        Return deviceid * 3 + mediatype
    End Function

    ''' <summary>
    ''' Checks a licence key and, for a valid one, gives its device and client counts. No key
    ''' format is known to this build, so no key is accepted: the result is False and the counts
    ''' are left as they are.
    ''' </summary>
    Public Shared Function ValidateLicenseKey(ByVal licensekey As String, ByVal deskey() As Byte, ByVal desiv() As Byte, ByVal verify As Boolean, ByRef resultcode As Integer, ByRef devicelicense As Integer, ByRef clientlicense As Integer, ByRef resultstring As String, ByRef mosaiccode As Integer) As Boolean
        Return False
    End Function

End Class
