' Byte rotation of the command protocol: every byte of a frame is rotated on its own,
' so that any chunk of a received frame can be turned back separately.
Public Class cVBPower

    Public Shared Sub FastRotateBytesLeft(buffer() As Byte, offset As Integer, length As Integer)
        For i As Integer = offset To offset + length - 1
            buffer(i) = CByte(((buffer(i) << 3) Or (buffer(i) >> 5)) And &HFF)
        Next
    End Sub

    Public Shared Sub FastRotateBytesRight(buffer() As Byte, offset As Integer, length As Integer)
        For i As Integer = offset To offset + length - 1
            buffer(i) = CByte(((buffer(i) >> 3) Or (buffer(i) << 5)) And &HFF)
        Next
    End Sub

End Class
