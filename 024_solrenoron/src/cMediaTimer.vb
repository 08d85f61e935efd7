Imports System.Threading

''' <summary>
''' A periodic media clock: every resolution milliseconds (10 by default) it calls each registered
''' invoker, on its own thread or, for an asynchronous registration, on the thread pool.
''' </summary>
Public Class cMediaTimer
    Public Delegate Sub MediaInvoker()

    Private Class cRegistration
        Public invoker As MediaInvoker
        Public asynchronous As Boolean
    End Class

    Private registrations As New Dictionary(Of Short, cRegistration)
    Private lastcontext As Short
    Private resolution As Integer = 10
    Private stopevent As New ManualResetEvent(False)
    Private tickthread As Thread

    Public Sub New()
        tickthread = New Thread(AddressOf tickthreadwork)
        tickthread.IsBackground = True
        tickthread.Start()
    End Sub

    Public Sub SetMediaResolution(ByVal milliseconds As Integer)
        resolution = Math.Max(1, milliseconds)
    End Sub

    ''' <summary>
    ''' Registers invoker and returns its context for UnregisterMediaInvoker2. owner and state are
    ''' not used by this timer (the callers pass Nothing).
    ''' </summary>
    Public Function RegisterMediaInvoker2(ByVal owner As Object, ByVal invoker As MediaInvoker, ByVal state As Object, ByVal asynchronous As Boolean) As Short
        SyncLock registrations
            lastcontext = CShort(lastcontext Mod Short.MaxValue + 1)
            registrations(lastcontext) = New cRegistration With {.invoker = invoker, .asynchronous = asynchronous}
            Return lastcontext
        End SyncLock
    End Function

    Public Sub UnregisterMediaInvoker2(ByVal context As Short)
        SyncLock registrations
            registrations.Remove(context)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Stops the clock; no invoker is called after Close returns (but a pool call under way).
    ''' </summary>
    Public Sub Close()
        stopevent.Set()
        If Thread.CurrentThread IsNot tickthread Then tickthread.Join()
    End Sub

    Private Sub tickthreadwork()
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Dim due As Long = 0
        Dim current() As cRegistration

        Do
            due += resolution
            If stopevent.WaitOne(CInt(Math.Max(0, due - clock.ElapsedMilliseconds))) Then Exit Do
            ' After a long stall the schedule starts again from now rather than catching up.
            If clock.ElapsedMilliseconds - due > 10 * resolution Then due = clock.ElapsedMilliseconds
            SyncLock registrations
                current = registrations.Values.ToArray()
            End SyncLock
            For Each registration As cRegistration In current
                If registration.asynchronous Then
                    Dim invoker As MediaInvoker = registration.invoker
                    ThreadPool.QueueUserWorkItem(Sub(state) invoker())
                Else
                    registration.invoker()
                End If
            Next
        Loop
    End Sub
End Class
