' Sets up the live view form: the constructor runs the designer setup and then afterinitialize,
' and the fields hold state that the form's other partial parts share. That state covers per-slot
' viewer and auto-mode arrays, event and record lookups, map holder indices and drag tracking.
' Dispose releases the designer components before the base form.
#Region "Imports"

Imports pelbera.geometry
Imports pelbera.enums
Imports pelbera.livevideo
Imports pelbera.math
Imports pelbera.directories

Imports lanradex

Imports pelverex.aevent
Imports pelverex.argument
Imports pelverex.device
Imports pelverex.recorddevice
Imports pelverex.record
Imports pelverex.tour
Imports pelverex.viewer
Imports pelverex.group

Imports solrenoron
Imports ixleza.ats

#End Region

Partial Public Class fLiveView
    Inherits telmevia.fSkin

#Region "Constructor"

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        afterinitialize()

    End Sub

#End Region

#Region "Declarations"

#Region "Live viewers"

#Region "Public"

    ' Devices.
    Private liveviewers(MAXVIEWERS - 1) As atscontrols2.ucLiveViewer2
    ''' <summary>
    ''' Both arrays have MAXVIEWERS entries, indexed 0 to MAXVIEWERS - 1, so one slot index
    ''' addresses a viewer and its auto mode.
    ''' </summary>
    Private automodes(MAXVIEWERS - 1) As cAutoMode

#End Region

#Region "Private"

    ' Outputs.
    Private audiohandle As New System.Threading.AutoResetEvent(True)

#End Region

#End Region

#Region "Layout"

    ' Layout.
    Private selector As New cSelectionRectangle(2, Color.Yellow)

#End Region

#Region "Events"

    ''' <summary>
    ''' The list keeps insertion order while the dictionary gives lookup by string key.
    ''' </summary>
    Private eventitemlist As New List(Of cEventItem)
    Private eventitemdictionary As New Dictionary(Of String, cEventItem)
    Private recordspan As TimeSpan = TimeSpan.FromMinutes(10) ' 10 minutes.
    Private recordrowsserverdictionary As New Dictionary(Of Int16, cRecordRow()) ' server->recordmessage
    Private recordrowsedgedictionary As New Dictionary(Of Int16, Dictionary(Of Int16, cRecordRow())) ' server->(server->recordmessage)

#End Region

#Region "Map"

    ''' <summary>
    ''' Both map indices start at -1, which lies outside any valid zero-based index.
    ''' </summary>
    Private mapholdermostwantedindex As Integer = -1
    Private mapholderactualindex As Integer = -1

#End Region

#Region "Drag"

    Private dragdevicelist As New List(Of Int16)
    Private dragselectorlist As New List(Of cSelectionRectangle)
    ''' <summary>
    ''' Starts at -1, outside any valid index into the drag lists.
    ''' </summary>
    Private dragindex As Integer = -1

#End Region

#End Region

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on explicit disposal and only if the designer created the
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
