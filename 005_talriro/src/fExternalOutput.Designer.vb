<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fExternalOutput
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fExternalOutput))
        Me.Label3 = New System.Windows.Forms.Label
        Me.SFrameLabel1 = New telmevia.sFrameLabel
        Me.SFrameLabel3 = New telmevia.sFrameLabel
        Me.SButton2 = New telmevia.sButton
        Me.SListBox1 = New telmevia.sListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.UcOutputs1 = New lanradex.ucOutputs
        Me.SPanel1 = New telmevia.sPanel
        Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.SPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|2"
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(316, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|3"
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(348, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 288)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(348, 16)
        Me.SFrameLabel3.TabIndex = 50
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|5"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(284, 308)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 51
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SListBox1
        '
        Me.SListBox1.BackColor = System.Drawing.Color.LightGray
        Me.SListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox1.IntegralHeight = False
        Me.SListBox1.Location = New System.Drawing.Point(16, 76)
        Me.SListBox1.Name = "SListBox1"
        Me.SListBox1.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox1.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox1.Size = New System.Drawing.Size(148, 212)
        Me.SListBox1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|4"
        Me.Label1.Location = New System.Drawing.Point(16, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(340, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'UcOutputs1
        '
        Me.UcOutputs1.BackColor = System.Drawing.Color.FromArgb(92, 92, 107)
        Me.UcOutputs1.Location = New System.Drawing.Point(8, 8)
        Me.UcOutputs1.Name = "UcOutputs1"
        Me.UcOutputs1.Size = New System.Drawing.Size(168, 42)
        Me.UcOutputs1.TabIndex = 0
        '
        'SPanel1
        '
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(92, 96, 107)
        Me.SPanel1.Controls.Add(Me.UcOutputs1)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(172, 76)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(184, 60)
        Me.SPanel1.TabIndex = 4
        '
        'UcMsgTextBox1
        '
        Me.UcMsgTextBox1.AccessibleDescription = "text|6"
        Me.UcMsgTextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox1.Location = New System.Drawing.Point(172, 238)
        Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
        Me.UcMsgTextBox1.Size = New System.Drawing.Size(192, 58)
        Me.UcMsgTextBox1.Style = 1
        Me.UcMsgTextBox1.TabIndex = 5
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|7"
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox1.Location = New System.Drawing.Point(16, 312)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 261
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fExternalOutput
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(368, 340)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.UcMsgTextBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.SPanel1)
        Me.Controls.Add(Me.SListBox1)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fExternalOutput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fExternalOutput"
        Me.SPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SListBox1 As telmevia.sListBox
    Friend WithEvents UcOutputs1 As lanradex.ucOutputs
    Friend WithEvents SPanel1 As telmevia.sPanel
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
