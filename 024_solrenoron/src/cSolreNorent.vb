''' <summary>
''' Finds the signature segments in a JPEG: comment segments (FF FE) whose content starts with the
''' bytes 0A 0A 0A 0A, as cJPEGWriter writes them.
''' </summary>
Public Class cSolreNorent

    ''' <summary>
    ''' Walks the segments of the JPEG in the first filelen bytes of data. When a signature segment
    ''' is found, segmentoffset is its offset and comcontentlen its whole length (marker included);
    ''' otherwise segmentoffset is -1. filepos is where a new signature segment goes: the start of scan
    ''' (FF DA), or -1 when there is none. Returns -1 when data is no well-formed JPEG, else 0.
    ''' </summary>
    Public Shared Function Read(ByVal data() As Byte, ByVal filelen As Integer, ByRef segmentoffset As Integer, ByRef comcontentlen As Integer, ByRef filepos As Integer) As Integer
        Dim position As Integer = 2
        Dim marker As Byte
        Dim length As Integer

        segmentoffset = -1
        comcontentlen = 0
        filepos = -1
        If filelen < 4 OrElse data(0) <> &HFF OrElse data(1) <> &HD8 Then Return -1
        Do While position + 1 < filelen
            If data(position) <> &HFF Then Return -1
            marker = data(position + 1)
            If marker = &HFF Then
                ' Fill byte before a marker.
                position += 1
                Continue Do
            End If
            If marker = &HDA Then
                filepos = position
                Return 0
            End If
            If marker = &H1 OrElse (marker >= &HD0 AndAlso marker <= &HD8) Then
                ' Markers without a length.
                position += 2
                Continue Do
            End If
            If position + 3 >= filelen Then Return -1
            length = data(position + 2) * 256 + data(position + 3)
            If length < 2 OrElse position + 2 + length > filelen Then Return -1
            If marker = &HFE AndAlso length >= 6 AndAlso data(position + 4) = &HA AndAlso data(position + 5) = &HA AndAlso data(position + 6) = &HA AndAlso data(position + 7) = &HA Then
                segmentoffset = position
                comcontentlen = 2 + length
                Return 0
            End If
            position += 2 + length
        Loop
        Return 0
    End Function
End Class
