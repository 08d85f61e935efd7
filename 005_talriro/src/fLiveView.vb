Imports pelbera
Imports ixleza
Imports ixleza.ats

Partial Public Class fLiveView
    Inherits telmevia.fSkin

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ucDeviceViewer1 As lanradex.ucDeviceViewer
    Friend WithEvents ucMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents UcPanelButton9 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton10 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton7 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton8 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton3 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton6 As atscontrols2.ucPanelButton
    Friend WithEvents UcPTZ1 As lanradex.ucPTZ
    Friend WithEvents IcPanel1 As lanradex.icPanel
    Friend WithEvents UcPanelButton4 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton5 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton12 As atscontrols2.ucPanelButton
    Friend WithEvents IcPanel3 As lanradex.icPanel
    Friend WithEvents IcPanel2 As lanradex.icPanel
    Friend WithEvents UcPanelButton13 As atscontrols2.ucPanelButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents UcMenuBar1 As atscontrols2.ucMenuBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents UcReplayController1 As atscontrols2.ucReplayController
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents UcOutputs1 As lanradex.ucOutputs
    Friend WithEvents UcPresets1 As lanradex.ucPresets
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents UcPanelButton15 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton16 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton17 As atscontrols2.ucPanelButton
    Friend WithEvents UcRecStatViewer1 As atscontrols2.ucRecStatViewer
    ''' <summary>
    ''' The designer declares viewer controls whose suffixes run from 1 to 100 after the
    ''' UcLiveViewer2 prefix, matching MAXVIEWERS. Declaration order does not follow the suffix, so
    ''' nothing should rely on their order in this list.
    ''' </summary>
    Friend WithEvents UcLiveViewer21 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer22 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer23 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer24 As atscontrols2.ucLiveViewer2

#Region "Variables"

    'CONSTANTS
    Private Const MAXVIEWERS As Integer = 100 ' maximum number of viewers allowed to be created
    ''' <summary>
    ''' With 2 pixels between viewer windows, a row of 4 viewers has 3 gaps and uses 6 pixels of
    ''' width for spacing.
    ''' </summary>
    Private Const VIEWSPACER As Integer = 2 ' number of pixels between viwer windows
    Private Const DEFAULTSPEED As Integer = 80 ' default play speed used when reviewing media
    Private Const MAXAUDIOVOLUMELEVEL As Integer = 20
    ''' <summary>
    ''' 65535 is the top of the unsigned 16-bit range. MAXAUDIOVOLUMELEVEL uses a separate scale
    ''' that tops out at 20, so levels from one scale cannot be used directly on the other.
    ''' </summary>
    Private Const MAXAUDIOVOLUMELEVELLOW As Integer = 65535
    Private Const LOADMININTERVAL As Long = 5000 ' 5 seconds
    ''' <summary>
    ''' The value is larger than Integer.MaxValue (2147483647), so this constant must stay Long. Its
    ''' neighbours' comments put all three LOAD intervals on one millisecond scale, so they can be
    ''' compared directly. For example, LOADSPLITINTERVAL of 1800000 divided by 1000 and by 60 gives
    ''' 30 minutes.
    ''' </summary>
    Private Const LOADMAXINTERVAL As Long = 8639999000
    Private Const LOADSPLITINTERVAL As Long = 1800000 ' 30 minutes
    ''' <summary>
    ''' 5 tenths of a second is half a second, or 500 milliseconds.
    ''' </summary>
    Private Const DEFAULTPULSETIME As Integer = 5 ' 5 tenths of a second

    'VIEW VARIABLES/PROPERTIES
    'run time variables
    Private liveviewtype As Integer ' current slide type
    ''' <summary>
    ''' Being typed Object, this field holds references of any type, so every use needs a cast. A
    ''' wrong cast fails only at run time.
    ''' </summary>
    Private liveviewdata As Object 'a reference to the origin object used to build the current slide
    Private liveviewname As String ' the view name

    Private liveviewmode As Integer
    Private livegroupname As String 'used in group mode
    Private liveviewpresets As Integer 'supports only one
    ''' <summary>
    ''' Server and device ids are held as Short, so they range from -32768 to 32767. Wider ids would
    ''' not fit these arrays or the Short-keyed dictionaries below.
    ''' </summary>
    Private liveviewbaseservers() As Short 'the servers to be used
    Private liveviewbasedevices() As Short 'the devices to be used for base cameras, not ptz
    Private liveviewbasedevices2() As Short 'the devices to be used for subordinate cameras
    Private liveviewclusterservers() As Short 'one less than liveviewbaseservers
    Private liveviewclusterdevices() As Short 'one less than liveviewbasedevices

    Private liveviewautomodes() As Integer 'may be multiples modes
    Private liveviewpresetids() As Integer 'the ptz original presets for each camera

    Private liveviewchange As Boolean 'when true, one or more of the viewers can change the device or presets
    Private liveviewindex As Integer ' index of which viewer is receiving new assignment
    Private liveviewwindow As Integer 'the current active liveview type
    Private liveviewfull As Boolean 'true if a view is currently fullscreen
    Private liveviewcentermode As Boolean 'true if user has centered a camera using the cluster view

    'orignal filters on the live view
    Private originalviewtype As Integer
    ''' <summary>
    ''' This field is typed Object like liveviewdata, so the same run-time cast rule applies.
    ''' </summary>
    Private originalviewdata As Object

    Private tourdialog As fTour
    Private tourdialogopen As Boolean

    'automode variables
    Private automodeform As fAutoMode ' the automodeform object

    'additional displays
    Private detailtext As String ' accumulated video line 1 messages
    Private defaultcaptiontext As String ' default line 1 text
    Private outputtext As String ' accumulated videooutput line 2 messages
    Private eventtext As String ' accumulated event line 3 messages

    'audio
    Private audioreceiver As cAudioReceiver 'audio receiver compiled and running at the live view level
    Private audiowaveplayer As atscontrols2.cWAVEAudioPlayer
    Private audiodsoundplayer As atscontrols2.cDSOUNDAudioPlayer
    Private audiowaverecorder As atscontrols2.cWAVEAudioRecorder

    'talk audio
    Private audiosender As pelbera.cTCPClientSender
    Private audiorefuseflag As Boolean 'true if the last audio send event result in a refuse response
    Private audiomodeex As Integer

    'selection

    'event control
    Private eventlastviewchange As Date
    Private eventautoselect As Boolean
    Private eventresetviewtype As Integer 'records viewtype that existed before autoevent was activated
    Private eventresetviewid As Integer

    'replay variables
    Private recordviewopen As Boolean 'true if replay is active
    Private recordinsideevent As Boolean 'when true, replay step size truncates to replayspeed
    Private recordblockoffset As Boolean 'when true, the step size truncates to recordspan
    Private recordextended As Boolean 'when true, export includes 20 frames before and after step size (only valid when recordblockoffset = false)
    Private recordcompatibilitymode As Boolean 'when true, export uses frame splitter creating on file per frame
    Private loadfirsttime As DateTime
    Private loadlasttime As DateTime

    'temp control variables
    Private audioservercontext As Short
    Private audiodeviceid As Short
    Private audioflag As Boolean
    Private activeptzpriority As Integer

    'contextmenu variables
    Private contextmenuserverid As Short
    Private contextmenudata As String

    'settings
    Private lastcommanduuid As String
    ''' <summary>
    ''' Like eventlastviewchange, this starts at DateTime.MinValue until a replay time is stored.
    ''' </summary>
    Private lastreplaytime As Date

    Private attachedaudio() As Boolean
    ''' <summary>
    ''' Each of these arrays is indexed by device id, so it must be sized to at least the highest id
    ''' plus one. An id beyond the upper bound throws IndexOutOfRangeException.
    ''' </summary>
    Private attachedptz() As Boolean 'array corresponding to air device id indexes and whether there is a ptz attached
    Private attachedoutputs() As Boolean 'array corresponding to air device id indexes and whether there are any associated outputs
    Private attachedtalk() As Boolean 'array corresponding to air device id indexes and whether there is a defined audio talk

    'replay rows
    Private replaydetail As Boolean
    Private replayindex As Integer

    'Map window variables
    Private mapform As Form
    Private dragflag As Boolean
    Private dragreselect As Boolean
    Private dragcount As Integer

    'play media
    Private playmediadirection As Integer
    Private playmediapaused As Boolean

    'subordinate camera
    Private supportssubordinateptz As Boolean

