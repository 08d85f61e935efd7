Friend Class cCommState

    'Commandsocket State Class
    Public Const BUFFERSIZE As Integer = 204800
    Public Const MAXCOMMANDS As Integer = 10240
    Public Const DROPLEVEL As Integer = 24

    Public context As Int16
    Public commandsocket As Net.Sockets.Socket
    Public commandsender As cSocketSender
    Public commanddata(BUFFERSIZE - 1) As Byte
    Public commandtext As String = ""
    Public commanddecoder As System.Text.Decoder = System.Text.Encoding.UTF8.GetDecoder()

    Public userstring As String
    Public userid1 As Integer
    Public userid2 As Integer
    Public userdictionary2 As New Dictionary(Of Int64, Integer)
    Public keepalivetimer As Threading.Timer
    Public closecounter As Integer
    Public connected As Integer
    Public reuseflag As Boolean
    Public reusetime As Date
    Public datastatus As Boolean
    Public connectionvalidated As Boolean
    Public candisconnectflag As Boolean

    Public Function QueueCommand(ByVal command() As Byte, ByVal priority As Integer) As Integer

        'Add a command to the state command queue
        Dim limit As Integer
        Dim successful As Boolean

        'Check for reasonable state
        If commandsender Is Nothing Then
            'No Socket Right Now
            Return 0
        End If

        'Calculate Valid Limit
        If priority < 0 Then
            'Drop Command If Full
            limit = DROPLEVEL
        Else
            'Return Error Code If Full
            limit = MAXCOMMANDS
        End If

        'Enqueue Command
        successful = commandsender.SendAsync(command, command.Length, limit, 0)

        'Check Success
        If Not successful Then
            'Return Code On Fail
            If priority < 0 Then
                'Dropped
                Return 0
            Else
                'Error
                Return -1
            End If
        End If

        'Return Success
        Return 0

    End Function

End Class
