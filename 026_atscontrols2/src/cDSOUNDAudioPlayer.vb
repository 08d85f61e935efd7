''' <summary>
''' Plays the subtypes that the wave player does not: the 16-bit G.711, PCM and ADPCM variants
''' and the system channel's formats, decoded by the audio player's codecs, and the MPEG/AAC
''' family, decoded by atsdecode. Mono has no DirectSound: the decoded PCM reaches no device.
''' </summary>
Public Class cDSOUNDAudioPlayer

    Private ReadOnly codecs As CAudioPlayer = New CAudioPlayerClass
    Private mpegdecoder As New cDSOUNDDecoder
    Private ReadOnly playerlock As New Object
    Private codecsubtype As Integer

    Public Sub New()
    End Sub

    ''' <summary>owner is the window DirectSound would cooperate with; there is none here.</summary>
    Public Sub New(ByVal owner As Form)
    End Sub

    ''' <summary>There is no DirectSound buffer here whose volume could be set.</summary>
    Public Sub SetVolume(ByVal leftvolumelevel As Integer, ByVal rightvolumelevel As Integer)
    End Sub

    ''' <summary>Decodes one sample (28-byte header and the coded audio); 0 when taken, -1 when not.</summary>
    Public Function RenderAudioSample(ByVal sampledata() As Byte, ByVal samplesize As Integer) As Integer
        If sampledata Is Nothing OrElse samplesize <= cSample.HEADERSIZE OrElse samplesize > sampledata.Length Then Return -1
        Dim subtype As AudioSubTypeEnum = CType(sampledata(2), AudioSubTypeEnum)
        Dim pcm() As Byte
        SyncLock playerlock
            Dim codec As AudioSubTypeEnum = wavecodec(subtype)
            If codec = AudioSubTypeEnum.PCM_8_16 Then
                ' Already PCM.
                ReDim pcm(samplesize - cSample.HEADERSIZE - 1)
                Buffer.BlockCopy(sampledata, cSample.HEADERSIZE, pcm, 0, pcm.Length)
            ElseIf codec <> 0 Then
                If subtype <> codecsubtype Then
                    codecs.CloseCodecs()
                    codecsubtype = 0
                    If codecs.OpenCodecs(codec, samplesize - cSample.HEADERSIZE) <> 0 Then Return -1
                    codecsubtype = subtype
                End If
                ' Two bytes of PCM per coded byte, four per ADPCM byte (two nibbles).
                ReDim pcm((samplesize - cSample.HEADERSIZE) * If(codec = AudioSubTypeEnum.ADPCM, 4, 2) - 1)
                If codecs.DecodeAudioSample2(sampledata, samplesize, pcm) <> 0 Then Return -1
            Else
                pcm = mpegdecoder.DecodeAudioSample(sampledata, samplesize)
                If pcm Is Nothing Then Return -1
            End If
        End SyncLock
        Return 0
    End Function

    ''' <summary>Starts the decoders afresh with the next sample.</summary>
    Public Sub Reset()
        SyncLock playerlock
            closedecoders()
        End SyncLock
    End Sub

    Public Sub Close()
        SyncLock playerlock
            closedecoders()
        End SyncLock
    End Sub

    Private Sub closedecoders()
        codecs.CloseCodecs()
        codecsubtype = 0
        mpegdecoder.Close()
        mpegdecoder = New cDSOUNDDecoder
    End Sub

    ''' <summary>The codec of a subtype: MULAW, ALAW or ADPCM, PCM_8_16 for plain PCM, 0 for the MPEG decoder.</summary>
    Private Shared Function wavecodec(ByVal subtype As AudioSubTypeEnum) As AudioSubTypeEnum
        Select Case subtype
            Case AudioSubTypeEnum.MULAW_8_16, AudioSubTypeEnum.SYSTEM_MULAW_8K_1C
                Return AudioSubTypeEnum.MULAW
            Case AudioSubTypeEnum.ALAW_8_16, AudioSubTypeEnum.SYSTEM_ALAW_8K_1C
                Return AudioSubTypeEnum.ALAW
            Case AudioSubTypeEnum.ADPCM_8_16, AudioSubTypeEnum.SYSTEM_ADPCM_8K_1C To AudioSubTypeEnum.SYSTEM_ADPCM_32K_2C
                Return AudioSubTypeEnum.ADPCM
            Case AudioSubTypeEnum.PCM_8_16, AudioSubTypeEnum.SYSTEM_PCM_8K_1C To AudioSubTypeEnum.SYSTEM_PCM_32K_2C
                Return AudioSubTypeEnum.PCM_8_16
        End Select
        Return 0
    End Function

End Class
