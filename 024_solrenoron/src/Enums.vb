' The media enumerations shared by the client, the exporters and the decoders. Byte 3 of a
' sample header holds a MediaTypeEnum value and byte 2 its subtype (VideoSubTypeEnum or
' AudioSubTypeEnum), so every subtype fits in a byte. Where callers name one value in several
' ways, each name is kept as an alias of the same value.

Public Enum MediaTypeEnum
    Video = 0
    VIDEOTYPE = 0
    Audio = 1
    AUDIOTYPE = 1
    ' A stream that carries both; no single sample has this type.
    videoandaudio = 2
End Enum

''' <summary>
''' The decoder family of a video subtype; cMPEGDecoder is opened with MPEG2 (2) or H264 (3).
''' </summary>
Public Enum VideoTypeEnum
    NONE = 0
    MPEG2 = 2
    H264 = 3
End Enum

''' <summary>
''' Raw frames (a JPEG picture after the header) have the lowest subtype and are all key frames.
''' The MPEG-4 family spans 11 to 19 and the H.264 family 21 to 29; the first of each family (11,
''' 21) is its key frame, as cMPEGDecoder expects.
''' </summary>
Public Enum VideoSubTypeEnum
    INTRAFRAMERAW = 1
    MSMJPEG = 1
    MPEG4INTRAFRAME = 11
    MPEG4CIF = 11
    MPEG4SPECIALINTRAFRAMEREDEYE = 19
    MPEG4VGA = 19
    H264INTRAFRAMENORMAL = 21
    H264CIF = 21
    H264INTRAFRAMESPECIALJPEG = 29
    H264VGA = 29
End Enum

''' <summary>
''' 1 to 3 are the wave codecs (the wave player and the exporters' own codecs, decoded to 480,
''' 960 and 1280 bytes); every subtype from 4 (PCMMONO) up goes to the DirectSound decoder. 20 to
''' 36 is the AAC group in ADTS framing that cDSOUNDDecoder tests by range. The other names of the
''' exporters and the receivers each take a block of their own.
''' </summary>
Public Enum AudioSubTypeEnum
    ' Wave codecs.
    MULAW = 1
    PCM8000 = 1
    PCM = 1
    MULAW_8_8 = 1
    PCM_8_8 = 1
    ALAW = 2
    G711PA_8000 = 2
    VACM = 2
    ALAW_8_8 = 2
    ADPCM = 3
    G711U_8000 = 3
    ' DirectSound decoder from here on.
    PCMMONO = 4
    ADPCM8000 = 4
    LPCMAudioPayload = 4
    MPEG1AudioPayload = 5
    AC3AudioPayload = 6
    AC3AudioSyncFrame = 7
    LATMAACAudioPayload = 8
    MPEG1AudioPesPayload = 9
    MPEG1AudioOutputPesPayload = 10
    MPEG1AudioRawPayload = 11
    MPEG1AudioHeaderLessPayload = 12
    AC3AudioRawPayload = 13
    UnknownPayload01 = 14
    UnknownPayload02 = 15
    MPEG4AudioPacket = 16
    AAC_MAIN = 17
    AAC_LC = 18
    AAC_SSR = 19
    ' AAC in ADTS framing: 20 to 36, contiguous.
    AAC2AudioPayload = 20
    MPEG2_AAC_MAIN = 20
    AAC2AudioPayload_dc_s_a1 = 21
    AAC2AudioPayload_dc_s_a2 = 22
    AAC2AudioPayload_dc_s_a3 = 23
    AAC2AudioPayload_dc_s_rf = 24
    AAC2AudioPayload_dc_m_a1 = 25
    AAC2AudioPayload_dc_m_a2 = 26
    AAC2AudioPayload_dc_m_a3 = 27
    AAC2AudioPayload_dc_m_rf = 28
    AAC2AudioPayload_pc_s_a1 = 29
    AAC2AudioPayload_pc_s_a2 = 30
    AAC2AudioPayload_pc_s_a3 = 31
    AAC2AudioPayload_pc_s_rf = 32
    AAC2AudioPayload_pc_m_a1 = 33
    AAC2AudioPayload_pc_m_a2 = 34
    AAC2AudioPayload_pc_m_a3 = 35
    AAC2AudioPayload_pc_m_rf = 36
    MPEG4_BSAC = 36
    AAC_LTP = 37
    GSM = 38
    GSM610_8000_1 = 38
    ' Linear PCM by sample rate (8000 Hz group, then 16000 Hz, then 32000 Hz).
    L16MONO5K = 40
    L16STEREO5K = 41
    L16DMONO5K = 42
    L16LMONO5K = 43
    L16LRMONO5K = 44
    L16MONO6K = 45
    L16STEREO6K = 46
    L16LMONO6K = 47
    L16LRMONO6K = 48
    L16MONO10K = 49
    L16STEREO10K = 50
    ADPCMMONO5K = 51
    L16MONO12K = 52
    L16STEREO12K = 53
    L16LMONO12K = 54
    L16LRMONO12K = 55
    L16MONO16K = 56
    L16STEREO16K = 57
    L16MONO20K = 58
    L16STEREO20K = 59
    L16LMONO20K = 60
    L16LRMONO20K = 61
    L16MONO32K = 62
    L16STEREO32K = 63
    ' Codecs by sample rate (8000 Hz group, then 16000 Hz, then 32000 Hz).
    G721_8000 = 70
    IMA8000 = 71
    MACE8000 = 72
    MACE8000_6 = 73
    MACE8000_3 = 74
    MSADPCM_8000 = 75
    AAC8000 = 76
    OPUS8000 = 77
    PCM16000 = 80
    G711PA_16000 = 81
    G711U_16000 = 82
    FN1016000 = 83
    MP316000 = 84
    AllJoyn16000 = 85
    PCM32000 = 90
    G711PA_32000 = 91
    G711U_32000 = 92
    MPEG232000 = 93
    MP332000 = 94
    AAC32000 = 95
    ' 16-bit output of the 8 kHz wave codecs.
    MULAW_8_16 = 100
    ALAW_8_16 = 101
    PCM_8_16 = 102
    ADPCM_8_16 = 103
    ' Formats of the system audio channel.
    SYSTEM_MULAW_8K_1C = 110
    SYSTEM_ALAW_8K_1C = 111
    SYSTEM_PCM_8K_1C = 112
    SYSTEM_PCM_8K_2C = 113
    SYSTEM_PCM_16K_1C = 114
    SYSTEM_PCM_16K_2C = 115
    SYSTEM_PCM_32K_1C = 116
    SYSTEM_PCM_32K_2C = 117
    SYSTEM_ADPCM_8K_1C = 118
    SYSTEM_ADPCM_8K_2C = 119
    SYSTEM_ADPCM_16K_1C = 120
    SYSTEM_ADPCM_16K_2C = 121
    SYSTEM_ADPCM_32K_1C = 122
    SYSTEM_ADPCM_32K_2C = 123
    SYSTEM_OGG_VORBIS_1C = 124
    SYSTEM_OGG_VORBIS_2C = 125
    SYSTEM_MPEG3 = 126
    SYSTEM_AAC_LC = 127
    SYSTEM_AACPLUS_V1 = 128
    SYSTEM_AACPLUS_V2 = 129
    SYSTEM_AMR_WB = 130
End Enum

''' <summary>
''' The kind of device that raised an event. It is the last part of a device event source, and
''' CAMERA and NONE bound the sources of one device (see cCommon.GetDeviceEventSource).
''' </summary>
Public Enum DeviceSource
    CAMERA = 0
    LPR = 1
    TrafficLight = 2
    Speed = 3
    EccustPos = 4
    Beacon = 5
    NONE = 99
End Enum
