' Defines the main observer form, which builds on the fSkin base form and collects the
' designer-created controls, the timers, the tuning constants, the event-handler fields and the
' flags that record which child windows are open. Construction runs the designer setup first and
' then afterinitialize, so the later setup can rely on every control field being populated.
' Disposal releases the designer component container before handing over to the base form. The
' class is declared Partial, so these fields are shared by every part of fObserver.
#Region " imports "

Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports pelbera
Imports pelbera.customerserver
Imports solrenoron
Imports ixleza
Imports atsadministration
Imports lanradex
Imports talriro
Imports telmevia
Imports atsreplay
Imports atsreplay.fATSPlayer
Imports dradedex
Imports ralvotra
Imports jalderex
Imports ralberel

#End Region ' imports

#Region "fObserver"

Partial Public Class fObserver
    Inherits fSkin

#Region "class members "

    ''' <summary>
    ''' Container for designer-created non-visual components; Dispose releases it, and it stays
    ''' Nothing if none were added.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods declared with Handles clauses attach to these controls' events
    ''' automatically when the field is assigned.
    ''' </summary>
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UcLogin1 As lanradex.ucLogin
    Friend WithEvents mainmenu As lanradex.ucMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Several separate timers allow each periodic task to run at its own interval and to be
    ''' started or stopped on its own.
    ''' </summary>
    Friend WithEvents demotimer As System.Windows.Forms.Timer
    Friend WithEvents workspacetimer As System.Windows.Forms.Timer
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents autotimer As System.Windows.Forms.Timer
    Friend WithEvents adminwatchdog As System.Windows.Forms.Timer
    Friend WithEvents versiontimer As System.Windows.Forms.Timer
    Friend WithEvents offlinetimer As System.Windows.Forms.Timer
    Friend WithEvents systemlocktimer As System.Windows.Forms.Timer
    Friend WithEvents videowalltimer As System.Windows.Forms.Timer
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ' constants
    Private Const STARTWIDTH As Integer = 220
    ''' <summary>
    ''' Together with STARTWIDTH this gives a width range of 220 to 320.
    ''' </summary>
    Private Const MAXWIDTH As Integer = 320

    Private Const ADAPTIVESPACER As Integer = 10
    Private Const ADAPTIVEBORDER As Integer = 100

    Private Const DEMOINTERVAL As Integer = 720000
    Private Const MAXWORKSPACES As Integer = 50
    Private Const CLUSTERWAIT As Integer = 15000
    ''' <summary>
    ''' Upper bound of 25 that sits beside the autologintrials counter declared below.
    ''' </summary>
    Private Const MAXAUTOLOGINTRIALS As Integer = 25
    Private Const MAXOFFLINEDURATION As Integer = 21600000

    Private Const HELPFILE As String = "ateasdoc"
    Private Const ATEASVERSIONURL As String = "http://www.vendor.example/supportversion.php"
    Private Const VERSIONTIMING1 As Integer = 60000
    Private Const VERSIONTIMING2 As Integer = 43200000

    ' event handlers
    Private mainconnectedeventhandler As Status1EventHandler
    ''' <summary>
    ''' Keeping the delegates in fields preserves the exact instances, which RemoveHandler needs
    ''' because it matches handlers by delegate equality.
    ''' </summary>
    Private maindisconnectedeventhandler As Status2EventHandler
    Private maincommandeventhandler As CommandEventHandler

    Private serverconnectedeventhandler As Status1EventHandler
    Private serverdisconnectedeventhandler As Status2EventHandler
    Private servercommandeventhandler As CommandEventHandler

    ' locks and mutexes
    Private shutdownmutex As New cSharedMutex

    ' timers
    Private clustertimers As New Dictionary(Of Int16, Windows.Forms.Timer)


    ' forms
    Private liveformopen1 As Boolean
    ''' <summary>
    ''' One flag per live window slot (1 to 4) lets each slot be tracked on its own instead of
    ''' through a single counter.
    ''' </summary>
    Private liveformopen2 As Boolean
    Private liveformopen3 As Boolean
    Private liveformopen4 As Boolean
    ''' <summary>
    ''' Starts at 0, the Integer default, like the other counters here.
    ''' </summary>
    Private lastliveformid As Integer

    Private replayformopen As Boolean
    Private playerformopen As Boolean
    Private snapshotformopen As Boolean

    Private setupformopen As Boolean
    Private administrationformopen As Boolean
    Private spyformopen As Boolean
    Private externaloutputformopen As Boolean

    Private mapformopen As Boolean
    Private activemaplevel As Integer

    ''' <summary>
    ''' Eight separate flags, one for each monitor window slot from 1 to 8.
    ''' </summary>
    Private monitoropen1 As Boolean
    Private monitoropen2 As Boolean
    Private monitoropen3 As Boolean
    Private monitoropen4 As Boolean
    Private monitoropen5 As Boolean
    Private monitoropen6 As Boolean
    Private monitoropen7 As Boolean
    Private monitoropen8 As Boolean

    Private videowallformopen As Boolean

    Private downloadmanagerformopen As Boolean

    Private buttonsformopen As Boolean

    ' internal variables
    Private demodialog As fDemo
    Private systemlockwait As Boolean
    Private systemlockmenuitem As String
    ''' <summary>
    ''' Starts at -1, unlike the other fields, which start at False, 0 or Nothing, so "no target" is
    ''' never confused with index 0.
    ''' </summary>
    Private joysticktarget As Integer = -1
    Private autologinphase As Integer
    Private autologinblocked As Boolean
    Private autologintrials As Integer
    Private demodialogflag As Boolean
    Private admindataflag As Boolean
    Private mainopenedflag As Boolean
    Private eventrefreshflag As Boolean

    ' loaders
    Private versionloading As Boolean
    Private versiondialog As fVersion
    Private versiondialogopen As Boolean
    Private versionloadresult As Integer
    Private versionloaddata As String

    ' startup data
    Private autoplay As Boolean
    Private autoplaypath As String
    Private playpath As String


#End Region ' class members

    ''' <summary>
    ''' InitializeComponent must run first; if afterinitialize ran before it, the control fields
    ''' would still be Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so managed components are released
        ' only then, and the base Dispose always runs afterwards.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

#End Region ' fObserver