#End Region

#Region "Events"

    ''' <summary>
    ''' RaiseEvent on any of these events does nothing when no handler is attached, so raising them
    ''' needs no null check. The form cannot tell whether anything listened.
    ''' </summary>
    Public Event OpenExternalOutputForm As OpenExternalOutputFormEventHandler
    Public Event OpenAdditionalWindow As OpenAdditionalWindowEventHandler
    Public Event OpenCustomButtons As OpenCustomButtonsEventHandler
    Public Event OpenDownloadManager As OpenDownloadManagerEventHandler
    Public Event MediaDownload As MediaDownloadEventHandler
    Public Event OpenSnapshotForm As OpenSnapshotFormEventHandler
    Public Event SaveSnapshot As SaveSnapshotEventHandler
    Public Event SetCustomFilter As SetCustomFilterEventHandler
    Public Event MapOpen As MapOpenEventHandler
    Public Event MapSynchroEvent As MapSynchroEventEventHandler
    Public Event MapAddEvent As MapAddEventEventHandler
    Public Event MapPin As MapPinEventHandler
    Public Event Hotspot As HotspotEventHandler
    Public Event LiveChanged As LiveChangedEventHandler
    Public Event AutoPTZLock As AutoPTZLockEventHandler

#End Region

#Region "Win32"

    ''' <summary>
    ''' Declare Ansi and the alias "PlaySoundA" belong together: strings are marshalled as
    ''' single-byte ANSI text to match that entry point. Changing one without the other would pass
    ''' text in the wrong encoding. dwFlags is UInt32 to match the unsigned 32-bit flags parameter.
    ''' </summary>
    Private Declare Ansi Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As Integer, ByVal dwFlags As UInt32) As Integer

#End Region


End Class
