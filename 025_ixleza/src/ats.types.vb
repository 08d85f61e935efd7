Imports System.Globalization
Imports System.Threading

Partial Public Module ats

    Public Delegate Sub IntegerEventHandler(ByVal value As Integer)

    ''' <summary>Receives the metadata messages of a device (handlemetadatadata calls every invoker).</summary>
    Public Delegate Sub MetaDataMethodInvoker(ByVal servercontext As Short, ByVal deviceid As Short, ByVal metadata As String)

    ''' <summary>The thread start of cParametrizedThread: its parameter is the object given to the thread.</summary>
    Public Delegate Sub ParametrizedThreadStart(ByVal state As Object)

    ''' <summary>Where recorded media is read: the server's own disks or the camera's edge storage.</summary>
    Public Enum StorageEnum
        MEDIA = 0
        Server = 0
        ServerHDD = 0
        Origin = 0
        Edge = 1
        EdgeStorageEnabledDevice = 1
    End Enum

    ''' <summary>The layouts of a video wall monitor, by the number of views they show.</summary>
    Public Enum LiveViewMonitorModes
        CloseView = 0
        SingleView = 1
        QuadView = 4
        NineView = 9
    End Enum

    ''' <summary>A three-state flag of the administrator's data (USERS.videowall and the like).</summary>
    Public Enum atsEnumTristate
        False2 = 0
        True2 = 1
        Default2 = 2
    End Enum

    ''' <summary>A recorder server the user may reach: its address, profile and cached data.</summary>
    Public Class cServer
        Public id As Short
        Public name As String = ""
        Public lanaddress As String = ""
        Public wanaddress2 As String = ""
        Public wanport As Integer
        ' LOCAL, DEFAULT and REMOTE connect; NO leaves the server closed.
        Public profile As String = ""
        Public online As Boolean
        Public opened As Boolean
        Public hasdataactual As Boolean
        Public hasdataonce As Boolean
        Public firstconnected As Boolean
        Public eventlastid As Long
        Public serverdataset As New solrenoron.cServerDataSet
        Public timezoneinfo As cTimeZoneInfo = cTimeZoneInfo.Local
        ' deviceid -> recording state (0 none, 1 by rule, 2 manual).
        Public recordingstates As New Dictionary(Of Short, Integer)
        ' The devices somebody watches live.
        Public livelocks As New List(Of Short)
        ' deviceid -> internal id of the user holding the PTZ lock.
        Public ptzlocks As New Dictionary(Of Short, Integer)

        ''' <summary>Armed after a failed connect or a disconnect; when it runs out, WatchDog asks for a reconnect.</summary>
        Public WithEvents serverwatchdog As New System.Windows.Forms.Timer With {.Interval = WATCHDOGINTERVAL}
        Public Const WATCHDOGINTERVAL As Integer = 10000

        Public Event WatchDog(ByVal servercontext As Short)

        Private Sub serverwatchdog_Tick(sender As Object, e As EventArgs) Handles serverwatchdog.Tick
            serverwatchdog.Enabled = False
            RaiseEvent WatchDog(CShort(id - 1))
        End Sub
    End Class

    ''' <summary>The data of a failed server whose devices cluster servers stand in for.</summary>
    Public Class cClusterInfo
        Public serverid As Short
        Public dataset As New solrenoron.cServerDataSet
        ' cluster server id -> the device ids (of the failed server) it stands in for.
        Public clusterservers As New Dictionary(Of Short, Dictionary(Of Short, Object))

        Public Sub New(ByVal serverid As Short)
            Me.serverid = serverid
        End Sub
    End Class

    ''' <summary>An event of the event list; sorts oldest first (the live window inserts each at the top).</summary>
    Public Class cEvent
        Implements IComparable(Of cEvent)

        Public eventid As String = ""
        Public eventsourceid As Integer
        Public time As Date
        Public significancy As Integer
        Public usermessage As String = ""
        Public duration As Integer
        Public resettime As Integer
        Public name1 As String = ""
        Public name2 As String = ""
        Public name3 As String = ""
        Public data As String = ""

        Public Function CompareTo(other As cEvent) As Integer Implements IComparable(Of cEvent).CompareTo
            If other Is Nothing Then Return -1
            Dim result As Integer = time.CompareTo(other.time)
            If result = 0 Then result = String.CompareOrdinal(eventid, other.eventid)
            Return result
        End Function
    End Class

    ''' <summary>One row of a recording statistics reply: a device's day with its 24 hours (extended rows keep the hour texts).</summary>
    Public Class cRecordRow
        Public day As Integer
        Public deviceid As Short
        Public hours() As UInteger
        Public hoursex() As String

        Public Sub New(ByVal extended As Boolean)
            If extended Then
                ReDim hoursex(23)
            Else
                ReDim hours(23)
            End If
        End Sub
    End Class

    ''' <summary>What a joystick button does (JOYBUTTONS: function, number1, number2).</summary>
    Public Class cJoyButton
        Public id As Integer
        Public functionid As Integer
        Public number1 As Integer
        Public number2 As Integer
        Public changed As Boolean
    End Class

    ''' <summary>What a device type offers.</summary>
    Public Class cDeviceType
        Public id As Integer
        Public brandid As Integer
        Public inputs As Integer
        Public outputs As Integer
        Public audiomode As Integer
        Public autotracking As Integer
        Public patrolling As Integer
    End Class

    ''' <summary>
    ''' A server's time zone as the server reports it: its base offset from UTC in minutes and
    ''' its daylight saving periods by year (in the server's local time).
    ''' </summary>
    Public Class cTimeZoneInfo
        Inherits TimeZone

        Private ReadOnly baseoffset As TimeSpan
        Private ReadOnly daylightinfo As Dictionary(Of Integer, DaylightTime)

        ''' <summary>The client's own zone, until the server reports its own.</summary>
        Public Shared ReadOnly Property Local As cTimeZoneInfo
            Get
                Return New cTimeZoneInfo(CInt(TimeZoneInfo.Local.BaseUtcOffset.TotalMinutes), New Dictionary(Of Integer, DaylightTime))
            End Get
        End Property

        Public Sub New(ByVal baseutcoffset As Integer, ByVal daylightinfo As Dictionary(Of Integer, DaylightTime))
            baseoffset = TimeSpan.FromMinutes(baseutcoffset)
            Me.daylightinfo = daylightinfo
        End Sub

        Public Overrides ReadOnly Property StandardName As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property DaylightName As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides Function GetDaylightChanges(ByVal year As Integer) As DaylightTime
            Dim daylight As DaylightTime = Nothing
            If daylightinfo IsNot Nothing AndAlso daylightinfo.TryGetValue(year, daylight) Then Return daylight
            Return New DaylightTime(Date.MinValue, Date.MinValue, TimeSpan.Zero)
        End Function

        ''' <summary>The offset from UTC at a time of the server's zone.</summary>
        Public Overrides Function GetUtcOffset(ByVal time As Date) As TimeSpan
            Dim daylight = GetDaylightChanges(time.Year)
            If IsDaylightSavingTime(time, daylight) Then Return baseoffset + daylight.Delta
            Return baseoffset
        End Function

        Public Overrides Function ToLocalTime(ByVal time As Date) As Date
            If time.Kind = DateTimeKind.Local Then Return time
            Dim utc As Date = DateTime.SpecifyKind(time, DateTimeKind.Utc)
            Dim standard As Date = DateTime.SpecifyKind(utc + baseoffset, DateTimeKind.Unspecified)
            Return standard + (GetUtcOffset(standard) - baseoffset)
        End Function

        Public Overrides Function ToUniversalTime(ByVal time As Date) As Date
            If time.Kind = DateTimeKind.Utc Then Return time
            Return DateTime.SpecifyKind(time - GetUtcOffset(time), DateTimeKind.Utc)
        End Function
    End Class

    ''' <summary>A thread that runs a ParametrizedThreadStart with its state object.</summary>
    Public Class cParametrizedThread
        Private ReadOnly thread As Thread

        Public Sub New(ByVal start As ParametrizedThreadStart, ByVal state As Object)
            thread = New Thread(Sub() start(state))
            thread.IsBackground = False
        End Sub

        Public Property ApartmentState As ApartmentState
            Get
                Return thread.GetApartmentState()
            End Get
            Set(value As ApartmentState)
                thread.SetApartmentState(value)
            End Set
        End Property

        Public Sub Start()
            thread.Start()
        End Sub

        Public Function Join(ByVal timeout As Integer) As Boolean
            Return thread.Join(timeout)
        End Function
    End Class

End Module
