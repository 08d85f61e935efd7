Imports System.IO
Imports System.Threading

''' <summary>
''' The client's global state: the login reply (admin), the SYSTEM and LOCAL rows of the local
''' database (atssystem, atslocal), the servers the user may reach and their commanders, the
''' shared helpers (timer, net manager, joystick) and the program's folders. Callers also write it
''' as galvefen (a project-level alias of this module).
''' </summary>
Public Module ats

#Region "Login reply"

    ''' <summary>The fields of the administrator server's login reply and the rights that follow from it.</summary>
    Public Class cAdmin
        Public userid As Integer
        Public userinternalid As Integer
        Public username As String = ""
        Public password As String = ""
        Public group As String = ""
        Public edition As String = ""
        Public permission As String = ""
        Public permission2 As String = ""
        Public ptzpriority2 As Integer
        Public recordlimit2 As Integer
        Public versiontype As String = ""
        Public httpport As Integer
        Public licensekey As String = ""
        Public controlcode As String = ""
        Public systemversion As String = ""
        Public adminsection As String = ""
        Public dynamicgroupid As Integer
        Public build As Integer
        ' A field, so that Interlocked can exchange it.
        Public sessionid As Long
        Public aesstring As String = ""
        Public aeskey() As Byte = {}
        Public languageid As Integer
        Public videowall As Integer
        Public firstconnected As Boolean
        Public administratorname As String = ""
        Public administratorip As String = ""
        Public devicelicense As Integer
        Public clientlicense As Integer
    End Class

    ''' <summary>The SYSTEM rows of the local database.</summary>
    Public Class cSystem
        Public administrator As String = ""
        Public administratorport As Integer
        Public serverport As Integer
        Public multicastmediaportex As Integer
        Public virtualport As Integer
        Public firstlaunch As Integer
        Public version As String = ""
        Public build As Integer
        Public sessionid As Long
    End Class

    ''' <summary>The LOCAL rows of the local database and the language in use.</summary>
    Public Class cLocal
        Public languagelocal As Integer
        Public languagecodelocal As String = "english"
        Public languageused As Integer
        Public languagecodeused As String = "english"
        Public languagecount As Integer
        Public monitors As Integer = 1
        Public eventform As Integer
        Public eventshowall As Integer
        Public eventcount As Integer
        Public eventscount As Integer
        Public eventsound As String = ""
        Public alarmsound As String = ""
        Public eventreset As Integer
        Public eventchange As Integer
        Public ptzsensitivity As Integer = 1
        Public pilotmode As Integer
        Public mapsymbolsize As Integer
        Public maptarget As Integer
        Public mapzoom As Integer
        Public mapsynchronization As Integer
        Public maptop As Integer
        Public mapeventtime1 As Integer
        Public mapeventtime2 As Integer
        Public mapeventtime3 As Integer
        Public upsampling As Integer
        Public workspaceshow As Integer
        Public autologinuser As String = ""
        Public autostart As Integer
        Public hotspot As Integer
        Public aspectratio As Integer
        Public versioncheck As Integer
        Public updateuser As String = ""
        Public updatepassword As String = ""
        Public updatedomain As String = ""
        Public videonomessage As Integer
        Public maxdigitalzoom As Integer
        Public usercode As String = ""
    End Class

    Public admin As New cAdmin
    Public atssystem As New cSystem
    Public atslocal As New cLocal

#End Region

#Region "Servers and connections"

    ''' <summary>Server ids are 1-based; a server lives at servers(id - 1).</summary>
    Public Const MAXSERVERS As Integer = 256

    Public servers(MAXSERVERS - 1) As cServer
    ' The ids (1-based) of the servers the user may reach, in ascending order; empty at start.
    Public serverids() As Short = {}
    Public commander As solrenor.cCommander
    Public commanders(MAXSERVERS - 1) As solrenor.cCommander
    Public clusterinfo As New Dictionary(Of Short, cClusterInfo)
    Public eventdictionary As New Dictionary(Of String, cEvent)
    Public metadatainvokers As New Dictionary(Of String, MetaDataMethodInvoker)
    Public logstats As New Dictionary(Of Integer, Object)
    Public deviceoutputpulsetimes As New Dictionary(Of Integer, Integer)
    Public autoptzlocks As New cAutoPTZLocks

#End Region

#Region "Shared objects"

    Public timer As dalbemex.cTimer
    Public netmanager As pelbera.cNetManager
    ' cJoystick1 (Managed DirectX) or cJoystick2 (SlimDX), as the setup chooses.
    Public joystick As atsjoystick2.cJoystickBase
    Public observerdata As pelverex.cASQLData
    Public observerset As pelverex.cASQLResultSet
    Public joybuttonconfiguration(19) As cJoyButton

#End Region

