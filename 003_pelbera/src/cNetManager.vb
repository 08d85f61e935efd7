' Factory for TCP and UDP senders and receivers, gated by Open. Before Open and after Close, every
' Create method returns Nothing. Open stores the main timer, which UDP receivers get, and can
' create a media timer at resolution 1, which UDP senders get. Close releases the media timer.
Imports solrenoron.cCommon
Imports solrenoron.NetCommon
Imports dalbemex

Public Class cNetManager
    Private initialized As Boolean
    Private maintimer As cTimer
    Private mediatimer As solrenoron.cMediaTimer


    Public Sub Open(ByVal timer As cTimer, ByVal usemediatimer As Boolean)
        maintimer = timer
        If usemediatimer Then
            mediatimer = New solrenoron.cMediaTimer
            mediatimer.SetMediaResolution(1)
        End If
        initialized = True
    End Sub

    Public Sub Close()
        ' Created senders and receivers are not tracked here, so Close does not close them.
        initialized = False
        If Not mediatimer Is Nothing Then mediatimer.Close()
        mediatimer = Nothing
    End Sub

    Public Function CreateTCPSender(ByVal sendsocket As Net.Sockets.Socket, ByVal synchronous As Boolean, ByVal connectionid As Long, ByVal disconnectedinvoker As cMediaSender.DisconnectedMethodInvoker) As cMediaSender
        If Not initialized Then Return Nothing
        Return New cTCPSender(sendsocket, synchronous, connectionid, disconnectedinvoker)
    End Function

    Public Function CreateTCPReceiver(ByVal localendpoint As Net.IPEndPoint, ByVal remoteendpoint As Net.IPEndPoint) As cMediaReceiver
        If Not initialized Then Return Nothing
        Return New cTCPReceiver(localendpoint, remoteendpoint)
    End Function

    Public Function CreateUDPSender(ByVal sendsocket As Net.Sockets.Socket) As cMediaSender
        If Not initialized Then Return Nothing
        ' When Open was called without usemediatimer, mediatimer is Nothing and is passed on as
        ' such.
        Return New cUDPSender(sendsocket, mediatimer)
    End Function

    Public Function CreateUDPReceiver(ByVal localendpoint As Net.IPEndPoint, ByVal remoteendpoint As Net.IPEndPoint) As cMediaReceiver
        If Not initialized Then Return Nothing
        Return New cUDPReceiver(localendpoint, remoteendpoint, maintimer)
    End Function

End Class
