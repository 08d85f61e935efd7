' Skinned form whose caption, message box, two labels and button take their texts from GetText by
' form name and index when it loads. Its two link labels hand a web address and a mail address to
' the shell. The constructor builds the designer controls and then calls afterinitialize.
Imports ixleza.ats

Public Class fDemo
  Inherits telmevia.fSkin

#Region " Load texts "
  Private Sub loadtexts()
    Me.Text = GetText(Me.Name, 1)
    Me.UcMsgTextBox1.Text = GetText(Me.Name, 2)
    Me.Label1.Text = GetText(Me.Name, 3)
    Me.Label2.Text = GetText(Me.Name, 4)
    Me.SButton1.Text = GetText(Me.Name, 5)
  End Sub
#End Region

#Region " Form events "
  Private Sub fDemo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Call loadtexts()
  End Sub

  Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
    Try
      ' Process.Start passes the address to the shell's default handler, and any exception it
      ' throws is caught and ignored here.
      System.Diagnostics.Process.Start("http://www.vendor.example")
    Catch ex As Exception
    End Try
  End Sub

  Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
    Try
      System.Diagnostics.Process.Start("mailto:info@vendor.example")
    Catch ex As Exception
    End Try
  End Sub
#End Region

  Public Sub New()
    MyBase.New()
    Call InitializeComponent()
    ' afterinitialize is called only after InitializeComponent has created the controls.
    Call afterinitialize()
  End Sub
End Class
