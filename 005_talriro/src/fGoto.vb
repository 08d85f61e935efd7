Public Class fGoto

    Friend gotovalue As Date

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        afterinitialize()

    End Sub

    Public Sub Setup(ByVal value As Date)
        ' Values outside the picker's 2000-01-01 to 4000-12-31 range throw
        ' ArgumentOutOfRangeException.
        SDateTimePicker1.Value = value
    End Sub

    Private Sub fGoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ixleza.ats.LoadTexts(Me)

    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' Only OK stores the pick; Cancel leaves gotovalue unchanged.
        gotovalue = SDateTimePicker1.Value
    End Sub
End Class
