''' <summary>
''' Plays the wave subtypes (1 mu-law/PCM, 2 A-law/VACM, 3 ADPCM) through the audio player's
''' output, opened anew when the subtype or the size of the samples changes.
''' </summary>
Public Class cWAVEAudioPlayer

    Private ReadOnly player As CAudioPlayer = New CAudioPlayerClass
    Private ReadOnly playerlock As New Object
    Private outsubtype As Integer
    Private outsize As Integer
    Private leftvolume As Integer = UShort.MaxValue
    Private rightvolume As Integer = UShort.MaxValue

    ''' <summary>Volumes from 0 to 65535 per channel.</summary>
    Public Sub SetVolume(ByVal leftvolumelevel As Integer, ByVal rightvolumelevel As Integer)
        SyncLock playerlock
            leftvolume = leftvolumelevel
            rightvolume = rightvolumelevel
            If outsubtype <> 0 Then player.SetVolume(leftvolume, rightvolume)
        End SyncLock
    End Sub

    ''' <summary>Plays one sample (28-byte header and the coded audio); 0 when taken, -1 when not.</summary>
    Public Function RenderAudioSample(ByVal sampledata() As Byte, ByVal samplesize As Integer) As Integer
        If sampledata Is Nothing OrElse samplesize <= cSample.HEADERSIZE OrElse samplesize > sampledata.Length Then Return -1
        Dim subtype As Integer = sampledata(2)
        If subtype < AudioSubTypeEnum.MULAW Or subtype > AudioSubTypeEnum.ADPCM Then Return -1
        SyncLock playerlock
            If subtype <> outsubtype Or samplesize - cSample.HEADERSIZE <> outsize Then
                closeout()
                If player.OpenOut(subtype, samplesize - cSample.HEADERSIZE) <> 0 Then Return -1
                outsubtype = subtype
                outsize = samplesize - cSample.HEADERSIZE
                player.SetVolume(leftvolume, rightvolume)
            End If
            Return player.RenderAudioSample(sampledata, samplesize)
        End SyncLock
    End Function

    ''' <summary>Drops the audio queued for output.</summary>
    Public Sub Reset()
        SyncLock playerlock
            If outsubtype <> 0 Then player.Reset()
        End SyncLock
    End Sub

    Public Sub Close()
        SyncLock playerlock
            closeout()
        End SyncLock
    End Sub

    Private Sub closeout()
        If outsubtype <> 0 Then player.CloseOut()
        outsubtype = 0
        outsize = 0
    End Sub

End Class
