' Cycles a video wall through a stored list of views. Read loads the view ids and delays for
' automodeid in actionid order, Run shows the first view, and each timer tick raises AutoChange
' for the next view, wrapping back to the start. Break stops the timer, and Resume raises the
' current view again and restarts the timer with the same delay.
Imports ixleza.ats

Imports solrenor
Imports solrenor.cConvert

Public Class cVideoWallAutoMode
    Public Event AutoChange(ByVal viewid As Integer)
    Public automodeid As Integer
    Public Structure sAction
        Dim viewid As Integer
        Dim delay As Integer
    End Structure
    Private automodeactions() As sAction
    Private autoactionindex As Integer
    Private automodetimer As System.Windows.Forms.Timer
    Public Sub New(ByVal modeid As Integer)
        automodeid = modeid

        autoactionindex = -1
        automodetimer = New System.Windows.Forms.Timer
        automodetimer.Enabled = False
        AddHandler automodetimer.Tick, AddressOf automodetimertickhandler
    End Sub
    ''' <summary>
    ''' Returns the action count, or 0 with nothing loaded; Run needs at least one action. Columns 2
    ''' and 3 hold the view id and the delay.
    ''' </summary>
    Public Function Read() As Integer
        observerset = observerdata.RunResult("SELECT COUNT(*) FROM VIDEOWALLAUTOMODEACTIONS WHERE modeid=" & cConvert.ToString(automodeid))
        observerset.Read()
        Dim i As Integer
        Dim actionscount As Integer = ToInteger(observerset.Item(0))
        If actionscount = 0 Then Exit Function
        ReDim automodeactions(actionscount - 1)
        observerset = observerdata.RunResult("SELECT * FROM VIDEOWALLAUTOMODEACTIONS WHERE modeid=" & cConvert.ToString(automodeid) & " ORDER BY actionid")
        While observerset.Read
            automodeactions(i).viewid = ToInteger(observerset.Item(2))
            automodeactions(i).delay = ToInteger(observerset.Item(3))
            i += 1
        End While
        Return actionscount
    End Function
    Public Sub Run()
        actionchange()
    End Sub
    Public Sub Close()
        RemoveHandler automodetimer.Tick, AddressOf automodetimertickhandler
        automodetimer.Enabled = False
        automodetimer.Dispose()
        autoactionindex = -1
    End Sub
    Public Sub Break()
        automodetimer.Enabled = False
    End Sub
    ''' <summary>
    ''' Needs Run to have chosen an action first, because the index starts at -1.
    ''' </summary>
    Public Sub [Resume]()
        Dim autoviewid As Integer = automodeactions(autoactionindex).viewid
        RaiseEvent AutoChange(autoviewid)
        automodetimer.Enabled = True
    End Sub
    Private Sub actionchange()
        autoactionindex += 1
        ' Past the last action the index wraps back to 0.
        If autoactionindex > UBound(automodeactions) Then autoactionindex = 0
        Dim autoviewid, autodelay As Integer
        autoviewid = automodeactions(autoactionindex).viewid
        autodelay = automodeactions(autoactionindex).delay
        RaiseEvent AutoChange(autoviewid)
        ' The delay is in seconds. The tick handler disables the timer before moving on, so each
        ' action fires once per cycle.
        automodetimer.Interval = autodelay * 1000
        automodetimer.Enabled = True

    End Sub
    Private Sub automodetimertickhandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        automodetimer.Enabled = False
        actionchange()
    End Sub
End Class
