<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDownload
  Inherits telmevia.fSkin

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents SButton1 As telmevia.sButton
  Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
  Friend WithEvents IcImageBox1 As ixleza.icImageBox

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.SButton1 = New telmevia.sButton()
    Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox()
    Me.IcImageBox1 = New ixleza.icImageBox()
    Me.SuspendLayout()
    '
    'SButton1
    '
    Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SButton1.BackColor = System.Drawing.Color.DimGray
    Me.SButton1.CheckBoxStyle = 2
    Me.SButton1.Checked = False
    Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
    Me.SButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
    Me.SButton1.Frozen = False
    Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.SButton1.Location = New System.Drawing.Point(256, 68)
    Me.SButton1.Name = "SButton1"
    Me.SButton1.Size = New System.Drawing.Size(72, 24)
    Me.SButton1.TabIndex = 0
    Me.SButton1.Text = "SButton1"
    Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.SButton1.UseVisualStyleBackColor = False
    '
    'UcMsgTextBox1
    '
    Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
    Me.UcMsgTextBox1.Location = New System.Drawing.Point(36, 8)
    Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
    Me.UcMsgTextBox1.Size = New System.Drawing.Size(296, 56)
    Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.NONE
    Me.UcMsgTextBox1.TabIndex = 5
    '
    'IcImageBox1
    '
    Me.IcImageBox1.Image = My.Resources.Resources.download
    Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Zoom
    Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
    Me.IcImageBox1.Name = "IcImageBox1"
    Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
    Me.IcImageBox1.TabIndex = 0
    Me.IcImageBox1.TabStop = False
    Me.IcImageBox1.Text = "IcImageBox1"
    '
    'fDownload
    '
    Me.CancelButton = Me.SButton1
    Me.ClientSize = New System.Drawing.Size(340, 100)
    Me.Controls.Add(Me.IcImageBox1)
    Me.Controls.Add(Me.SButton1)
    Me.Controls.Add(Me.UcMsgTextBox1)
    Me.IsDPIAware = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "fDownload"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "fDownload"
    Me.ResumeLayout(False)

  End Sub
End Class
