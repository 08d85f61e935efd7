' Base for media receivers. Subclasses implement Connect and Close and report through
' fireconnection, firesample and firestatus, while consumers attach handlers with
' RegisterEventHandlers. eventhandle serializes registration against raising, and eventflag gates
' whether anything is raised. After UnregisterEventHandlers returns, these methods raise nothing
' more until the next registration. The stored userdata is passed back with every event.
Imports System.Net

Public MustInherit Class cMediaReceiver

    'raised when new connection is created
    Public Event ConnectionCreated(ByVal id As Long, ByVal userdata As Object)

    'fired when data is received
    Public Event SampleReceived(ByVal sample As solrenoron.cSample, ByVal userdata As Object)

    'fired when status changes
    Public Event Status(ByVal id As Integer, ByVal userdata As Object)

    'start connecting 
    Public MustOverride Sub Connect(ByVal group As Integer)

    'close
    Public MustOverride Sub Close()

    'attributes
    Protected connectedproperty As Integer
    ''' <summary>
    ''' Like connectedproperty, 1 means true and any other value means false.
    ''' </summary>
    Protected connectingproperty As Integer
    Protected localendpoint As IPEndPoint
    Protected remoteendpoint As IPEndPoint
    Protected connectiongroup As Integer

    ''' <summary>
    ''' Starts signaled; handlers run while it is held, so a handler must not register, unregister
    ''' or fire on the same instance, because the AutoResetEvent is not reentrant and would block.
    ''' </summary>
    Private eventhandle As New Threading.AutoResetEvent(True)
    Private eventflag As Boolean
    Private userobject As Object


    Public ReadOnly Property Connected() As Boolean
        Get
            Return connectedproperty = 1
        End Get
    End Property

    Public ReadOnly Property Connecting() As Boolean
        Get
            Return connectingproperty = 1
        End Get
    End Property

    'attach event handler
    Public Sub RegisterEventHandlers(ByVal connectionhandler As ConnectionCreatedEventHandler, _
                                     ByVal samplehandler As SampleReceivedEventHandler, _
                                     ByVal statushandler As StatusEventHandler, _
                                     ByVal userdata As Object)
        eventhandle.WaitOne()
        If Not connectionhandler Is Nothing Then AddHandler ConnectionCreated, connectionhandler
        If Not samplehandler Is Nothing Then AddHandler SampleReceived, samplehandler
        If Not statushandler Is Nothing Then AddHandler Status, statushandler
        eventflag = True
        ' One shared value for all handlers; each registration replaces it.
        userobject = userdata
        eventhandle.Set()
    End Sub

    'deattach event handler
    Public Sub UnregisterEventHandlers(ByVal connectionhandler As ConnectionCreatedEventHandler, _
                                       ByVal samplehandler As SampleReceivedEventHandler, _
                                       ByVal statushandler As StatusEventHandler)
        eventhandle.WaitOne()
        If Not connectionhandler Is Nothing Then RemoveHandler ConnectionCreated, connectionhandler
        If Not samplehandler Is Nothing Then RemoveHandler SampleReceived, samplehandler
        If Not statushandler Is Nothing Then RemoveHandler Status, statushandler
        ' Clears the gate even if other handlers remain attached, so all events stop until the
        ' next RegisterEventHandlers.
        eventflag = False

        eventhandle.Set()
    End Sub

    'fire broadcast events
    Protected Sub fireconnection(ByVal id As Long)
        eventhandle.WaitOne()
        If eventflag Then RaiseEvent ConnectionCreated(id, userobject)
        eventhandle.Set()
    End Sub

    Protected Sub firesample(ByVal sample As solrenoron.cSample)
        eventhandle.WaitOne()
        If eventflag Then RaiseEvent SampleReceived(sample, userobject)
        eventhandle.Set()
    End Sub

    Protected Sub firestatus(ByVal id As Integer)
        eventhandle.WaitOne()
        If eventflag Then RaiseEvent Status(id, userobject)
        eventhandle.Set()
    End Sub

End Class
