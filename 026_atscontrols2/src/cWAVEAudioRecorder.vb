''' <summary>
''' Records from the sound input through the audio player in a wave subtype and raises each block
''' as one sample: the 28-byte header and the coded audio.
''' </summary>
Public Class cWAVEAudioRecorder

    ''' <summary>Coded bytes per block (30 ms of 8 kHz G.711).</summary>
    Private Const SAMPLEDATASIZE As Integer = 240

    Public Event AudioData(ByVal data() As Byte, ByVal datasize As Integer)

    Private ReadOnly recorder As CAudioPlayer = New CAudioPlayerClass
    Private recordsubtype As AudioSubTypeEnum
    Private opened As Boolean

    ''' <summary>0 when recording; -1 when the input cannot be opened, -2 for a subtype that is no wave subtype.</summary>
    Public Function Open(ByVal subtype As AudioSubTypeEnum) As Integer
        If subtype < AudioSubTypeEnum.MULAW Or subtype > AudioSubTypeEnum.ADPCM Then Return -2
        Close()
        recordsubtype = subtype
        AddHandler recorder.AudioData, AddressOf audiodatahandler
        If recorder.OpenIn(subtype, SAMPLEDATASIZE) <> 0 Then
            RemoveHandler recorder.AudioData, AddressOf audiodatahandler
            Return -1
        End If
        opened = True
        Return 0
    End Function

    Public Sub Close()
        If Not opened Then Return
        opened = False
        recorder.CloseIn()
        RemoveHandler recorder.AudioData, AddressOf audiodatahandler
    End Sub

    ''' <summary>data points at datasize bytes of coded audio.</summary>
    Private Sub audiodatahandler(ByVal data As Long, ByVal datasize As Integer)
        Dim sample(cSample.HEADERSIZE + datasize - 1) As Byte
        sample(2) = CByte(recordsubtype)
        sample(3) = MediaTypeEnum.Audio
        Buffer.BlockCopy(BitConverter.GetBytes(Date.UtcNow.ToFileTimeUtc), 0, sample, 6, 8)
        Buffer.BlockCopy(BitConverter.GetBytes(sample.Length), 0, sample, 14, 4)
        Buffer.BlockCopy(BitConverter.GetBytes(ixleza.ats.timer.GetRelativeTimeStamp), 0, sample, 18, 8)
        Marshal.Copy(New IntPtr(data), sample, cSample.HEADERSIZE, datasize)
        RaiseEvent AudioData(sample, sample.Length)
    End Sub

End Class
