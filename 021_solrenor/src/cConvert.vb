''' <summary>Fast Conversion without CultureInfo</summary>
Public Class cConvert

    'Format
    Private Shared formatinfo As New System.Globalization.NumberFormatInfo

    'Convert Methods To Numeric
    Public Shared Function ToShort(ByVal value As String) As Int16
        ' Comparison with String.Empty also holds for Nothing under Visual Basic string rules, so
        ' both an empty and a null input give 0 rather than a parse exception; any other text that
        ' is not a valid number still throws.
        If value = String.Empty Then
            Return 0
        Else
            ' Parsing goes through the shared NumberFormatInfo made by its constructor, which
            ' carries culture-independent defaults, so text such as "-3" or "1.5" reads the same
            ' whatever the thread culture is; the same holds for each parse method below.
            Return Int16.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToInteger(ByVal value As String) As Int32
        If value = String.Empty Then
            Return 0
        Else
            Return Int32.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToUInteger(ByVal value As String) As UInt32
        If value = String.Empty Then
            Return 0
        Else
            Return UInt32.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToLong(ByVal value As String) As Int64
        If value = String.Empty Then
            Return 0
        Else
            Return Int64.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToULong(ByVal value As String) As UInt64
        If value = String.Empty Then
            Return 0
        Else
            Return UInt64.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToDouble(ByVal value As String) As Double
        If value = String.Empty Then
            Return 0
        Else
            Return Double.Parse(value, formatinfo)
        End If
    End Function
    Public Shared Function ToDate(ByVal value As String) As Date
        If value = String.Empty Then
            Return Date.FromBinary(0)
        Else
            ' Dates travel as the Int64 produced by Date.ToBinary, which keeps both ticks and
            ' kind; the Date overload of ToString writes that number, so the pair round-trips, and
            ' an empty value yields the zero-tick date.
            Return Date.FromBinary(Int64.Parse(value, formatinfo))
        End If
    End Function
    Public Shared Function ToBool(ByVal value As String) As Boolean
        ' Only the exact text "1" is true; "true", "0", empty or any other value is false,
        ' matching the "1" and "0" written by the Boolean ToString overload.
        Return (value = "1")
    End Function

    'Convert Methods To String
    Public Shared Overloads Function ToString(ByVal value As Byte) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As Int16) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As Int32) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As UInt32) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As Int64) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As Double) As String
        Return value.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As Date) As String
        Return value.ToBinary.ToString(formatinfo)
    End Function
    Public Shared Overloads Function ToString(ByVal value As String) As String
        Return value
    End Function
    Public Shared Overloads Function ToString(ByVal value As Boolean) As String
        Return IIf(value, "1", "0")
    End Function
    Public Shared Overloads Function ToString(ByVal value As Object) As String
        ' Fallback for any other type: Convert.ToString applies the same format provider where the
        ' value supports one, and returns an empty string for Nothing.
        Return Convert.ToString(value, formatinfo)
    End Function

End Class
