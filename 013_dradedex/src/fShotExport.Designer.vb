<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fShotExport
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SComboBox2 As telmevia.sComboBox
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents SFrameLabel5 As telmevia.sFrameLabel
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SButton6 As telmevia.sButton
    Friend WithEvents SButton7 As telmevia.sButton
    Friend WithEvents UcMsgTextBox2 As lanradex.ucMsgTextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label
        Me.SFrameLabel3 = New telmevia.sFrameLabel
        Me.SFrameLabel1 = New telmevia.sFrameLabel
        Me.SButton3 = New telmevia.sButton
        Me.SFrameLabel2 = New telmevia.sFrameLabel
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.SComboBox1 = New telmevia.sComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.SButton1 = New telmevia.sButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.SComboBox2 = New telmevia.sComboBox
        Me.SButton4 = New telmevia.sButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.SButton2 = New telmevia.sButton
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.UcMsgTextBox2 = New lanradex.ucMsgTextBox
        Me.SFrameLabel5 = New telmevia.sFrameLabel
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.SButton5 = New telmevia.sButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.IcImageBox2 = New ixleza.icImageBox
        Me.SButton6 = New telmevia.sButton
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.SButton7 = New telmevia.sButton
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|1"
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(364, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 388)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(396, 16)
        Me.SFrameLabel3.TabIndex = 20
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|2"
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.BackColor = System.Drawing.Color.DimGray
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(396, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|14"
        Me.SButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton3.ForeColor = System.Drawing.Color.White
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(332, 408)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 23
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|4"
        Me.SFrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel2.BackColor = System.Drawing.Color.DimGray
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(4, 0)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(396, 16)
        Me.SFrameLabel2.TabIndex = 0
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox3
        '
        Me.CheckBox3.AccessibleDescription = "text|5"
        Me.CheckBox3.Location = New System.Drawing.Point(44, 28)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(240, 16)
        Me.CheckBox3.TabIndex = 1
        Me.CheckBox3.Text = "CheckBox3"
        '
        'SComboBox1
        '
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.Enabled = False
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(88, 52)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(308, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = "text|7"
        Me.Label7.Location = New System.Drawing.Point(20, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Label7"
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|8"
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.Enabled = False
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(324, 80)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 6
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|9"
        Me.Label1.Location = New System.Drawing.Point(20, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|10"
        Me.Label4.Location = New System.Drawing.Point(20, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Label4"
        '
        'SComboBox2
        '
        Me.SComboBox2.AccessibleDescription = "combo|11"
        Me.SComboBox2.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox2.Enabled = False
        Me.SComboBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox2.Location = New System.Drawing.Point(88, 116)
        Me.SComboBox2.Name = "SComboBox2"
        Me.SComboBox2.Size = New System.Drawing.Size(308, 21)
        Me.SComboBox2.SuspendEvents = False
        Me.SComboBox2.TabIndex = 8
        '
        'SButton4
        '
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(372, 62)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(28, 24)
        Me.SButton4.TabIndex = 4
        Me.SButton4.Text = "..."
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = "text|3"
        Me.Label5.Location = New System.Drawing.Point(16, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Label5"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "jpg"
        Me.SaveFileDialog1.Filter = "JPG files (*.jpg)|*.jpg"
        Me.SaveFileDialog1.Title = "JPEG export"
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|13"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(252, 408)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 22
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|6"
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(284, 28)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(124, 16)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "CheckBox1"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(92, 64)
        Me.TextBox1.MaxLength = 100
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(276, 20)
        Me.TextBox1.TabIndex = 3
        '
        'UcMsgTextBox2
        '
        Me.UcMsgTextBox2.AccessibleDescription = "text|12"
        Me.UcMsgTextBox2.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox2.Location = New System.Drawing.Point(12, 148)
        Me.UcMsgTextBox2.Name = "UcMsgTextBox2"
        Me.UcMsgTextBox2.Size = New System.Drawing.Size(388, 48)
        Me.UcMsgTextBox2.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox2.TabIndex = 9
        '
        'SFrameLabel5
        '
        Me.SFrameLabel5.AccessibleDescription = "text|17"
        Me.SFrameLabel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel5.BackColor = System.Drawing.Color.DimGray
        Me.SFrameLabel5.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel5.Location = New System.Drawing.Point(4, 200)
        Me.SFrameLabel5.Name = "SFrameLabel5"
        Me.SFrameLabel5.Size = New System.Drawing.Size(396, 16)
        Me.SFrameLabel5.TabIndex = 20
        Me.SFrameLabel5.Text = "SFrameLabel5"
        Me.SFrameLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.Enabled = False
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(228, 272)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {22, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.ReadOnly = True
        Me.NumericUpDown1.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown1.TabIndex = 32
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = "text|21"
        Me.Label6.Location = New System.Drawing.Point(176, 276)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Label6"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SButton5
        '
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.Enabled = False
        Me.SButton5.ForeColor = System.Drawing.Color.White
        Me.SButton5.Frozen = False
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.Location = New System.Drawing.Point(256, 242)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(28, 24)
        Me.SButton5.TabIndex = 30
        Me.SButton5.Text = "..."
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Yellow
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(228, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 20)
        Me.Label2.TabIndex = 29
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = "text|20"
        Me.Label8.Location = New System.Drawing.Point(176, 248)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "Label8"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = "text|19"
        Me.Label9.BackColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(36, 248)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Label9"
        '
        'RadioButton4
        '
        Me.RadioButton4.BackColor = System.Drawing.Color.Gray
        Me.RadioButton4.Enabled = False
        Me.RadioButton4.Location = New System.Drawing.Point(146, 276)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton4.TabIndex = 27
        Me.RadioButton4.UseVisualStyleBackColor = False
        '
        'RadioButton3
        '
        Me.RadioButton3.BackColor = System.Drawing.Color.Gray
        Me.RadioButton3.Enabled = False
        Me.RadioButton3.Location = New System.Drawing.Point(100, 276)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton3.TabIndex = 26
        Me.RadioButton3.UseVisualStyleBackColor = False
        '
        'RadioButton2
        '
        Me.RadioButton2.BackColor = System.Drawing.Color.Gray
        Me.RadioButton2.Checked = True
        Me.RadioButton2.Enabled = False
        Me.RadioButton2.Location = New System.Drawing.Point(146, 248)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton2.TabIndex = 25
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = False
        '
        'RadioButton1
        '
        Me.RadioButton1.BackColor = System.Drawing.Color.Gray
        Me.RadioButton1.Enabled = False
        Me.RadioButton1.Location = New System.Drawing.Point(100, 248)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton1.TabIndex = 24
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Gray
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Location = New System.Drawing.Point(96, 244)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 51)
        Me.Label10.TabIndex = 23
        '
        'CheckBox2
        '
        Me.CheckBox2.AccessibleDescription = "text|18"
        Me.CheckBox2.Location = New System.Drawing.Point(16, 224)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(388, 16)
        Me.CheckBox2.TabIndex = 21
        Me.CheckBox2.Text = "CheckBox2"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.Color = System.Drawing.Color.Yellow
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SFrameLabel2)
        Me.Panel1.Controls.Add(Me.SFrameLabel5)
        Me.Panel1.Controls.Add(Me.UcMsgTextBox2)
        Me.Panel1.Controls.Add(Me.NumericUpDown1)
        Me.Panel1.Controls.Add(Me.CheckBox3)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.SButton5)
        Me.Panel1.Controls.Add(Me.SComboBox1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.SButton1)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.RadioButton4)
        Me.Panel1.Controls.Add(Me.SComboBox2)
        Me.Panel1.Controls.Add(Me.RadioButton3)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.IcImageBox2)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Location = New System.Drawing.Point(4, 88)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(408, 300)
        Me.Panel1.TabIndex = 10
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = My.Resources.Resources.signature
        Me.IcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.Original
        Me.IcImageBox2.Location = New System.Drawing.Point(12, 20)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'SButton6
        '
        Me.SButton6.AccessibleDescription = "text|23"
        Me.SButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.ForeColor = System.Drawing.Color.White
        Me.SButton6.Frozen = False
        Me.SButton6.Image = My.Resources.Resources.arrowup_result
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(172, 408)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(72, 24)
        Me.SButton6.TabIndex = 21
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.Resources.shot
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Original
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'SButton7
        '
        Me.SButton7.AccessibleDescription = "text|22"
        Me.SButton7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton7.BackColor = System.Drawing.Color.DimGray
        Me.SButton7.CheckBoxStyle = telmevia.sButton.CheckBoxStyleEnum.Checker
        Me.SButton7.Checked = False
        Me.SButton7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton7.ForeColor = System.Drawing.Color.White
        Me.SButton7.Frozen = False
        Me.SButton7.Image = My.Resources.Resources.arrowdown_result
        Me.SButton7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.Location = New System.Drawing.Point(172, 408)
        Me.SButton7.Name = "SButton7"
        Me.SButton7.Size = New System.Drawing.Size(72, 24)
        Me.SButton7.TabIndex = 21
        Me.SButton7.Text = "SButton7"
        Me.SButton7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton7.UseVisualStyleBackColor = False
        Me.SButton7.Visible = False
        '
        'fShotExport
        '
        Me.AcceptButton = Me.SButton2
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton3
        Me.ClientSize = New System.Drawing.Size(416, 440)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SButton7)
        Me.Controls.Add(Me.SButton6)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fShotExport"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fShotExport"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
