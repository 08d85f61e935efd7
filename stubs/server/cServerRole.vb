' Stand-in for the command side that each surveillance server has: a listener on 127.0.0.1 that
' checks the handshake of new connections, and a cCommander in server role for the command
' connections, whose commands go to the server's dispatch.
Imports solrenor

Public MustInherit Class cServerRole

    Protected ReadOnly commander As New cCommander(0, "nortevio", "observer", 0)
    Private listener As cMasterListener

    ''' <summary>Starts listening on 127.0.0.1:port.</summary>
    Protected Sub listen(ByVal port As Integer)
        AddHandler commander.Command, AddressOf commandhandler
        AddHandler commander.Status2, Sub(sender, context, servercontext) disconnected(context)
        listener = New cMasterListener(port, mKeys.deskey, mKeys.desiv, mKeys.aeskey, mKeys.aesiv, Net.IPAddress.Loopback)
        AddHandler listener.VerifiedConnection, AddressOf connectionhandler
        listener.Listen()
    End Sub

    Protected Sub closelistener()
        listener.Close()
        commander.Close()
    End Sub

    ''' <summary>A connection that passed the handshake, with the group it asked for.</summary>
    Protected MustOverride Sub connectionhandler(ByVal socket As Net.Sockets.Socket, ByVal group As Integer)

    Protected MustOverride Sub dispatch(ByVal values() As String, ByVal context As Short)

    ''' <summary>A command connection went away.</summary>
    Protected MustOverride Sub disconnected(ByVal context As Short)

    Protected Sub send(ByVal context As Short, ByVal ParamArray values() As String)
        commander.SendCommand(values, context)
    End Sub

    Private Sub commandhandler(ByVal sender As cCommander, ByVal values() As String, ByVal context As Short, ByVal servercontext As Short)
        Try
            dispatch(values, context)
        Catch ex As IndexOutOfRangeException
            ' A command with fewer fields than its topic reads is dropped.
        End Try
    End Sub

End Class