#Region "Flags and screen"

    Public closeflag As Boolean
    Public updateflag As Boolean
    Public specialflag1 As Boolean
    Public mappinflag As Boolean
    Public administratoronline As Boolean
    Public administratorofflinelogin As Boolean
    Public administratorofflinelogin2 As Boolean
    Public multicastconnectionid As Integer

    Public monitorindependence As Boolean
    Public monitorhresolution As Integer
    Public monitorvresolution As Integer
    Public monitordpixfactor As Single = 1
    Public monitordpiyfactor As Single = 1

    ''' <summary>Colours of a viewer's bar: no recording, recording by rule, manual recording.</summary>
    Public barcolorsdefault As Color = Color.FromArgb(64, 64, 64)
    Public barcolorsrecording1 As Color = Color.FromArgb(160, 32, 32)
    Public barcolorsrecording2 As Color = Color.FromArgb(224, 96, 0)

    ''' <summary>PTZ speeds by sensitivity (1..5) and deflection step (1..20, as the PTZ pad and the joystick give it).</summary>
    Public ReadOnly speedtable(,) As Integer = {
        {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20},
        {2, 4, 6, 8, 10, 12, 14, 16, 18, 20, 22, 24, 26, 28, 30, 32, 34, 36, 38, 40},
        {3, 6, 9, 12, 15, 18, 21, 24, 27, 30, 33, 36, 39, 42, 45, 48, 51, 54, 57, 60},
        {5, 10, 15, 20, 25, 30, 35, 40, 45, 50, 55, 60, 65, 70, 75, 80, 85, 90, 95, 100},
        {10, 20, 30, 40, 50, 60, 70, 80, 90, 100, 110, 120, 130, 140, 150, 160, 170, 180, 190, 200}}

#End Region

#Region "Paths"

    ''' <summary>The program's own folder, ending in the separator.</summary>
    Public ReadOnly applpath As String = folder(AppDomain.CurrentDomain.BaseDirectory)
    ''' <summary>The program file itself.</summary>
    Public ReadOnly exepath As String = exefile()
    Public ReadOnly datapath As String = folder(Path.Combine(applpath, "data"))
    Public ReadOnly recordpath As String = folder(Path.Combine(applpath, "record"))
    Public ReadOnly snapshotpath As String = folder(Path.Combine(applpath, "snapshot"))
    Public ReadOnly soundpath As String = folder(Path.Combine(applpath, "sound"))
    Public ReadOnly cursorpath As String = folder(Path.Combine(applpath, "cursor"))
    Public ReadOnly helppath As String = folder(Path.Combine(applpath, "help"))
    Public ReadOnly mappath As String = folder(Path.Combine(applpath, "map"))
    Public ReadOnly updatepath As String = folder(Path.Combine(applpath, "update"))
    ''' <summary>The updater's folder: iupdate finds observer.exe by cutting "updatebin\update.exe" off its own path.</summary>
    Public ReadOnly updatebinpath As String = folder(Path.Combine(applpath, "updatebin"))
    Public ReadOnly temppath As String = folder(Path.Combine(applpath, "temp"))

    Private Function folder(path As String) As String
        If path.EndsWith(IO.Path.DirectorySeparatorChar) Then Return path
        Return path & IO.Path.DirectorySeparatorChar
    End Function

    Private Function exefile() As String
        Dim entry = Reflection.Assembly.GetEntryAssembly()
        If entry Is Nothing Then Return ""
        Return entry.Location
    End Function

#End Region

#Region "Keys"

    ' The program's own keys of the command protocol (DES for groups 1-3, AES) and of the licence
    ' transport; they are no licence key.
    Public ReadOnly connectiondeskey() As Byte = {&H4E, &H31, &H7A, &H2C, &H95, &HD3, &H6B, &HE8}
    Public ReadOnly connectiondesiv() As Byte = {&HA7, &H15, &H3F, &HC2, &H58, &H0B, &H9E, &H64}
    Public ReadOnly connectionaeskey() As Byte = {&H3B, &H8F, &H21, &HD6, &H70, &HAC, &H15, &H4E, &HE2, &H97, &H5A, &H0C, &HB3, &H68, &HF1, &H2D}
    Public ReadOnly connectionaesiv() As Byte = {&H91, &H26, &HCF, &H5B, &H0E, &H83, &HD4, &H7A, &H1F, &HB8, &H63, &H35, &HEA, &H4C, &H09, &H96}
    Public ReadOnly licensedeskey() As Byte = {&HC5, &H62, &H1D, &HF8, &H3A, &H97, &H4B, &H20}
    Public ReadOnly licensedesiv() As Byte = {&H18, &HE4, &H7D, &H56, &HA9, &H32, &HCB, &H0F}

#End Region

End Module
