Imports System.Runtime.InteropServices
Imports System.Security.Principal

Partial Public Module ats

    ''' <summary>
    ''' The PTZ locks the user asked to hold (the auto PTZ lock button of a viewer). A held device
    ''' whose lock the server gives to someone else, or to nobody, is claimed again with the
    ''' user's priority by a zero move, which takes the lock without moving the camera.
    ''' </summary>
    Public Class cAutoPTZLocks
        Private ReadOnly devices As New Dictionary(Of Integer, Integer)
        Private ReadOnly sync As New Object

        Private Shared Function key(ByVal servercontext As Short, ByVal deviceid As Short) As Integer
            Return CInt(servercontext) * 65536 + deviceid
        End Function

        Public Sub AddDevice(ByVal servercontext As Short, ByVal deviceid As Short, ByVal priority As Integer)
            SyncLock sync
                devices(key(servercontext, deviceid)) = priority
            End SyncLock
            revalidate(servercontext, deviceid, priority)
        End Sub

        Public Sub RemoveDevice(ByVal servercontext As Short, ByVal deviceid As Short)
            SyncLock sync
                devices.Remove(key(servercontext, deviceid))
            End SyncLock
        End Sub

        Public Function Contains(ByVal servercontext As Short, ByVal deviceid As Short) As Boolean
            SyncLock sync
                Return devices.ContainsKey(key(servercontext, deviceid))
            End SyncLock
        End Function

        ''' <summary>Claims again every held device whose lock is not the user's.</summary>
        Public Sub RevalidateAll()
            Dim entries As KeyValuePair(Of Integer, Integer)()
            SyncLock sync
                entries = devices.ToArray()
            End SyncLock
            For Each entry In entries
                revalidate(CShort(entry.Key \ 65536), CShort(entry.Key Mod 65536), entry.Value)
            Next
        End Sub

        Public Sub Close()
            SyncLock sync
                devices.Clear()
            End SyncLock
        End Sub

        Private Sub revalidate(ByVal servercontext As Short, ByVal deviceid As Short, ByVal priority As Integer)
            Dim server As cServer = servers(servercontext)
            Dim link As solrenor.cCommander = commanders(servercontext)
            If server Is Nothing OrElse link Is Nothing Then Return
            Dim holder As Integer
            If server.ptzlocks.TryGetValue(deviceid, holder) AndAlso holder = admin.userinternalid Then Return
            Dim values() As String = {"ptz", "pantilt", solrenor.cConvert.ToString(deviceid), "0", "0",
                solrenor.cConvert.ToString(admin.userid), solrenor.cConvert.ToString(admin.userinternalid), solrenor.cConvert.ToString(priority)}
            link.SendCommand(values, 0, True, 0, False)
        End Sub
    End Class

    ''' <summary>Runs code as another Windows account (LogonUser); where there is no such call, no logon succeeds.</summary>
    Public Class cImpersonator
        Private context As WindowsImpersonationContext
        Private token As IntPtr = IntPtr.Zero

        Private Const LOGON32_LOGON_INTERACTIVE As Integer = 2
        Private Const LOGON32_PROVIDER_DEFAULT As Integer = 0

        <DllImport("advapi32.dll", SetLastError:=True, CharSet:=CharSet.Unicode)>
        Private Shared Function LogonUser(ByVal username As String, ByVal domain As String, ByVal password As String, ByVal logontype As Integer, ByVal logonprovider As Integer, ByRef token As IntPtr) As Boolean
        End Function

        <DllImport("kernel32.dll", SetLastError:=True)>
        Private Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
        End Function

        Public Function Impersonate(ByVal username As String, ByVal password As String, ByVal domain As String) As Boolean
            Try
                If Not LogonUser(username, domain, password, LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, token) Then Return False
                context = New WindowsIdentity(token).Impersonate()
                Return True
            Catch ex As Exception
                ' DllNotFoundException / EntryPointNotFoundException: no Windows logon here.
                Return False
            End Try
        End Function

        ''' <summary>Whether the account in use (the impersonated one while impersonating) is an administrator.</summary>
        Public ReadOnly Property IsAdministrator As Boolean
            Get
                Return ats.IsAdministrator()
            End Get
        End Property

        Public Sub Unimpersonate()
            If context IsNot Nothing Then
                context.Undo()
                context = Nothing
            End If
            If token <> IntPtr.Zero Then
                Try
                    CloseHandle(token)
                Catch ex As Exception
                End Try
                token = IntPtr.Zero
            End If
        End Sub
    End Class

    ''' <summary>Whether the current account is an administrator (root under Mono).</summary>
    Public Function IsAdministrator() As Boolean
        Try
            Return New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
