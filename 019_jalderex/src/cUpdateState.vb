''' <summary>
''' Holds an executable, command line, and user, password and domain credentials.
''' </summary>
Public Class cUpdateState
    Public executable As String
    Public cmdline As String
    Public username As String
    Public password As String
    Public domain As String
End Class
