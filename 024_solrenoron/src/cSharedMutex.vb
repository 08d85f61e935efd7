Imports System.Threading

''' <summary>
''' A guard that many threads may hold at once, until shutdown: TryEnter fails once ReleaseWait
''' has begun, and ReleaseWait returns when every holder has called Leave.
''' </summary>
Public Class cSharedMutex
    Private lockobject As New Object
    Private holders As Integer
    Private released As Boolean

    Public Function TryEnter() As Boolean
        SyncLock lockobject
            If released Then Return False
            holders += 1
            Return True
        End SyncLock
    End Function

    Public Sub Leave()
        SyncLock lockobject
            holders -= 1
            If holders = 0 Then Monitor.PulseAll(lockobject)
        End SyncLock
    End Sub

    Public Sub ReleaseWait()
        SyncLock lockobject
            released = True
            While holders > 0
                Monitor.Wait(lockobject)
            End While
        End SyncLock
    End Sub
End Class
