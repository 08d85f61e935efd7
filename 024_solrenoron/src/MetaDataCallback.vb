''' <summary>
''' Receives metadata messages (AJoin lists) about a device from a helper such as cIPPing.
''' </summary>
Public Delegate Sub MetaDataCallback(ByVal context As Short, ByVal deviceid As Short, ByVal message As String)
