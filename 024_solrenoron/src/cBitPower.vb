''' <summary>
''' Writing numbers back into byte buffers in network byte order.
''' </summary>
Public Class cBitPower
    ''' <summary>
    ''' Writes the low 16 bits of value at offset, high byte first.
    ''' </summary>
    Public Shared Sub FastConvertBack2(ByVal data() As Byte, ByVal offset As Integer, ByVal value As Integer)
        data(offset) = CByte((value >> 8) And &HFF)
        data(offset + 1) = CByte(value And &HFF)
    End Sub
End Class
