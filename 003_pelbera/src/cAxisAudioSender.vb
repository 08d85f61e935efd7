' Adapts the simple HTTP sender to one fixed audio transmit page. The constructor passes that page
' and the credentials to the base class and sets the per-send data size and count. The header hook
' writes nothing, which matches the zero header size.
Imports solrenoron.cCommon
Imports solrenoron.NetCommon
Imports solrenoron.TCPClassID
Imports solrenoron.UDPClassID
Imports solrenor.mStrings
Imports solrenor.uConstants

Public Class cAxisAudioSender
    Inherits cSimpleHTTPSender

    Public Const AXISPAGE As String = "axis-cgi/audio/transmit.cgi"
    Public Const AXISDATASIZE As Integer = 480
    Public Const AXISDATACOUNT As Integer = 8
    Public Const AXISHEADERSIZE As Integer = 0

    Public Sub New(ByVal address As String, ByVal username As String, ByVal password As String)
        MyBase.New(address, AXISPAGE, username, password)
        datasize = AXISDATASIZE
        datacount = AXISDATACOUNT
    End Sub

    Protected Overrides Sub fillspecialheader(ByVal data() As Byte, ByVal size As Integer)
        'nothing to fill for axis audio (for the moment)
    End Sub


End Class
