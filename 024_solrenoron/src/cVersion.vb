''' <summary>
''' A program version "major.minor.release", optionally with a fourth build part, compared part
''' by part.
''' </summary>
Public Class cVersion
    Implements IComparable(Of cVersion)

    Private parts() As Integer

    Public Sub New(ByVal major As Integer, ByVal minor As Integer, ByVal release As Integer)
        parts = New Integer() {major, minor, release}
    End Sub

    Private Sub New(ByVal parts() As Integer)
        Me.parts = parts
    End Sub

    ''' <summary>
    ''' Nothing unless value holds three or four non-negative numbers separated by dots.
    ''' </summary>
    Public Shared Function FromString(ByVal value As String) As cVersion
        If value Is Nothing Then Return Nothing
        Dim texts() As String = value.Trim.Split("."c)
        If texts.Length < 3 OrElse texts.Length > 4 Then Return Nothing
        Dim parts(texts.Length - 1) As Integer
        For i As Integer = 0 To texts.Length - 1
            If Not Integer.TryParse(texts(i), Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, parts(i)) Then Return Nothing
        Next
        Return New cVersion(parts)
    End Function

    ''' <summary>
    ''' -1, 0 or 1. A missing build part counts as 0, and any version is above Nothing.
    ''' </summary>
    Public Function CompareTo(ByVal other As cVersion) As Integer Implements IComparable(Of cVersion).CompareTo
        If other Is Nothing Then Return 1
        For i As Integer = 0 To 3
            Dim mine As Integer = If(i < parts.Length, parts(i), 0)
            Dim theirs As Integer = If(i < other.parts.Length, other.parts(i), 0)
            If mine <> theirs Then Return If(mine < theirs, -1, 1)
        Next
        Return 0
    End Function

    Public Overrides Function ToString() As String
        Return String.Join(".", parts)
    End Function

    ''' <summary>
    ''' The version as one number, major * 100 + minor * 10 + release: 4.1.6 gives 416.
    ''' </summary>
    Public Function GetShortVersionNumber() As Integer
        Return parts(0) * 100 + parts(1) * 10 + parts(2)
    End Function
End Class
