' A skinned dialog in which each of five image boxes selects its paired radio button, the OK
' button closes it with an OK result, and a shared close message shuts it down.
Imports System.Windows.Forms
Public Class fLanguage
    Inherits telmevia.fSkin


    Public Sub New()
        Me.InitializeComponent()
        Me.afterinitialize()
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The close message id is read from cUpdate at run time, so it must match whatever value
        ' the sender posts.
        Dim WM_CLOSEAPP As Integer = jalderex.cUpdate.MASTERCLOSEMESSAGE1
        If m.Msg = WM_CLOSEAPP Then
            ' The shared flag is set before Close, so any code that runs while the form closes
            ' already sees it as True.
            telmevia.mMaster.mastercloseflag = True
            Me.Close()
            ' Returning here keeps the close message from reaching the base window procedure.
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' When the form is shown modally, setting DialogResult is enough to close it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub IcImageBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox2.Click
        ' PerformClick raises the radio button's own Click, so clicking the image and clicking the
        ' button select the same way.
        RadioButton1.PerformClick()
    End Sub

    Private Sub IcImageBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox3.Click
        RadioButton2.PerformClick()
    End Sub

    Private Sub IcImageBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox4.Click
        RadioButton3.PerformClick()
    End Sub

    Private Sub IcImageBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox5.Click
        RadioButton4.PerformClick()
    End Sub

    Private Sub IcImageBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IcImageBox6.Click
        RadioButton5.PerformClick()
    End Sub
End Class
