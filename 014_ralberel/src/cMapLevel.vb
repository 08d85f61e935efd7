' Holds one map level: its visibility, its layers in a cStrongCollection and the level's full
' extent bounds.
Imports solrenoron
Imports System

Public Class cMapLevel

    Public id As Integer
    Public usertext As String
    Public visible As Boolean

    Public maplayers As cStrongCollection(Of cMapLayer)

    Public fullleft As Double
    Public fullright As Double
    Public fullbottom As Double
    Public fulltop As Double

    Public Sub New()
        maplayers = New cStrongCollection(Of cMapLayer)
        ' Bounds start inverted, minimums at Double.MaxValue and maximums at Double.MinValue, so a
        ' min/max update from any real coordinate replaces them.
        fullleft = Double.MaxValue
        fullright = Double.MinValue
        fullbottom = Double.MaxValue
        fulltop = Double.MinValue
    End Sub

End Class
