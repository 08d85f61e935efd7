' Declares a user control that views devices. It holds its label fields, the events it declares
' for device selection, filling, server changes and dragging, and the state it keeps for
' selection, marking and drag tracking. The constructor builds the components and then calls
' installhandlers. Dispose calls removehandlers before releasing the component container and the
' base control, so the two calls bracket the control's lifetime.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary

Imports IxleZa.ClientCommon
Imports IxleZa
Imports System.Windows.Forms
Imports System.Drawing
Imports TelmeVia

Partial Public Class ucDeviceViewer
    Inherits System.Windows.Forms.UserControl

    Dim components As System.ComponentModel.IContainer

#Region "Form Components"
    Friend WithEvents Label1 As icDeviceLabel
    Friend WithEvents Label2 As icDeviceLabel
    Friend WithEvents Label3 As icDeviceLabel
    Friend WithEvents Label4 As icDeviceLabel
    Friend WithEvents Label5 As icDeviceLabel
    Friend WithEvents Label6 As icDeviceLabel
    Friend WithEvents Label7 As icDeviceLabel
    Friend WithEvents Label8 As icDeviceLabel
    Friend WithEvents Label9 As icDeviceLabel
    Friend WithEvents Label10 As icDeviceLabel
    Friend WithEvents Label11 As icDeviceLabel
    Friend WithEvents Label12 As icDeviceLabel
    Friend WithEvents Label13 As icDeviceLabel
    Friend WithEvents Label14 As icDeviceLabel
    Friend WithEvents Label15 As icDeviceLabel
    Friend WithEvents Label16 As icDeviceLabel
    Friend WithEvents Label33 As icDeviceLabel
    Friend WithEvents Label34 As icDeviceLabel
    Friend WithEvents Label35 As icDeviceLabel
    Friend WithEvents Label36 As icDeviceLabel
    Friend WithEvents Label37 As icDeviceLabel
    Friend WithEvents Label38 As icDeviceLabel
    Friend WithEvents Label39 As icDeviceLabel
    Friend WithEvents Label40 As icDeviceLabel
    Friend WithEvents Label41 As icDeviceLabel
    Friend WithEvents Label42 As icDeviceLabel
    Friend WithEvents Label43 As icDeviceLabel
    Friend WithEvents Label44 As icDeviceLabel
    Friend WithEvents Label45 As icDeviceLabel
    Friend WithEvents Label46 As icDeviceLabel
    Friend WithEvents Label47 As icDeviceLabel
    Friend WithEvents Label48 As icDeviceLabel
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label

#End Region

    'Events
    Public Event DeviceSelected As DeviceSelectedEventHandler
    Public Event DeviceFill As DeviceFillEventHandler
    Public Event ServerChanged As ServerChangedEventHandler
    Public Event ServerList As ServerListEventHandler
    Public Event DragStarted As DragStartedEventHandler
    Public Event DragMoved As DragMovedEventHandler
    Public Event DragDropped As DragDroppedEventHandler


    ''' <summary>
    ''' Public, so other code can read or set it directly; it starts at -1.
    ''' </summary>
    Public servercontext As Short = -1


    Const MAXSECTIONDEVICES As Integer = 128

    Private viewmodeproperty As DisplayModeEnum

    Private selectionmodeproperty As Integer

    Dim enableautofillproperty As Boolean

    Dim hovercolor As Color = Color.Silver
    ''' <summary>
    ''' Second hover colour, a mid blue given as RGB 93, 153, 203; the first is plain Silver.
    ''' </summary>
    Dim hovercolor2 As Color = Color.FromArgb(93, 153, 203)

    ''' <summary>
    ''' Declared without bounds, so this array and deviceids stay Nothing until they are assigned.
    ''' </summary>
    Dim labels() As icDeviceLabel
    Dim deviceids() As Short
    ''' <summary>
    ''' Created empty at construction, unlike the two arrays above, so it can be used at once.
    ''' </summary>
    Dim markedlist As New List(Of Short)
    Dim selectiondevice As Short

    ''' <summary>
    ''' Holds Integer values, whereas markedlist and selectiondevice hold Short values.
    ''' </summary>
    Dim selectionindices As New List(Of Integer)
    ''' <summary>
    ''' The two flags start as False and offset starts at 0 until they are set.
    ''' </summary>
    Dim dragflag As Boolean
    Dim dragkeyflag As Boolean
    Dim offset As Integer

    ''' <summary>
    ''' InitializeComponent runs first so the component fields exist before installhandlers is
    ''' called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        installhandlers()
    End Sub

    ''' <summary>
    ''' removehandlers runs on every call, whether disposing is True or False. The component
    ''' container is disposed only when disposing is True, and the base Dispose always runs last.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        removehandlers()
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
