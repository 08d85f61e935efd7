' Base for media senders returned by cNetManager. Subclasses implement SendSample and Close and
' read the buffer limits set here. The public user fields are free slots for callers.
Imports solrenoron.cCommon

Public MustInherit Class cMediaSender
    Public Delegate Sub DisconnectedMethodInvoker(ByVal sender As cMediaSender, ByVal connectionid As Long)

    'variables
    Public connectionid As Long
    Public userint1 As Integer
    Public userbool1 As Boolean
    Public userlong1 As Long
    Public userlong2 As Long
    Public userlong3 As Long
    Public userlong4 As Long
    Public userlong5 As Long
    Public userobject1 As Object

    'attributes
    Protected connectedproperty As Integer
    Protected maxsamples1 As Integer
    Protected maxsamples2 As Integer
    Protected disconnectedinvoker As DisconnectedMethodInvoker

    Public ReadOnly Property Connected() As Boolean
        Get
            Return connectedproperty = 1
        End Get
    End Property

    'set buffer levels
    Public Sub SetBufferLevel(ByVal samples As Integer, ByVal growonaudio As Integer)
        ' Example: samples 30 and growonaudio 10 give limits of 30 and 40.
        maxsamples1 = samples
        maxsamples2 = samples + growonaudio
    End Sub

    'send a sample
    Public MustOverride Function SendSample(ByVal sample As solrenoron.cSample) As Integer

    'close
    Public MustOverride Sub Close()

End Class
