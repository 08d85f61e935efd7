<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOutputs
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        userdispose()
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1_3 As System.Windows.Forms.Label
    Friend WithEvents Label1_2 As System.Windows.Forms.Label
    Friend WithEvents Label1_1 As System.Windows.Forms.Label
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents Label1_0 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.Label1_3 = New System.Windows.Forms.Label
		Me.Label1_2 = New System.Windows.Forms.Label
		Me.Label1_1 = New System.Windows.Forms.Label
		Me.Label1_0 = New System.Windows.Forms.Label
		Me.Label21 = New System.Windows.Forms.Label
		Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
		Me.IcImageBox1 = New ixleza.icImageBox
		Me.IcImageBox2 = New ixleza.icImageBox
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1_3
		'
		Me.Label1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.Label1_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.Label1_3.Location = New System.Drawing.Point(84, 0)
		Me.Label1_3.Name = "Label1_3"
		Me.Label1_3.Size = New System.Drawing.Size(24, 20)
		Me.Label1_3.TabIndex = 3
		Me.Label1_3.Tag = "3"
		Me.Label1_3.Text = "4"
		Me.Label1_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1_2
		'
		Me.Label1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.Label1_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.Label1_2.Location = New System.Drawing.Point(59, 0)
		Me.Label1_2.Name = "Label1_2"
		Me.Label1_2.Size = New System.Drawing.Size(24, 20)
		Me.Label1_2.TabIndex = 2
		Me.Label1_2.Tag = "2"
		Me.Label1_2.Text = "3"
		Me.Label1_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1_1
		'
		Me.Label1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.Label1_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.Label1_1.Location = New System.Drawing.Point(34, 0)
		Me.Label1_1.Name = "Label1_1"
		Me.Label1_1.Size = New System.Drawing.Size(24, 20)
		Me.Label1_1.TabIndex = 1
		Me.Label1_1.Tag = "1"
		Me.Label1_1.Text = "2"
		Me.Label1_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label1_0
		'
		Me.Label1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.Label1_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
		Me.Label1_0.Location = New System.Drawing.Point(9, 0)
		Me.Label1_0.Name = "Label1_0"
		Me.Label1_0.Size = New System.Drawing.Size(24, 20)
		Me.Label1_0.TabIndex = 0
		Me.Label1_0.Tag = "0"
		Me.Label1_0.Text = "1"
		Me.Label1_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label21
		'
		Me.Label21.AutoEllipsis = True
		Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.Label21.ForeColor = System.Drawing.Color.White
		Me.Label21.Location = New System.Drawing.Point(0, 21)
		Me.Label21.Name = "Label21"
		Me.Label21.Size = New System.Drawing.Size(168, 20)
		Me.Label21.TabIndex = 5
		Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'NumericUpDown1
		'
		Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
		Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
		Me.NumericUpDown1.Location = New System.Drawing.Point(120, 0)
		Me.NumericUpDown1.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
		Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
		Me.NumericUpDown1.Name = "NumericUpDown1"
		Me.NumericUpDown1.ReadOnly = True
		Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
		Me.NumericUpDown1.TabIndex = 4
		Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.NumericUpDown1.Value = New Decimal(New Integer() {5, 0, 0, 0})
		'
		'IcImageBox1
		'
		Me.IcImageBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.IcImageBox1.Cursor = System.Windows.Forms.Cursors.Hand
		Me.IcImageBox1.Image = Global.lanradex.My.Resources.Resources.arrowleftlightmetal
		Me.IcImageBox1.Location = New System.Drawing.Point(0, 0)
		Me.IcImageBox1.Name = "IcImageBox1"
		Me.IcImageBox1.Size = New System.Drawing.Size(8, 20)
		Me.IcImageBox1.TabIndex = 0
		Me.IcImageBox1.TabStop = False
		Me.IcImageBox1.Text = "IcImageBox1"
		'
		'IcImageBox2
		'
		Me.IcImageBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
		Me.IcImageBox2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.IcImageBox2.Image = Global.lanradex.My.Resources.Resources.arrowrightlightmetal
		Me.IcImageBox2.Location = New System.Drawing.Point(109, 0)
		Me.IcImageBox2.Name = "IcImageBox2"
		Me.IcImageBox2.Size = New System.Drawing.Size(8, 20)
		Me.IcImageBox2.TabIndex = 0
		Me.IcImageBox2.TabStop = False
		Me.IcImageBox2.Text = "IcImageBox2"
		'
		'ucOutputs
		'
		Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(107, Byte), Integer))
		Me.Controls.Add(Me.IcImageBox2)
		Me.Controls.Add(Me.IcImageBox1)
		Me.Controls.Add(Me.NumericUpDown1)
		Me.Controls.Add(Me.Label21)
		Me.Controls.Add(Me.Label1_3)
		Me.Controls.Add(Me.Label1_2)
		Me.Controls.Add(Me.Label1_1)
		Me.Controls.Add(Me.Label1_0)
		Me.Name = "ucOutputs"
		Me.Size = New System.Drawing.Size(168, 42)
		CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
