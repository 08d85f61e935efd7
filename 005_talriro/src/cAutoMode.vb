Imports solrenor
Imports ixleza

''' <summary>
''' Defines an automode handler for a specific view in order to apply views automatic views changes.
''' </summary>
Public Class cAutoMode

#Region "Structures Declaration"

    ''' <summary>
    ''' Defines a structure to hold a single automode action.
    ''' </summary>
    Public Structure sAction

        ''' <summary>The server id.</summary>
        Public serverid As Short

        ''' <summary>The device id.</summary>
        Public deviceid As Short

        ''' <summary>The delay.</summary>
        Public delay As Integer

    End Structure

#End Region

#Region "Events Declaration"

    Public Event AutoChange(ByVal index As Integer, ByVal servercontext As Short, ByVal deviceid As Short)

#End Region

#Region "Variables Declaration"

    ''' <summary>The current automode id.</summary>
    Public automodeid As Integer

    ' Required internal variables.
    Private viewindex As Integer
    Private automodeactions() As sAction
    Private autoactionindex As Integer
    Private automodetimer As Timer

#End Region

#Region "Constructor Region"

    ''' <summary>
    ''' A constructor utilized to set essential internal variables.
    ''' </summary>
    Public Sub New(ByVal index As Integer, ByVal modeid As Integer)

        ' Set internal variables.
        viewindex = index
        automodeid = modeid
        ' Starts at -1 so that the first actionchange advances to index 0.
        autoactionindex = -1

        ' Create timer.
        automodetimer = New Timer
        automodetimer.Enabled = False

        ' Do timer event registration.
        AddHandler automodetimer.Tick, AddressOf automodetimertickhandler

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Reads from database the actions relative to the current automode.
    ''' </summary>
    Public Function Read() As Integer

        Dim count, pointer As Integer

        ' Check if the current automode is valid.
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT COUNT(*) FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(automodeid))
        galvefen.observerset.Read()
        count = cConvert.ToInteger(galvefen.observerset.Item(0))
        ' With no actions the array stays unset. Run and Resume must not be called then.
        If count = 0 Then Return 0

        ' Redim array.
        ReDim automodeactions(count - 1)

        ' Run the reading query.
        galvefen.observerset = galvefen.observerdata.RunResult("SELECT * FROM AUTOMODEACTIONS WHERE automodeid=" & cConvert.ToString(automodeid) & " ORDER BY actionid")
        While galvefen.observerset.Read
            ' Columns are read by position (2, 3, 4) from SELECT *, so the table's column order
            ' must not change.
            automodeactions(pointer).serverid = cConvert.ToShort(galvefen.observerset.Item(2))
            automodeactions(pointer).deviceid = cConvert.ToShort(galvefen.observerset.Item(3))
            automodeactions(pointer).delay = cConvert.ToInteger(galvefen.observerset.Item(4))
            pointer = pointer + 1
        End While

        Return count

    End Function

    ''' <summary>
    ''' Runs automode.
    ''' </summary>
    Public Sub Run()
        actionchange()
    End Sub

    ''' <summary>
    ''' Closes automode and disposes objects.
    ''' </summary>
    Public Sub Close()

        ' Do timer event unregistration. Close and release objects/variables.
        RemoveHandler automodetimer.Tick, AddressOf automodetimertickhandler
        automodetimer.Enabled = False
        automodetimer.Dispose()
        autoactionindex = -1

    End Sub

    ''' <summary>
    ''' Breaks automode.
    ''' </summary>
    Public Sub Break()
        ' The index is kept, so Resume re-shows the current action and waits its full delay again.
        automodetimer.Enabled = False
    End Sub

    ''' <summary>
    ''' Resumes automode.
    ''' </summary>
    Public Sub [Resume]()

        ' Get the current server's id an device's id.
        Dim serverid As Short = automodeactions(autoactionindex).serverid
        Dim deviceid As Short = automodeactions(autoactionindex).deviceid

        ' Raise event.
        RaiseEvent AutoChange(viewindex, CShort(serverid - 1), deviceid)

        ' Start automode timer.
        automodetimer.Enabled = True

    End Sub

#End Region

#Region "Misc. Members"

    ' These are the core members.

    ''' <summary>
    ''' Changes automode's action.
    ''' </summary>
    Private Sub actionchange()

        ' Increment the automodeactionindex.
        autoactionindex += 1
        ' After the last action the cycle wraps to the first one and repeats.
        If autoactionindex > UBound(automodeactions) Then autoactionindex = 0 ' this restores to the first actionid

        ' Get the current server's id an device's id.
        Dim serverid As Short = automodeactions(autoactionindex).serverid
        Dim deviceid As Short = automodeactions(autoactionindex).deviceid
        Dim delaytime As Integer = automodeactions(autoactionindex).delay

        ' Raise event.
        RaiseEvent AutoChange(viewindex, CShort(serverid - 1), deviceid)

        ' Start automode timer.
        automodetimer.Interval = delaytime * 1000
        automodetimer.Enabled = True

    End Sub

    Private Sub automodetimertickhandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The timer is stopped so that it cannot tick again before actionchange sets the next
        ' action's interval and restarts it.
        automodetimer.Enabled = False
        actionchange()
    End Sub

#End Region

End Class
