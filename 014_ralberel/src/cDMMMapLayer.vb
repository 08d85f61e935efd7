' Defines plain data holders for map layer settings. cMapLayer carries a layer's display, text and
' render options plus a list of cRenderValue entries, each pairing a value with its fill and
' outline colors. levelid and layerid appear on both types, linking each render value to its layer
' and level.
Imports solrenoron
Imports System
Imports MapObjects2

Public Class cRenderValue
    Public levelid As Integer
    Public layerid As Integer
    Public valueid As Integer
    Public value As String
    Public color As Integer
    Public outline As Integer
    Public outlinecolor As Integer
End Class

Public Class cMapLayer
    Public levelid As Integer
    Public layerid As Integer
    Public type As String
    Public name As String

    Public defaultcolor As Integer
    Public textcolor As Integer
    Public textsize As Integer
    Public textflags As Integer

    Public textrotationfield As String

    Public outline As Integer
    Public outlinecolor As Integer
    Public rendertype As String
    Public sfield As String
    Public usertext As String
    Public visible As Boolean
    Public zoomfactor As Integer
    Public locator As Integer


    Public rendervalues As List(Of cRenderValue)

    Public loaderror As Boolean

    Public Sub New()
        ' Starts the list empty so callers can add render values without first checking for
        ' Nothing.
        rendervalues = New List(Of cRenderValue)
    End Sub

End Class
