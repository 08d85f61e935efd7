<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMonitors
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

    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents FrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents FrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents IcImageBox5 As ixleza.icImageBox
    Friend WithEvents IcImageBox6 As ixleza.icImageBox
    Friend WithEvents IcImageBox7 As ixleza.icImageBox
    Friend WithEvents IcImageBox8 As ixleza.icImageBox
    Friend WithEvents IcImageBox9 As ixleza.icImageBox
    Friend WithEvents IcImageBox10 As ixleza.icImageBox
    Friend WithEvents IcImageBox11 As ixleza.icImageBox
    Friend WithEvents IcImageBox12 As ixleza.icImageBox
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SButton1 = New telmevia.sButton
        Me.FrameLabel2 = New telmevia.sFrameLabel
        Me.FrameLabel1 = New telmevia.sFrameLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.IcImageBox2 = New ixleza.icImageBox
        Me.IcImageBox3 = New ixleza.icImageBox
        Me.IcImageBox4 = New ixleza.icImageBox
        Me.IcImageBox5 = New ixleza.icImageBox
        Me.IcImageBox6 = New ixleza.icImageBox
        Me.IcImageBox7 = New ixleza.icImageBox
        Me.IcImageBox8 = New ixleza.icImageBox
        Me.IcImageBox9 = New ixleza.icImageBox
        Me.IcImageBox10 = New ixleza.icImageBox
        Me.IcImageBox11 = New ixleza.icImageBox
        Me.IcImageBox12 = New ixleza.icImageBox
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SButton1
        '
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(456, 176)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 20
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'FrameLabel2
        '
        Me.FrameLabel2.ForeColor = System.Drawing.Color.White
        Me.FrameLabel2.Location = New System.Drawing.Point(8, 156)
        Me.FrameLabel2.Name = "FrameLabel2"
        Me.FrameLabel2.Size = New System.Drawing.Size(520, 16)
        Me.FrameLabel2.TabIndex = 10
        Me.FrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameLabel1
        '
        Me.FrameLabel1.ForeColor = System.Drawing.Color.White
        Me.FrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.FrameLabel1.Name = "FrameLabel1"
        Me.FrameLabel1.Size = New System.Drawing.Size(520, 16)
        Me.FrameLabel1.TabIndex = 1
        Me.FrameLabel1.Text = "FrameLabel1"
        Me.FrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(40, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(492, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(16, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(512, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Label2"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(16, 88)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.TabStop = True
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(84, 88)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton2.TabIndex = 4
        '
        'UcMsgTextBox1
        '
        Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox1.Location = New System.Drawing.Point(16, 116)
        Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
        Me.UcMsgTextBox1.Size = New System.Drawing.Size(512, 36)
        Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.NONE
        Me.UcMsgTextBox1.TabIndex = 9
        '
        'RadioButton3
        '
        Me.RadioButton3.Location = New System.Drawing.Point(176, 88)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton3.TabIndex = 5
        '
        'RadioButton4
        '
        Me.RadioButton4.Location = New System.Drawing.Point(292, 88)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton4.TabIndex = 6
        '
        'RadioButton5
        '
        Me.RadioButton5.Location = New System.Drawing.Point(432, 88)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton5.TabIndex = 7
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(476, 86)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.ReadOnly = True
        Me.NumericUpDown1.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1.TabIndex = 8
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox2.Location = New System.Drawing.Point(32, 84)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox3.Location = New System.Drawing.Point(100, 84)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox4.Location = New System.Drawing.Point(124, 84)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'IcImageBox5
        '
        Me.IcImageBox5.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox5.Location = New System.Drawing.Point(192, 84)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        '
        'IcImageBox6
        '
        Me.IcImageBox6.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox6.Location = New System.Drawing.Point(240, 84)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox6.TabIndex = 0
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        '
        'IcImageBox7
        '
        Me.IcImageBox7.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox7.Location = New System.Drawing.Point(216, 84)
        Me.IcImageBox7.Name = "IcImageBox7"
        Me.IcImageBox7.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox7.TabIndex = 0
        Me.IcImageBox7.TabStop = False
        Me.IcImageBox7.Text = "IcImageBox7"
        '
        'IcImageBox8
        '
        Me.IcImageBox8.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox8.Location = New System.Drawing.Point(308, 84)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        '
        'IcImageBox9
        '
        Me.IcImageBox9.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox9.Location = New System.Drawing.Point(332, 84)
        Me.IcImageBox9.Name = "IcImageBox9"
        Me.IcImageBox9.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox9.TabIndex = 0
        Me.IcImageBox9.TabStop = False
        Me.IcImageBox9.Text = "IcImageBox9"
        '
        'IcImageBox10
        '
        Me.IcImageBox10.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox10.Location = New System.Drawing.Point(356, 84)
        Me.IcImageBox10.Name = "IcImageBox10"
        Me.IcImageBox10.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox10.TabIndex = 0
        Me.IcImageBox10.TabStop = False
        Me.IcImageBox10.Text = "IcImageBox10"
        '
        'IcImageBox11
        '
        Me.IcImageBox11.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox11.Location = New System.Drawing.Point(380, 84)
        Me.IcImageBox11.Name = "IcImageBox11"
        Me.IcImageBox11.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox11.TabIndex = 0
        Me.IcImageBox11.TabStop = False
        Me.IcImageBox11.Text = "IcImageBox11"
        '
        'IcImageBox12
        '
        Me.IcImageBox12.Image = Global.observer.My.Resources.Resources.menu16
        Me.IcImageBox12.Location = New System.Drawing.Point(448, 84)
        Me.IcImageBox12.Name = "IcImageBox12"
        Me.IcImageBox12.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox12.TabIndex = 0
        Me.IcImageBox12.TabStop = False
        Me.IcImageBox12.Text = "IcImageBox12"
        '
        'fMonitors
        '
        Me.AcceptButton = Me.SButton1
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(540, 208)
        Me.ControlBox = False
        Me.Controls.Add(Me.IcImageBox12)
        Me.Controls.Add(Me.IcImageBox11)
        Me.Controls.Add(Me.IcImageBox10)
        Me.Controls.Add(Me.IcImageBox9)
        Me.Controls.Add(Me.IcImageBox8)
        Me.Controls.Add(Me.IcImageBox7)
        Me.Controls.Add(Me.IcImageBox6)
        Me.Controls.Add(Me.IcImageBox5)
        Me.Controls.Add(Me.IcImageBox4)
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.UcMsgTextBox1)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.FrameLabel2)
        Me.Controls.Add(Me.FrameLabel1)
        Me.Controls.Add(Me.Label1)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fMonitors"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fMonitors"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
