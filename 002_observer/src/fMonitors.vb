' Hosts a dialog that fills its captions from text lookups, closes itself when a master close
' window message arrives, and turns clicks on images and the numeric control into radio button
' selections. Pressing SButton1 ends the dialog with an OK result.
Imports telmevia.mMaster
Imports ixleza

Public Class fMonitors

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' The custom close message sets mastercloseflag before calling Close, so the flag is already
    ''' true while the form closes. Every other message must reach MyBase.WndProc, or normal window
    ''' handling stops.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        If m.Msg = jalderex.cUpdate.MASTERCLOSEMESSAGE1 Then
            mastercloseflag = True
            Close()
        Else
            MyBase.WndProc(m)
        End If

    End Sub

    Private Sub fMonitors_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call loadtexts()
    End Sub

    ''' <summary>
    ''' Texts are looked up by the form's Name and the indexes 1 to 6, so renaming the form changes
    ''' which texts are found.
    ''' </summary>
    Private Sub loadtexts()
        Me.Text = galvefen.GetText(Name, 1)
        Label1.Text = galvefen.GetText(Name, 2)
        FrameLabel1.Text = galvefen.GetText(Name, 3)
        Label2.Text = galvefen.GetText(Name, 4)
        SButton1.Text = galvefen.GetText(Name, 5)
        UcMsgTextBox1.Text = galvefen.GetText(Name, 6)
    End Sub

    Private Sub SButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SButton1.Click
        ' On a form shown with ShowDialog, setting DialogResult also closes the form.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Clicking the numeric control selects RadioButton5, so editing the value picks its option.
    ''' </summary>
    Private Sub NumericUpDown1_Click(sender As Object, e As EventArgs) Handles NumericUpDown1.Click
        RadioButton5.PerformClick()
    End Sub

    ''' <summary>
    ''' Each image selects its radio button, and several images can share one button. For example,
    ''' images 5, 6 and 7 select RadioButton3.
    ''' </summary>
    Private Sub IcImageBox2_Click(sender As Object, e As EventArgs) Handles IcImageBox2.Click
        RadioButton1.PerformClick()
    End Sub

    Private Sub IcImageBox3_Click(sender As Object, e As EventArgs) Handles IcImageBox3.Click
        RadioButton2.PerformClick()
    End Sub

    Private Sub IcImageBox4_Click(sender As Object, e As EventArgs) Handles IcImageBox4.Click
        RadioButton2.PerformClick()
    End Sub

    Private Sub IcImageBox5_Click(sender As Object, e As EventArgs) Handles IcImageBox5.Click
        RadioButton3.PerformClick()
    End Sub

    Private Sub IcImageBox7_Click(sender As Object, e As EventArgs) Handles IcImageBox7.Click
        RadioButton3.PerformClick()
    End Sub

    Private Sub IcImageBox6_Click(sender As Object, e As EventArgs) Handles IcImageBox6.Click
        RadioButton3.PerformClick()
    End Sub

    Private Sub IcImageBox8_Click(sender As Object, e As EventArgs) Handles IcImageBox8.Click
        RadioButton4.PerformClick()
    End Sub

    Private Sub IcImageBox9_Click(sender As Object, e As EventArgs) Handles IcImageBox9.Click
        RadioButton4.PerformClick()
    End Sub

    Private Sub IcImageBox10_Click(sender As Object, e As EventArgs) Handles IcImageBox10.Click
        RadioButton4.PerformClick()
    End Sub

    Private Sub IcImageBox11_Click(sender As Object, e As EventArgs) Handles IcImageBox11.Click
        RadioButton4.PerformClick()
    End Sub

    Private Sub IcImageBox12_Click(sender As Object, e As EventArgs) Handles IcImageBox12.Click
        ' This image selects RadioButton5, the same button that NumericUpDown1 selects.
        RadioButton5.PerformClick()
    End Sub
End Class
