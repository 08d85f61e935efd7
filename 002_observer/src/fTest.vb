Public Class fTest
    Inherits telmevia.fSkin

    ''' <summary>
    ''' afterinitialize runs only after the designer has set FormBorderStyle2 and IsDPIAware.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.afterinitialize()
    End Sub

End Class
