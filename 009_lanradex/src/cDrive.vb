''' <summary>
''' One disk drive as ucDiskExplorer shows it: its letter and its total and free size in bytes.
''' </summary>
Public Class cDrive
    Public letter As String
    Public total As Long
    Public free As Long
End Class
