Partial Class fSetup
    Inherits telmevia.fSkin

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSetup))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SButton4 = New telmevia.sButton()
        Me.SButton5 = New telmevia.sButton()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.UcMenuBar1 = New atscontrols2.ucMenuBar()
        Me.icPanel1 = New lanradex.icPanel()
        Me.SListBox1 = New telmevia.sListBox()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton6 = New atscontrols2.ucPanelButton()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.IcImageBox21 = New ixleza.icImageBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.SButton7 = New telmevia.sButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.SButton10 = New telmevia.sButton()
        Me.SButton11 = New telmevia.sButton()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.SButton12 = New telmevia.sButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.IcImageBox22 = New ixleza.icImageBox()
        Me.UcMsgTextBox8 = New lanradex.ucMsgTextBox()
        Me.SButton13 = New telmevia.sButton()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.IcImageBox23 = New ixleza.icImageBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.UcMsgTextBox5 = New lanradex.ucMsgTextBox()
        Me.SButton3 = New telmevia.sButton()
        Me.SButton2 = New telmevia.sButton()
        Me.SButton8 = New telmevia.sButton()
        Me.SButton1 = New telmevia.sButton()
        Me.SListBox2 = New telmevia.sListBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.IcImageBox24 = New ixleza.icImageBox()
        Me.RadioButton31 = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox3 = New lanradex.icNoPasteTextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.RadioButton21 = New System.Windows.Forms.RadioButton()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.RadioButton20 = New System.Windows.Forms.RadioButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RadioButton19 = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.IcImageBox3 = New ixleza.icImageBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.RadioButton29 = New System.Windows.Forms.RadioButton()
        Me.RadioButton23 = New System.Windows.Forms.RadioButton()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.RadioButton24 = New System.Windows.Forms.RadioButton()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.LIcImageBox5 = New ixleza.icImageBox()
        Me.LRadioButton5 = New System.Windows.Forms.RadioButton()
        Me.LIcImageBox4 = New ixleza.icImageBox()
        Me.LRadioButton4 = New System.Windows.Forms.RadioButton()
        Me.LIcImageBox3 = New ixleza.icImageBox()
        Me.LIcImageBox2 = New ixleza.icImageBox()
        Me.LIcImageBox1 = New ixleza.icImageBox()
        Me.IcImageBox4 = New ixleza.icImageBox()
        Me.LRadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LRadioButton2 = New System.Windows.Forms.RadioButton()
        Me.LRadioButton1 = New System.Windows.Forms.RadioButton()
        Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.IcImageBox8 = New ixleza.icImageBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.UcMsgTextBox7 = New lanradex.ucMsgTextBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.UcMsgTextBox6 = New lanradex.ucMsgTextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.IcImageBox9 = New ixleza.icImageBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.IcImageBox20 = New ixleza.icImageBox()
        Me.IcImageBox19 = New ixleza.icImageBox()
        Me.IcImageBox18 = New ixleza.icImageBox()
        Me.IcImageBox17 = New ixleza.icImageBox()
        Me.IcImageBox16 = New ixleza.icImageBox()
        Me.IcImageBox15 = New ixleza.icImageBox()
        Me.IcImageBox14 = New ixleza.icImageBox()
        Me.IcImageBox13 = New ixleza.icImageBox()
        Me.IcImageBox12 = New ixleza.icImageBox()
        Me.IcImageBox11 = New ixleza.icImageBox()
        Me.IcImageBox10 = New ixleza.icImageBox()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.RadioButton30 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.RadioButton18 = New System.Windows.Forms.RadioButton()
        Me.RadioButton17 = New System.Windows.Forms.RadioButton()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RadioButton16 = New System.Windows.Forms.RadioButton()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.RadioButton22 = New System.Windows.Forms.RadioButton()
        Me.RadioButton25 = New System.Windows.Forms.RadioButton()
        Me.RadioButton26 = New System.Windows.Forms.RadioButton()
        Me.RadioButton27 = New System.Windows.Forms.RadioButton()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.RadioButton28 = New System.Windows.Forms.RadioButton()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.IcPanel2 = New lanradex.icPanel()
        Me.SPanel1 = New telmevia.sPanel()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.SComboBox2 = New telmevia.sComboBox()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.SComboBox1 = New telmevia.sComboBox()
        Me.SComboBox4 = New telmevia.sComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SSlider1 = New telmevia.sSlider()
        Me.UcMsgTextBox4 = New lanradex.ucMsgTextBox()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.SButton6 = New telmevia.sButton()
        Me.UcMsgTextBox2 = New lanradex.ucMsgTextBox()
        Me.SButton9 = New telmevia.sButton()
        Me.SFrameLabel5 = New telmevia.sFrameLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SFrameLabel4 = New telmevia.sFrameLabel()
        Me.UcJoystick1 = New atscontrols2.ucJoystick()
        Me.UcMsgTextBox3 = New lanradex.ucMsgTextBox()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.icPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel19.SuspendLayout()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel17.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel8.SuspendLayout()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel18.SuspendLayout()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel16.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel15.SuspendLayout()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.IcPanel2.SuspendLayout()
        Me.SPanel1.SuspendLayout()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|2"
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(56, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'SButton4
        '
        Me.SButton4.AccessibleDescription = "text|3"
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SButton4.ForeColor = System.Drawing.Color.White
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(600, 552)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(96, 24)
        Me.SButton4.TabIndex = 100
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'SButton5
        '
        Me.SButton5.AccessibleDescription = "text|4"
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SButton5.ForeColor = System.Drawing.Color.White
        Me.SButton5.Frozen = False
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.Location = New System.Drawing.Point(704, 552)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(96, 24)
        Me.SButton5.TabIndex = 101
        Me.SButton5.Text = "SButton5"
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "wav"
        Me.OpenFileDialog1.Filter = "WAV files|*.wav"
        '
        'UcMenuBar1
        '
        Me.UcMenuBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMenuBar1.BackColor = System.Drawing.Color.DimGray
        Me.UcMenuBar1.Location = New System.Drawing.Point(8, 48)
        Me.UcMenuBar1.Name = "UcMenuBar1"
        Me.UcMenuBar1.Size = New System.Drawing.Size(792, 16)
        Me.UcMenuBar1.TabIndex = 182
        '
        'icPanel1
        '
        Me.icPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.icPanel1.Controls.Add(Me.SListBox1)
        Me.icPanel1.Controls.Add(Me.SFrameLabel2)
        Me.icPanel1.Controls.Add(Me.SFrameLabel1)
        Me.icPanel1.Controls.Add(Me.Panel2)
        Me.icPanel1.Controls.Add(Me.Panel17)
        Me.icPanel1.Controls.Add(Me.Panel12)
        Me.icPanel1.Controls.Add(Me.Panel8)
        Me.icPanel1.Controls.Add(Me.Panel9)
        Me.icPanel1.Controls.Add(Me.Panel10)
        Me.icPanel1.Controls.Add(Me.Panel7)
        Me.icPanel1.Controls.Add(Me.Panel13)
        Me.icPanel1.Controls.Add(Me.Panel1)
        Me.icPanel1.Location = New System.Drawing.Point(8, 72)
        Me.icPanel1.Name = "icPanel1"
        Me.icPanel1.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.icPanel1.Size = New System.Drawing.Size(792, 472)
        Me.icPanel1.TabIndex = 1
        '
        'SListBox1
        '
        Me.SListBox1.BackColor = System.Drawing.Color.LightGray
        Me.SListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox1.IntegralHeight = False
        Me.SListBox1.Location = New System.Drawing.Point(12, 28)
        Me.SListBox1.Name = "SListBox1"
        Me.SListBox1.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox1.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox1.Size = New System.Drawing.Size(248, 433)
        Me.SListBox1.TabIndex = 10
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|48"
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(264, 8)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(520, 16)
        Me.SFrameLabel2.TabIndex = 1
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|47"
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 8)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(252, 16)
        Me.SFrameLabel1.TabIndex = 0
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel19)
        Me.Panel2.Controls.Add(Me.IcImageBox21)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Location = New System.Drawing.Point(272, 28)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(512, 432)
        Me.Panel2.TabIndex = 11
        Me.Panel2.Visible = False
        '
        'Panel19
        '
        Me.Panel19.Controls.Add(Me.UcPanelButton1)
        Me.Panel19.Controls.Add(Me.UcPanelButton6)
        Me.Panel19.Controls.Add(Me.Label60)
        Me.Panel19.Controls.Add(Me.NumericUpDown11)
        Me.Panel19.Controls.Add(Me.CheckBox12)
        Me.Panel19.Controls.Add(Me.Label59)
        Me.Panel19.Controls.Add(Me.NumericUpDown10)
        Me.Panel19.Controls.Add(Me.Label58)
        Me.Panel19.Controls.Add(Me.CheckBox11)
        Me.Panel19.Location = New System.Drawing.Point(0, 180)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(504, 80)
        Me.Panel19.TabIndex = 4
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = Global.ralvotra.My.Resources.Resources.informationgrey
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(260, 48)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 6
        Me.UcPanelButton1.Tag = ""
        '
        'UcPanelButton6
        '
        Me.UcPanelButton6.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton6.CheckBoxStyle = False
        Me.UcPanelButton6.CheckBoxStyleEx = False
        Me.UcPanelButton6.Checked = False
        Me.UcPanelButton6.CheckedEx = 0
        Me.UcPanelButton6.DisabledImage = Nothing
        Me.UcPanelButton6.Image = Global.ralvotra.My.Resources.Resources.informationgrey
        Me.UcPanelButton6.ImageEx = Nothing
        Me.UcPanelButton6.ImageRatio = 1.5!
        Me.UcPanelButton6.Location = New System.Drawing.Point(260, 24)
        Me.UcPanelButton6.Name = "UcPanelButton6"
        Me.UcPanelButton6.OptionStyle = False
        Me.UcPanelButton6.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton6.TabIndex = 2
        Me.UcPanelButton6.Tag = ""
        '
        'Label60
        '
        Me.Label60.AccessibleDescription = "text|110"
        Me.Label60.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label60.Location = New System.Drawing.Point(296, 52)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(124, 16)
        Me.Label60.TabIndex = 7
        Me.Label60.Text = "Label60"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown11.Enabled = False
        Me.NumericUpDown11.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown11.Location = New System.Drawing.Point(424, 50)
        Me.NumericUpDown11.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown11.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown11.TabIndex = 8
        Me.NumericUpDown11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown11.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'CheckBox12
        '
        Me.CheckBox12.AccessibleDescription = "text|109"
        Me.CheckBox12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox12.Location = New System.Drawing.Point(12, 52)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(248, 16)
        Me.CheckBox12.TabIndex = 5
        Me.CheckBox12.Text = "CheckBox12"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'Label59
        '
        Me.Label59.AccessibleDescription = "text|108"
        Me.Label59.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label59.Location = New System.Drawing.Point(296, 28)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(124, 16)
        Me.Label59.TabIndex = 3
        Me.Label59.Text = "Label59"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown10.Enabled = False
        Me.NumericUpDown10.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown10.Location = New System.Drawing.Point(424, 26)
        Me.NumericUpDown10.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.NumericUpDown10.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown10.TabIndex = 4
        Me.NumericUpDown10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown10.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label58
        '
        Me.Label58.AccessibleDescription = "text|106"
        Me.Label58.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label58.Location = New System.Drawing.Point(4, 4)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(364, 16)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "Label58"
        '
        'CheckBox11
        '
        Me.CheckBox11.AccessibleDescription = "text|107"
        Me.CheckBox11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox11.Location = New System.Drawing.Point(12, 28)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(248, 16)
        Me.CheckBox11.TabIndex = 1
        Me.CheckBox11.Text = "CheckBox11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'IcImageBox21
        '
        Me.IcImageBox21.Image = Global.ralvotra.My.Resources.Resources.setup
        Me.IcImageBox21.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox21.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox21.Name = "IcImageBox21"
        Me.IcImageBox21.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox21.TabIndex = 0
        Me.IcImageBox21.TabStop = False
        Me.IcImageBox21.Text = "IcImageBox21"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label43)
        Me.Panel6.Controls.Add(Me.TextBox1)
        Me.Panel6.Controls.Add(Me.Label39)
        Me.Panel6.Controls.Add(Me.SButton7)
        Me.Panel6.Controls.Add(Me.Label38)
        Me.Panel6.Controls.Add(Me.SButton10)
        Me.Panel6.Controls.Add(Me.SButton11)
        Me.Panel6.Controls.Add(Me.TextBox2)
        Me.Panel6.Controls.Add(Me.SButton12)
        Me.Panel6.Location = New System.Drawing.Point(0, 92)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(504, 84)
        Me.Panel6.TabIndex = 3
        '
        'Label43
        '
        Me.Label43.AccessibleDescription = "text|20"
        Me.Label43.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label43.Location = New System.Drawing.Point(4, 4)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(364, 16)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Label43"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(72, 28)
        Me.TextBox1.MaxLength = 250
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(280, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Label39
        '
        Me.Label39.AccessibleDescription = "text|75"
        Me.Label39.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label39.Location = New System.Drawing.Point(12, 60)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(56, 16)
        Me.Label39.TabIndex = 5
        Me.Label39.Text = "Label39"
        '
        'SButton7
        '
        Me.SButton7.BackColor = System.Drawing.Color.DimGray
        Me.SButton7.CheckBoxStyle = 0
        Me.SButton7.Checked = False
        Me.SButton7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton7.Frozen = False
        Me.SButton7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.Location = New System.Drawing.Point(356, 26)
        Me.SButton7.Name = "SButton7"
        Me.SButton7.Size = New System.Drawing.Size(28, 24)
        Me.SButton7.TabIndex = 3
        Me.SButton7.Text = "..."
        Me.SButton7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton7.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.AccessibleDescription = "text|74"
        Me.Label38.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label38.Location = New System.Drawing.Point(12, 32)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(56, 16)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "Label38"
        '
        'SButton10
        '
        Me.SButton10.BackColor = System.Drawing.Color.DimGray
        Me.SButton10.CheckBoxStyle = 0
        Me.SButton10.Checked = False
        Me.SButton10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton10.Frozen = False
        Me.SButton10.Image = Global.ralvotra.My.Resources.Resources.arrowright_result
        Me.SButton10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton10.Location = New System.Drawing.Point(388, 26)
        Me.SButton10.Name = "SButton10"
        Me.SButton10.Size = New System.Drawing.Size(28, 24)
        Me.SButton10.TabIndex = 4
        Me.SButton10.Tag = "0"
        Me.SButton10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton10.UseVisualStyleBackColor = False
        '
        'SButton11
        '
        Me.SButton11.BackColor = System.Drawing.Color.DimGray
        Me.SButton11.CheckBoxStyle = 0
        Me.SButton11.Checked = False
        Me.SButton11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton11.Frozen = False
        Me.SButton11.Image = Global.ralvotra.My.Resources.Resources.arrowright_result
        Me.SButton11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton11.Location = New System.Drawing.Point(388, 54)
        Me.SButton11.Name = "SButton11"
        Me.SButton11.Size = New System.Drawing.Size(28, 24)
        Me.SButton11.TabIndex = 8
        Me.SButton11.Tag = "0"
        Me.SButton11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton11.UseVisualStyleBackColor = False
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.LightGray
        Me.TextBox2.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox2.Location = New System.Drawing.Point(72, 56)
        Me.TextBox2.MaxLength = 250
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(280, 20)
        Me.TextBox2.TabIndex = 6
        '
        'SButton12
        '
        Me.SButton12.BackColor = System.Drawing.Color.DimGray
        Me.SButton12.CheckBoxStyle = 0
        Me.SButton12.Checked = False
        Me.SButton12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton12.Frozen = False
        Me.SButton12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton12.Location = New System.Drawing.Point(356, 54)
        Me.SButton12.Name = "SButton12"
        Me.SButton12.Size = New System.Drawing.Size(28, 24)
        Me.SButton12.TabIndex = 7
        Me.SButton12.Text = "..."
        Me.SButton12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton12.UseVisualStyleBackColor = False
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Gray
        Me.Label20.Location = New System.Drawing.Point(8, 32)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(496, 1)
        Me.Label20.TabIndex = 1
        '
        'Label21
        '
        Me.Label21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label21.Location = New System.Drawing.Point(32, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(472, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Label21"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton6)
        Me.Panel3.Controls.Add(Me.RadioButton5)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.NumericUpDown1)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Location = New System.Drawing.Point(0, 36)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(504, 52)
        Me.Panel3.TabIndex = 2
        '
        'RadioButton6
        '
        Me.RadioButton6.AccessibleDescription = "text|18"
        Me.RadioButton6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton6.Location = New System.Drawing.Point(124, 24)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(108, 16)
        Me.RadioButton6.TabIndex = 2
        Me.RadioButton6.Text = "RadioButton6"
        '
        'RadioButton5
        '
        Me.RadioButton5.AccessibleDescription = "text|17"
        Me.RadioButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton5.Location = New System.Drawing.Point(12, 24)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(108, 16)
        Me.RadioButton5.TabIndex = 1
        Me.RadioButton5.Text = "RadioButton5"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|16"
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(4, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(364, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(324, 22)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {250, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown1.TabIndex = 4
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|19"
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(236, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.Color.DimGray
        Me.Panel17.Controls.Add(Me.IcImageBox22)
        Me.Panel17.Controls.Add(Me.UcMsgTextBox8)
        Me.Panel17.Controls.Add(Me.SButton13)
        Me.Panel17.Controls.Add(Me.TextBox6)
        Me.Panel17.Controls.Add(Me.Label55)
        Me.Panel17.Controls.Add(Me.TextBox5)
        Me.Panel17.Controls.Add(Me.Label54)
        Me.Panel17.Controls.Add(Me.TextBox4)
        Me.Panel17.Controls.Add(Me.Label50)
        Me.Panel17.Controls.Add(Me.Label51)
        Me.Panel17.Controls.Add(Me.Label52)
        Me.Panel17.Controls.Add(Me.Label53)
        Me.Panel17.Location = New System.Drawing.Point(272, 28)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(512, 440)
        Me.Panel17.TabIndex = 11
        Me.Panel17.Visible = False
        '
        'IcImageBox22
        '
        Me.IcImageBox22.Image = CType(resources.GetObject("IcImageBox22.Image"), System.Drawing.Image)
        Me.IcImageBox22.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox22.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox22.Name = "IcImageBox22"
        Me.IcImageBox22.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox22.TabIndex = 0
        Me.IcImageBox22.TabStop = False
        Me.IcImageBox22.Text = "IcImageBox22"
        '
        'UcMsgTextBox8
        '
        Me.UcMsgTextBox8.AccessibleDescription = "text|92"
        Me.UcMsgTextBox8.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox8.Location = New System.Drawing.Point(4, 356)
        Me.UcMsgTextBox8.Name = "UcMsgTextBox8"
        Me.UcMsgTextBox8.Size = New System.Drawing.Size(516, 84)
        Me.UcMsgTextBox8.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox8.TabIndex = 100
        '
        'SButton13
        '
        Me.SButton13.AccessibleDescription = "text|96"
        Me.SButton13.BackColor = System.Drawing.Color.DimGray
        Me.SButton13.CheckBoxStyle = 0
        Me.SButton13.Checked = False
        Me.SButton13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton13.Frozen = False
        Me.SButton13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton13.Location = New System.Drawing.Point(208, 156)
        Me.SButton13.Name = "SButton13"
        Me.SButton13.Size = New System.Drawing.Size(72, 24)
        Me.SButton13.TabIndex = 9
        Me.SButton13.Text = "SButton13"
        Me.SButton13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton13.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton13.UseVisualStyleBackColor = False
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.LightGray
        Me.TextBox6.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox6.Location = New System.Drawing.Point(128, 128)
        Me.TextBox6.MaxLength = 100
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(152, 20)
        Me.TextBox6.TabIndex = 8
        '
        'Label55
        '
        Me.Label55.AccessibleDescription = "text|95"
        Me.Label55.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label55.Location = New System.Drawing.Point(16, 132)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(108, 16)
        Me.Label55.TabIndex = 7
        Me.Label55.Text = "Label55"
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.LightGray
        Me.TextBox5.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox5.Location = New System.Drawing.Point(128, 100)
        Me.TextBox5.MaxLength = 100
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBox5.Size = New System.Drawing.Size(152, 20)
        Me.TextBox5.TabIndex = 6
        '
        'Label54
        '
        Me.Label54.AccessibleDescription = "text|94"
        Me.Label54.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label54.Location = New System.Drawing.Point(16, 104)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(108, 16)
        Me.Label54.TabIndex = 5
        Me.Label54.Text = "Label54"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.LightGray
        Me.TextBox4.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox4.Location = New System.Drawing.Point(128, 72)
        Me.TextBox4.MaxLength = 100
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(152, 20)
        Me.TextBox4.TabIndex = 4
        '
        'Label50
        '
        Me.Label50.AccessibleDescription = "text|93"
        Me.Label50.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label50.Location = New System.Drawing.Point(16, 76)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(108, 16)
        Me.Label50.TabIndex = 3
        Me.Label50.Text = "Label50"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Gray
        Me.Label51.Location = New System.Drawing.Point(8, 32)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(496, 1)
        Me.Label51.TabIndex = 1
        '
        'Label52
        '
        Me.Label52.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label52.Location = New System.Drawing.Point(32, 8)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(472, 16)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Label52"
        '
        'Label53
        '
        Me.Label53.AccessibleDescription = "text|91"
        Me.Label53.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label53.Location = New System.Drawing.Point(4, 40)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(504, 28)
        Me.Label53.TabIndex = 2
        Me.Label53.Text = "Label53"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.DimGray
        Me.Panel12.Controls.Add(Me.IcImageBox23)
        Me.Panel12.Controls.Add(Me.CheckBox5)
        Me.Panel12.Controls.Add(Me.Label35)
        Me.Panel12.Controls.Add(Me.UcMsgTextBox5)
        Me.Panel12.Controls.Add(Me.SButton3)
        Me.Panel12.Controls.Add(Me.SButton2)
        Me.Panel12.Controls.Add(Me.SButton8)
        Me.Panel12.Controls.Add(Me.SButton1)
        Me.Panel12.Controls.Add(Me.SListBox2)
        Me.Panel12.Controls.Add(Me.Label40)
        Me.Panel12.Controls.Add(Me.Label41)
        Me.Panel12.Controls.Add(Me.Label42)
        Me.Panel12.Location = New System.Drawing.Point(272, 28)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(512, 432)
        Me.Panel12.TabIndex = 11
        Me.Panel12.Visible = False
        '
        'IcImageBox23
        '
        Me.IcImageBox23.Image = Global.ralvotra.My.Resources.Resources.workspaces
        Me.IcImageBox23.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox23.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox23.Name = "IcImageBox23"
        Me.IcImageBox23.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox23.TabIndex = 0
        Me.IcImageBox23.TabStop = False
        Me.IcImageBox23.Text = "IcImageBox23"
        '
        'CheckBox5
        '
        Me.CheckBox5.AccessibleDescription = "text|68"
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox5.Location = New System.Drawing.Point(16, 244)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox5.TabIndex = 9
        Me.CheckBox5.Text = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AccessibleDescription = "text|63"
        Me.Label35.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label35.Location = New System.Drawing.Point(176, 172)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(332, 32)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Label35"
        '
        'UcMsgTextBox5
        '
        Me.UcMsgTextBox5.AccessibleDescription = "text|62"
        Me.UcMsgTextBox5.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox5.Location = New System.Drawing.Point(4, 356)
        Me.UcMsgTextBox5.Name = "UcMsgTextBox5"
        Me.UcMsgTextBox5.Size = New System.Drawing.Size(504, 72)
        Me.UcMsgTextBox5.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox5.TabIndex = 100
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|59"
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 0
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(176, 88)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 5
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|61"
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 1
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.Enabled = False
        Me.SButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(176, 144)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 7
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SButton8
        '
        Me.SButton8.AccessibleDescription = "text|60"
        Me.SButton8.BackColor = System.Drawing.Color.DimGray
        Me.SButton8.CheckBoxStyle = 0
        Me.SButton8.Checked = False
        Me.SButton8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton8.Frozen = False
        Me.SButton8.Image = Global.ralvotra.My.Resources.Resources.delete_result
        Me.SButton8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton8.Location = New System.Drawing.Point(176, 116)
        Me.SButton8.Name = "SButton8"
        Me.SButton8.Size = New System.Drawing.Size(72, 24)
        Me.SButton8.TabIndex = 6
        Me.SButton8.Text = "SButton8"
        Me.SButton8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton8.UseVisualStyleBackColor = False
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|58"
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(176, 60)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 4
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'SListBox2
        '
        Me.SListBox2.BackColor = System.Drawing.Color.LightGray
        Me.SListBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox2.Location = New System.Drawing.Point(16, 60)
        Me.SListBox2.Name = "SListBox2"
        Me.SListBox2.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox2.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox2.Size = New System.Drawing.Size(152, 173)
        Me.SListBox2.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Gray
        Me.Label40.Location = New System.Drawing.Point(8, 32)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(496, 1)
        Me.Label40.TabIndex = 1
        '
        'Label41
        '
        Me.Label41.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label41.Location = New System.Drawing.Point(32, 8)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(472, 16)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Label41"
        '
        'Label42
        '
        Me.Label42.AccessibleDescription = "text|57"
        Me.Label42.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label42.Location = New System.Drawing.Point(4, 40)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(364, 16)
        Me.Label42.TabIndex = 2
        Me.Label42.Text = "Label42"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.DimGray
        Me.Panel8.Controls.Add(Me.IcImageBox24)
        Me.Panel8.Controls.Add(Me.RadioButton31)
        Me.Panel8.Controls.Add(Me.Label11)
        Me.Panel8.Controls.Add(Me.TextBox3)
        Me.Panel8.Controls.Add(Me.Label34)
        Me.Panel8.Controls.Add(Me.NumericUpDown6)
        Me.Panel8.Controls.Add(Me.Label33)
        Me.Panel8.Controls.Add(Me.NumericUpDown5)
        Me.Panel8.Controls.Add(Me.Label32)
        Me.Panel8.Controls.Add(Me.NumericUpDown4)
        Me.Panel8.Controls.Add(Me.Label31)
        Me.Panel8.Controls.Add(Me.Label30)
        Me.Panel8.Controls.Add(Me.CheckBox4)
        Me.Panel8.Controls.Add(Me.RadioButton21)
        Me.Panel8.Controls.Add(Me.Label22)
        Me.Panel8.Controls.Add(Me.RadioButton20)
        Me.Panel8.Controls.Add(Me.Label23)
        Me.Panel8.Controls.Add(Me.RadioButton19)
        Me.Panel8.Controls.Add(Me.Label15)
        Me.Panel8.Controls.Add(Me.NumericUpDown2)
        Me.Panel8.Controls.Add(Me.CheckBox3)
        Me.Panel8.Controls.Add(Me.Label14)
        Me.Panel8.Controls.Add(Me.CheckBox2)
        Me.Panel8.Controls.Add(Me.Label10)
        Me.Panel8.Location = New System.Drawing.Point(272, 28)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(512, 432)
        Me.Panel8.TabIndex = 11
        Me.Panel8.Visible = False
        '
        'IcImageBox24
        '
        Me.IcImageBox24.Image = Global.ralvotra.My.Resources.Resources.map
        Me.IcImageBox24.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox24.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox24.Name = "IcImageBox24"
        Me.IcImageBox24.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox24.TabIndex = 0
        Me.IcImageBox24.TabStop = False
        Me.IcImageBox24.Text = "IcImageBox24"
        '
        'RadioButton31
        '
        Me.RadioButton31.AccessibleDescription = "text|46"
        Me.RadioButton31.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton31.Location = New System.Drawing.Point(12, 116)
        Me.RadioButton31.Name = "RadioButton31"
        Me.RadioButton31.Size = New System.Drawing.Size(356, 20)
        Me.RadioButton31.TabIndex = 6
        Me.RadioButton31.TabStop = True
        Me.RadioButton31.Text = "RadioButton31"
        Me.RadioButton31.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AccessibleDescription = "text|34"
        Me.Label11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label11.Location = New System.Drawing.Point(192, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 16)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "Label11"
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.LightGray
        Me.TextBox3.Enabled = False
        Me.TextBox3.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox3.Location = New System.Drawing.Point(132, 160)
        Me.TextBox3.MaxLength = 7
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(56, 20)
        Me.TextBox3.TabIndex = 52
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.DimGray
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label34.Location = New System.Drawing.Point(240, 284)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(16, 16)
        Me.Label34.TabIndex = 65
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown6.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown6.Location = New System.Drawing.Point(188, 282)
        Me.NumericUpDown6.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown6.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.ReadOnly = True
        Me.NumericUpDown6.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown6.TabIndex = 64
        Me.NumericUpDown6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown6.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Gold
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label33.Location = New System.Drawing.Point(164, 284)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 16)
        Me.Label33.TabIndex = 63
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown5.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown5.Location = New System.Drawing.Point(112, 282)
        Me.NumericUpDown5.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown5.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.ReadOnly = True
        Me.NumericUpDown5.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown5.TabIndex = 62
        Me.NumericUpDown5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown5.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.DarkOrange
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label32.Location = New System.Drawing.Point(88, 284)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(16, 16)
        Me.Label32.TabIndex = 61
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown4.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown4.Location = New System.Drawing.Point(36, 282)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.ReadOnly = True
        Me.NumericUpDown4.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown4.TabIndex = 60
        Me.NumericUpDown4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Red
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label31.Location = New System.Drawing.Point(12, 284)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(16, 16)
        Me.Label31.TabIndex = 59
        '
        'Label30
        '
        Me.Label30.AccessibleDescription = "text|55"
        Me.Label30.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label30.Location = New System.Drawing.Point(4, 260)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(504, 16)
        Me.Label30.TabIndex = 58
        Me.Label30.Text = "Label30"
        '
        'CheckBox4
        '
        Me.CheckBox4.AccessibleDescription = "text|50"
        Me.CheckBox4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox4.Location = New System.Drawing.Point(4, 236)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(504, 20)
        Me.CheckBox4.TabIndex = 57
        Me.CheckBox4.Text = "CheckBox4"
        '
        'RadioButton21
        '
        Me.RadioButton21.AccessibleDescription = "text|87"
        Me.RadioButton21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton21.Location = New System.Drawing.Point(12, 96)
        Me.RadioButton21.Name = "RadioButton21"
        Me.RadioButton21.Size = New System.Drawing.Size(356, 20)
        Me.RadioButton21.TabIndex = 5
        Me.RadioButton21.TabStop = True
        Me.RadioButton21.Text = "RadioButton21"
        Me.RadioButton21.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Gray
        Me.Label22.Location = New System.Drawing.Point(8, 32)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(496, 1)
        Me.Label22.TabIndex = 1
        '
        'RadioButton20
        '
        Me.RadioButton20.AccessibleDescription = "text|45"
        Me.RadioButton20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton20.Location = New System.Drawing.Point(12, 76)
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.Size = New System.Drawing.Size(356, 20)
        Me.RadioButton20.TabIndex = 4
        Me.RadioButton20.TabStop = True
        Me.RadioButton20.Text = "RadioButton20"
        Me.RadioButton20.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label23.Location = New System.Drawing.Point(32, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(472, 16)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Label23"
        '
        'RadioButton19
        '
        Me.RadioButton19.AccessibleDescription = "text|44"
        Me.RadioButton19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton19.Location = New System.Drawing.Point(12, 56)
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.Size = New System.Drawing.Size(356, 20)
        Me.RadioButton19.TabIndex = 3
        Me.RadioButton19.TabStop = True
        Me.RadioButton19.Text = "RadioButton19"
        Me.RadioButton19.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AccessibleDescription = "text|43"
        Me.Label15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label15.Location = New System.Drawing.Point(4, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(364, 16)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "Label15"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown2.Enabled = False
        Me.NumericUpDown2.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown2.Location = New System.Drawing.Point(132, 208)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.ReadOnly = True
        Me.NumericUpDown2.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown2.TabIndex = 56
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown2.Value = New Decimal(New Integer() {26, 0, 0, 0})
        '
        'CheckBox3
        '
        Me.CheckBox3.AccessibleDescription = "text|35"
        Me.CheckBox3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox3.Location = New System.Drawing.Point(4, 188)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(364, 20)
        Me.CheckBox3.TabIndex = 54
        Me.CheckBox3.Text = "CheckBox3"
        '
        'Label14
        '
        Me.Label14.AccessibleDescription = "text|39"
        Me.Label14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label14.Location = New System.Drawing.Point(16, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 16)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "Label14"
        '
        'CheckBox2
        '
        Me.CheckBox2.AccessibleDescription = "text|40"
        Me.CheckBox2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox2.Location = New System.Drawing.Point(4, 140)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(364, 20)
        Me.CheckBox2.TabIndex = 50
        Me.CheckBox2.Text = "CheckBox2"
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = "text|41"
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(16, 164)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(116, 16)
        Me.Label10.TabIndex = 51
        Me.Label10.Text = "Label10"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.IcImageBox2)
        Me.Panel9.Controls.Add(Me.Label26)
        Me.Panel9.Location = New System.Drawing.Point(272, 28)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(512, 432)
        Me.Panel9.TabIndex = 11
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = Global.ralvotra.My.Resources.Resources.setup
        Me.IcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox2.Location = New System.Drawing.Point(156, 204)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'Label26
        '
        Me.Label26.AccessibleDescription = "text|49"
        Me.Label26.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label26.Location = New System.Drawing.Point(188, 208)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(220, 16)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Label26"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.IcImageBox3)
        Me.Panel10.Controls.Add(Me.Panel18)
        Me.Panel10.Controls.Add(Me.Panel16)
        Me.Panel10.Controls.Add(Me.Panel11)
        Me.Panel10.Controls.Add(Me.Label27)
        Me.Panel10.Controls.Add(Me.Label28)
        Me.Panel10.Location = New System.Drawing.Point(272, 28)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(512, 432)
        Me.Panel10.TabIndex = 11
        Me.Panel10.Visible = False
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Image = Global.ralvotra.My.Resources.Resources.setup
        Me.IcImageBox3.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox3.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.NumericUpDown8)
        Me.Panel18.Controls.Add(Me.CheckBox9)
        Me.Panel18.Controls.Add(Me.Label56)
        Me.Panel18.Controls.Add(Me.CheckBox8)
        Me.Panel18.Controls.Add(Me.Label57)
        Me.Panel18.Location = New System.Drawing.Point(0, 148)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(504, 140)
        Me.Panel18.TabIndex = 4
        '
        'NumericUpDown8
        '
        Me.NumericUpDown8.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown8.Enabled = False
        Me.NumericUpDown8.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown8.Location = New System.Drawing.Point(156, 64)
        Me.NumericUpDown8.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown8.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.ReadOnly = True
        Me.NumericUpDown8.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown8.TabIndex = 4
        Me.NumericUpDown8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown8.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox9
        '
        Me.CheckBox9.AccessibleDescription = "text|102"
        Me.CheckBox9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox9.Location = New System.Drawing.Point(12, 44)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(340, 16)
        Me.CheckBox9.TabIndex = 2
        Me.CheckBox9.Text = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AccessibleDescription = "text|100"
        Me.Label56.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label56.Location = New System.Drawing.Point(4, 4)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(364, 16)
        Me.Label56.TabIndex = 0
        Me.Label56.Text = "Label56"
        '
        'CheckBox8
        '
        Me.CheckBox8.AccessibleDescription = "text|101"
        Me.CheckBox8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox8.Location = New System.Drawing.Point(12, 24)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(300, 16)
        Me.CheckBox8.TabIndex = 1
        Me.CheckBox8.Text = "CheckBox8"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AccessibleDescription = "text|103"
        Me.Label57.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label57.Location = New System.Drawing.Point(24, 68)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(132, 16)
        Me.Label57.TabIndex = 3
        Me.Label57.Text = "Label57"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.Label49)
        Me.Panel16.Controls.Add(Me.CheckBox1)
        Me.Panel16.Location = New System.Drawing.Point(0, 92)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(504, 52)
        Me.Panel16.TabIndex = 3
        '
        'Label49
        '
        Me.Label49.AccessibleDescription = "text|14"
        Me.Label49.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label49.Location = New System.Drawing.Point(4, 4)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(364, 16)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "Label49"
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|15"
        Me.CheckBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox1.Location = New System.Drawing.Point(12, 24)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(220, 16)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.RadioButton29)
        Me.Panel11.Controls.Add(Me.RadioButton23)
        Me.Panel11.Controls.Add(Me.Label29)
        Me.Panel11.Controls.Add(Me.RadioButton24)
        Me.Panel11.Location = New System.Drawing.Point(0, 36)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(504, 52)
        Me.Panel11.TabIndex = 2
        '
        'RadioButton29
        '
        Me.RadioButton29.AccessibleDescription = "text|86"
        Me.RadioButton29.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton29.Location = New System.Drawing.Point(252, 24)
        Me.RadioButton29.Name = "RadioButton29"
        Me.RadioButton29.Size = New System.Drawing.Size(120, 16)
        Me.RadioButton29.TabIndex = 3
        Me.RadioButton29.Text = "RadioButton29"
        '
        'RadioButton23
        '
        Me.RadioButton23.AccessibleDescription = "text|54"
        Me.RadioButton23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton23.Location = New System.Drawing.Point(132, 24)
        Me.RadioButton23.Name = "RadioButton23"
        Me.RadioButton23.Size = New System.Drawing.Size(120, 16)
        Me.RadioButton23.TabIndex = 2
        Me.RadioButton23.Text = "RadioButton23"
        '
        'Label29
        '
        Me.Label29.AccessibleDescription = "text|52"
        Me.Label29.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label29.Location = New System.Drawing.Point(4, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(364, 16)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Label29"
        '
        'RadioButton24
        '
        Me.RadioButton24.AccessibleDescription = "text|53"
        Me.RadioButton24.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton24.Location = New System.Drawing.Point(12, 24)
        Me.RadioButton24.Name = "RadioButton24"
        Me.RadioButton24.Size = New System.Drawing.Size(124, 16)
        Me.RadioButton24.TabIndex = 1
        Me.RadioButton24.Text = "RadioButton24"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Gray
        Me.Label27.Location = New System.Drawing.Point(8, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(496, 1)
        Me.Label27.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label28.Location = New System.Drawing.Point(32, 8)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(472, 16)
        Me.Label28.TabIndex = 0
        Me.Label28.Text = "Label28"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.LIcImageBox5)
        Me.Panel7.Controls.Add(Me.LRadioButton5)
        Me.Panel7.Controls.Add(Me.LIcImageBox4)
        Me.Panel7.Controls.Add(Me.LRadioButton4)
        Me.Panel7.Controls.Add(Me.LIcImageBox3)
        Me.Panel7.Controls.Add(Me.LIcImageBox2)
        Me.Panel7.Controls.Add(Me.LIcImageBox1)
        Me.Panel7.Controls.Add(Me.IcImageBox4)
        Me.Panel7.Controls.Add(Me.LRadioButton3)
        Me.Panel7.Controls.Add(Me.Label17)
        Me.Panel7.Controls.Add(Me.Label16)
        Me.Panel7.Controls.Add(Me.LRadioButton2)
        Me.Panel7.Controls.Add(Me.LRadioButton1)
        Me.Panel7.Controls.Add(Me.UcMsgTextBox1)
        Me.Panel7.Location = New System.Drawing.Point(272, 28)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(512, 432)
        Me.Panel7.TabIndex = 11
        Me.Panel7.Visible = False
        '
        'LIcImageBox5
        '
        Me.LIcImageBox5.Image = Global.ralvotra.My.Resources.Resources.slovak
        Me.LIcImageBox5.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.LIcImageBox5.Location = New System.Drawing.Point(388, 46)
        Me.LIcImageBox5.Name = "LIcImageBox5"
        Me.LIcImageBox5.Size = New System.Drawing.Size(24, 16)
        Me.LIcImageBox5.TabIndex = 101
        Me.LIcImageBox5.TabStop = False
        Me.LIcImageBox5.Text = "IcImageBox25"
        '
        'LRadioButton5
        '
        Me.LRadioButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LRadioButton5.Location = New System.Drawing.Point(416, 44)
        Me.LRadioButton5.Name = "LRadioButton5"
        Me.LRadioButton5.Size = New System.Drawing.Size(96, 20)
        Me.LRadioButton5.TabIndex = 14
        Me.LRadioButton5.Text = "Po slovensky"
        '
        'LIcImageBox4
        '
        Me.LIcImageBox4.Image = Global.ralvotra.My.Resources.Resources.turkey
        Me.LIcImageBox4.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.LIcImageBox4.Location = New System.Drawing.Point(292, 46)
        Me.LIcImageBox4.Name = "LIcImageBox4"
        Me.LIcImageBox4.Size = New System.Drawing.Size(24, 16)
        Me.LIcImageBox4.TabIndex = 0
        Me.LIcImageBox4.TabStop = False
        Me.LIcImageBox4.Text = "IcImageBox25"
        '
        'LRadioButton4
        '
        Me.LRadioButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LRadioButton4.Location = New System.Drawing.Point(320, 44)
        Me.LRadioButton4.Name = "LRadioButton4"
        Me.LRadioButton4.Size = New System.Drawing.Size(68, 20)
        Me.LRadioButton4.TabIndex = 13
        Me.LRadioButton4.Text = "Türkçe"
        '
        'LIcImageBox3
        '
        Me.LIcImageBox3.Image = Global.ralvotra.My.Resources.Resources.german
        Me.LIcImageBox3.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.LIcImageBox3.Location = New System.Drawing.Point(196, 46)
        Me.LIcImageBox3.Name = "LIcImageBox3"
        Me.LIcImageBox3.Size = New System.Drawing.Size(24, 16)
        Me.LIcImageBox3.TabIndex = 0
        Me.LIcImageBox3.TabStop = False
        Me.LIcImageBox3.Text = "IcImageBox7"
        '
        'LIcImageBox2
        '
        Me.LIcImageBox2.Image = Global.ralvotra.My.Resources.Resources.ukingdom
        Me.LIcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.LIcImageBox2.Location = New System.Drawing.Point(100, 46)
        Me.LIcImageBox2.Name = "LIcImageBox2"
        Me.LIcImageBox2.Size = New System.Drawing.Size(24, 16)
        Me.LIcImageBox2.TabIndex = 0
        Me.LIcImageBox2.TabStop = False
        Me.LIcImageBox2.Text = "IcImageBox6"
        '
        'LIcImageBox1
        '
        Me.LIcImageBox1.Image = Global.ralvotra.My.Resources.Resources.czech
        Me.LIcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.LIcImageBox1.Location = New System.Drawing.Point(4, 46)
        Me.LIcImageBox1.Name = "LIcImageBox1"
        Me.LIcImageBox1.Size = New System.Drawing.Size(24, 16)
        Me.LIcImageBox1.TabIndex = 0
        Me.LIcImageBox1.TabStop = False
        Me.LIcImageBox1.Text = "IcImageBox5"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Image = Global.ralvotra.My.Resources.Resources.globe
        Me.IcImageBox4.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox4.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'LRadioButton3
        '
        Me.LRadioButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LRadioButton3.Location = New System.Drawing.Point(224, 44)
        Me.LRadioButton3.Name = "LRadioButton3"
        Me.LRadioButton3.Size = New System.Drawing.Size(68, 20)
        Me.LRadioButton3.TabIndex = 12
        Me.LRadioButton3.Text = "Deutsch"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Gray
        Me.Label17.Location = New System.Drawing.Point(8, 32)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(496, 1)
        Me.Label17.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label16.Location = New System.Drawing.Point(32, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(472, 16)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Label16"
        '
        'LRadioButton2
        '
        Me.LRadioButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LRadioButton2.Location = New System.Drawing.Point(128, 44)
        Me.LRadioButton2.Name = "LRadioButton2"
        Me.LRadioButton2.Size = New System.Drawing.Size(68, 20)
        Me.LRadioButton2.TabIndex = 11
        Me.LRadioButton2.Text = "English"
        '
        'LRadioButton1
        '
        Me.LRadioButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.LRadioButton1.Location = New System.Drawing.Point(32, 44)
        Me.LRadioButton1.Name = "LRadioButton1"
        Me.LRadioButton1.Size = New System.Drawing.Size(68, 20)
        Me.LRadioButton1.TabIndex = 10
        Me.LRadioButton1.Text = "Česky"
        '
        'UcMsgTextBox1
        '
        Me.UcMsgTextBox1.AccessibleDescription = "text|8"
        Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox1.Location = New System.Drawing.Point(4, 84)
        Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
        Me.UcMsgTextBox1.Size = New System.Drawing.Size(496, 24)
        Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox1.TabIndex = 100
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.IcImageBox8)
        Me.Panel13.Controls.Add(Me.CheckBox10)
        Me.Panel13.Controls.Add(Me.UcMsgTextBox7)
        Me.Panel13.Controls.Add(Me.CheckBox7)
        Me.Panel13.Controls.Add(Me.CheckBox6)
        Me.Panel13.Controls.Add(Me.Label36)
        Me.Panel13.Controls.Add(Me.Label37)
        Me.Panel13.Controls.Add(Me.UcMsgTextBox6)
        Me.Panel13.Location = New System.Drawing.Point(272, 28)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(512, 440)
        Me.Panel13.TabIndex = 11
        Me.Panel13.Visible = False
        '
        'IcImageBox8
        '
        Me.IcImageBox8.Image = Global.ralvotra.My.Resources.Resources.setup
        Me.IcImageBox8.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox8.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        '
        'CheckBox10
        '
        Me.CheckBox10.AccessibleDescription = "text|105"
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox10.Location = New System.Drawing.Point(12, 84)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(87, 17)
        Me.CheckBox10.TabIndex = 4
        Me.CheckBox10.Text = "CheckBox10"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'UcMsgTextBox7
        '
        Me.UcMsgTextBox7.AccessibleDescription = "text|88"
        Me.UcMsgTextBox7.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox7.Location = New System.Drawing.Point(8, 376)
        Me.UcMsgTextBox7.Name = "UcMsgTextBox7"
        Me.UcMsgTextBox7.Size = New System.Drawing.Size(500, 24)
        Me.UcMsgTextBox7.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox7.TabIndex = 10
        '
        'CheckBox7
        '
        Me.CheckBox7.AccessibleDescription = "text|71"
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox7.Location = New System.Drawing.Point(12, 64)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox7.TabIndex = 3
        Me.CheckBox7.Text = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AccessibleDescription = "text|70"
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox6.Location = New System.Drawing.Point(12, 44)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox6.TabIndex = 2
        Me.CheckBox6.Text = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Gray
        Me.Label36.Location = New System.Drawing.Point(8, 32)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(496, 1)
        Me.Label36.TabIndex = 1
        '
        'Label37
        '
        Me.Label37.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label37.Location = New System.Drawing.Point(32, 8)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(472, 16)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Label37"
        '
        'UcMsgTextBox6
        '
        Me.UcMsgTextBox6.AccessibleDescription = "text|72"
        Me.UcMsgTextBox6.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox6.Location = New System.Drawing.Point(8, 404)
        Me.UcMsgTextBox6.Name = "UcMsgTextBox6"
        Me.UcMsgTextBox6.Size = New System.Drawing.Size(512, 36)
        Me.UcMsgTextBox6.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox6.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.IcImageBox9)
        Me.Panel1.Controls.Add(Me.Panel15)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.Panel14)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Location = New System.Drawing.Point(272, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(512, 432)
        Me.Panel1.TabIndex = 11
        Me.Panel1.Visible = False
        '
        'IcImageBox9
        '
        Me.IcImageBox9.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox9.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox9.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox9.Name = "IcImageBox9"
        Me.IcImageBox9.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox9.TabIndex = 0
        Me.IcImageBox9.TabStop = False
        Me.IcImageBox9.Text = "IcImageBox9"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.IcImageBox20)
        Me.Panel15.Controls.Add(Me.IcImageBox19)
        Me.Panel15.Controls.Add(Me.IcImageBox18)
        Me.Panel15.Controls.Add(Me.IcImageBox17)
        Me.Panel15.Controls.Add(Me.IcImageBox16)
        Me.Panel15.Controls.Add(Me.IcImageBox15)
        Me.Panel15.Controls.Add(Me.IcImageBox14)
        Me.Panel15.Controls.Add(Me.IcImageBox13)
        Me.Panel15.Controls.Add(Me.IcImageBox12)
        Me.Panel15.Controls.Add(Me.IcImageBox11)
        Me.Panel15.Controls.Add(Me.IcImageBox10)
        Me.Panel15.Controls.Add(Me.NumericUpDown7)
        Me.Panel15.Controls.Add(Me.RadioButton30)
        Me.Panel15.Controls.Add(Me.Label2)
        Me.Panel15.Controls.Add(Me.RadioButton4)
        Me.Panel15.Controls.Add(Me.RadioButton3)
        Me.Panel15.Controls.Add(Me.RadioButton13)
        Me.Panel15.Controls.Add(Me.RadioButton12)
        Me.Panel15.Location = New System.Drawing.Point(0, 36)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(504, 56)
        Me.Panel15.TabIndex = 2
        '
        'IcImageBox20
        '
        Me.IcImageBox20.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox20.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox20.Location = New System.Drawing.Point(400, 24)
        Me.IcImageBox20.Name = "IcImageBox20"
        Me.IcImageBox20.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox20.TabIndex = 0
        Me.IcImageBox20.TabStop = False
        Me.IcImageBox20.Text = "IcImageBox20"
        '
        'IcImageBox19
        '
        Me.IcImageBox19.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox19.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox19.Location = New System.Drawing.Point(340, 24)
        Me.IcImageBox19.Name = "IcImageBox19"
        Me.IcImageBox19.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox19.TabIndex = 0
        Me.IcImageBox19.TabStop = False
        Me.IcImageBox19.Text = "IcImageBox19"
        '
        'IcImageBox18
        '
        Me.IcImageBox18.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox18.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox18.Location = New System.Drawing.Point(316, 24)
        Me.IcImageBox18.Name = "IcImageBox18"
        Me.IcImageBox18.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox18.TabIndex = 0
        Me.IcImageBox18.TabStop = False
        Me.IcImageBox18.Text = "IcImageBox18"
        '
        'IcImageBox17
        '
        Me.IcImageBox17.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox17.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox17.Location = New System.Drawing.Point(292, 24)
        Me.IcImageBox17.Name = "IcImageBox17"
        Me.IcImageBox17.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox17.TabIndex = 0
        Me.IcImageBox17.TabStop = False
        Me.IcImageBox17.Text = "IcImageBox17"
        '
        'IcImageBox16
        '
        Me.IcImageBox16.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox16.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox16.Location = New System.Drawing.Point(268, 24)
        Me.IcImageBox16.Name = "IcImageBox16"
        Me.IcImageBox16.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox16.TabIndex = 0
        Me.IcImageBox16.TabStop = False
        Me.IcImageBox16.Text = "IcImageBox16"
        '
        'IcImageBox15
        '
        Me.IcImageBox15.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox15.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox15.Location = New System.Drawing.Point(212, 24)
        Me.IcImageBox15.Name = "IcImageBox15"
        Me.IcImageBox15.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox15.TabIndex = 0
        Me.IcImageBox15.TabStop = False
        Me.IcImageBox15.Text = "IcImageBox15"
        '
        'IcImageBox14
        '
        Me.IcImageBox14.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox14.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox14.Location = New System.Drawing.Point(188, 24)
        Me.IcImageBox14.Name = "IcImageBox14"
        Me.IcImageBox14.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox14.TabIndex = 0
        Me.IcImageBox14.TabStop = False
        Me.IcImageBox14.Text = "IcImageBox14"
        '
        'IcImageBox13
        '
        Me.IcImageBox13.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox13.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox13.Location = New System.Drawing.Point(164, 24)
        Me.IcImageBox13.Name = "IcImageBox13"
        Me.IcImageBox13.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox13.TabIndex = 0
        Me.IcImageBox13.TabStop = False
        Me.IcImageBox13.Text = "IcImageBox13"
        '
        'IcImageBox12
        '
        Me.IcImageBox12.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox12.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox12.Location = New System.Drawing.Point(108, 24)
        Me.IcImageBox12.Name = "IcImageBox12"
        Me.IcImageBox12.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox12.TabIndex = 0
        Me.IcImageBox12.TabStop = False
        Me.IcImageBox12.Text = "IcImageBox12"
        '
        'IcImageBox11
        '
        Me.IcImageBox11.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox11.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox11.Location = New System.Drawing.Point(84, 24)
        Me.IcImageBox11.Name = "IcImageBox11"
        Me.IcImageBox11.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox11.TabIndex = 0
        Me.IcImageBox11.TabStop = False
        Me.IcImageBox11.Text = "IcImageBox11"
        '
        'IcImageBox10
        '
        Me.IcImageBox10.Image = Global.ralvotra.My.Resources.Resources.view
        Me.IcImageBox10.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox10.Location = New System.Drawing.Point(28, 24)
        Me.IcImageBox10.Name = "IcImageBox10"
        Me.IcImageBox10.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox10.TabIndex = 0
        Me.IcImageBox10.TabStop = False
        Me.IcImageBox10.Text = "IcImageBox10"
        '
        'NumericUpDown7
        '
        Me.NumericUpDown7.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown7.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown7.Location = New System.Drawing.Point(428, 26)
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.NumericUpDown7.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.ReadOnly = True
        Me.NumericUpDown7.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown7.TabIndex = 6
        Me.NumericUpDown7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown7.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'RadioButton30
        '
        Me.RadioButton30.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton30.Location = New System.Drawing.Point(384, 28)
        Me.RadioButton30.Name = "RadioButton30"
        Me.RadioButton30.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton30.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "text|10"
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(388, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label2"
        '
        'RadioButton4
        '
        Me.RadioButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton4.Location = New System.Drawing.Point(68, 28)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton4.TabIndex = 2
        '
        'RadioButton3
        '
        Me.RadioButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton3.Location = New System.Drawing.Point(12, 28)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton3.TabIndex = 1
        '
        'RadioButton13
        '
        Me.RadioButton13.Location = New System.Drawing.Point(148, 28)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton13.TabIndex = 3
        '
        'RadioButton12
        '
        Me.RadioButton12.Location = New System.Drawing.Point(252, 28)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(16, 16)
        Me.RadioButton12.TabIndex = 4
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label48)
        Me.Panel4.Controls.Add(Me.RadioButton9)
        Me.Panel4.Controls.Add(Me.RadioButton8)
        Me.Panel4.Controls.Add(Me.RadioButton7)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Location = New System.Drawing.Point(0, 208)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(504, 52)
        Me.Panel4.TabIndex = 5
        '
        'Label48
        '
        Me.Label48.AccessibleDescription = "text|38"
        Me.Label48.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label48.Location = New System.Drawing.Point(136, 24)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(52, 16)
        Me.Label48.TabIndex = 3
        Me.Label48.Text = "Label48"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RadioButton9
        '
        Me.RadioButton9.AccessibleDescription = ""
        Me.RadioButton9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton9.Location = New System.Drawing.Point(236, 24)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton9.TabIndex = 5
        Me.RadioButton9.Text = "2"
        '
        'RadioButton8
        '
        Me.RadioButton8.AccessibleDescription = ""
        Me.RadioButton8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton8.Location = New System.Drawing.Point(192, 24)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton8.TabIndex = 4
        Me.RadioButton8.Text = "1"
        '
        'RadioButton7
        '
        Me.RadioButton7.AccessibleDescription = "text|13"
        Me.RadioButton7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton7.Location = New System.Drawing.Point(12, 24)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(96, 16)
        Me.RadioButton7.TabIndex = 2
        Me.RadioButton7.Text = "RadioButton7"
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = "text|12"
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(4, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(388, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.RadioButton18)
        Me.Panel5.Controls.Add(Me.RadioButton17)
        Me.Panel5.Controls.Add(Me.RadioButton15)
        Me.Panel5.Controls.Add(Me.RadioButton14)
        Me.Panel5.Controls.Add(Me.Label13)
        Me.Panel5.Controls.Add(Me.Label12)
        Me.Panel5.Controls.Add(Me.RadioButton16)
        Me.Panel5.Location = New System.Drawing.Point(0, 152)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(504, 52)
        Me.Panel5.TabIndex = 4
        '
        'RadioButton18
        '
        Me.RadioButton18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton18.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton18.Location = New System.Drawing.Point(324, 24)
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton18.TabIndex = 7
        Me.RadioButton18.Text = "4"
        '
        'RadioButton17
        '
        Me.RadioButton17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton17.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton17.Location = New System.Drawing.Point(280, 24)
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton17.TabIndex = 6
        Me.RadioButton17.Text = "3"
        '
        'RadioButton15
        '
        Me.RadioButton15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton15.Location = New System.Drawing.Point(236, 24)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton15.TabIndex = 5
        Me.RadioButton15.Text = "2"
        '
        'RadioButton14
        '
        Me.RadioButton14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton14.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton14.Location = New System.Drawing.Point(192, 24)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton14.TabIndex = 4
        Me.RadioButton14.Text = "1"
        '
        'Label13
        '
        Me.Label13.AccessibleDescription = "text|38"
        Me.Label13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label13.Location = New System.Drawing.Point(136, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 16)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Label13"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.AccessibleDescription = "text|36"
        Me.Label12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label12.Location = New System.Drawing.Point(4, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(388, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Label12"
        '
        'RadioButton16
        '
        Me.RadioButton16.AccessibleDescription = "text|37"
        Me.RadioButton16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton16.Location = New System.Drawing.Point(12, 24)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(96, 16)
        Me.RadioButton16.TabIndex = 2
        Me.RadioButton16.Text = "RadioButton16"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.RadioButton22)
        Me.Panel14.Controls.Add(Me.RadioButton25)
        Me.Panel14.Controls.Add(Me.RadioButton26)
        Me.Panel14.Controls.Add(Me.RadioButton27)
        Me.Panel14.Controls.Add(Me.Label46)
        Me.Panel14.Controls.Add(Me.RadioButton28)
        Me.Panel14.Controls.Add(Me.Label44)
        Me.Panel14.Location = New System.Drawing.Point(0, 96)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(504, 52)
        Me.Panel14.TabIndex = 3
        '
        'RadioButton22
        '
        Me.RadioButton22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton22.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton22.Location = New System.Drawing.Point(324, 24)
        Me.RadioButton22.Name = "RadioButton22"
        Me.RadioButton22.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton22.TabIndex = 7
        Me.RadioButton22.Text = "4"
        '
        'RadioButton25
        '
        Me.RadioButton25.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton25.Location = New System.Drawing.Point(280, 24)
        Me.RadioButton25.Name = "RadioButton25"
        Me.RadioButton25.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton25.TabIndex = 6
        Me.RadioButton25.Text = "3"
        '
        'RadioButton26
        '
        Me.RadioButton26.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton26.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton26.Location = New System.Drawing.Point(236, 24)
        Me.RadioButton26.Name = "RadioButton26"
        Me.RadioButton26.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton26.TabIndex = 5
        Me.RadioButton26.Text = "2"
        '
        'RadioButton27
        '
        Me.RadioButton27.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton27.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton27.Location = New System.Drawing.Point(192, 24)
        Me.RadioButton27.Name = "RadioButton27"
        Me.RadioButton27.Size = New System.Drawing.Size(40, 16)
        Me.RadioButton27.TabIndex = 4
        Me.RadioButton27.Text = "1"
        '
        'Label46
        '
        Me.Label46.AccessibleDescription = "text|76"
        Me.Label46.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label46.Location = New System.Drawing.Point(4, 4)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(388, 16)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Label46"
        '
        'RadioButton28
        '
        Me.RadioButton28.AccessibleDescription = "text|77"
        Me.RadioButton28.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton28.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton28.Location = New System.Drawing.Point(12, 24)
        Me.RadioButton28.Name = "RadioButton28"
        Me.RadioButton28.Size = New System.Drawing.Size(96, 16)
        Me.RadioButton28.TabIndex = 2
        Me.RadioButton28.Text = "RadioButton28"
        '
        'Label44
        '
        Me.Label44.AccessibleDescription = "text|78"
        Me.Label44.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label44.Location = New System.Drawing.Point(136, 24)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(56, 16)
        Me.Label44.TabIndex = 3
        Me.Label44.Text = "Label44"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Gray
        Me.Label18.Location = New System.Drawing.Point(8, 32)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(496, 1)
        Me.Label18.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Location = New System.Drawing.Point(32, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(472, 16)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Label19"
        '
        'IcPanel2
        '
        Me.IcPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.IcPanel2.Controls.Add(Me.SPanel1)
        Me.IcPanel2.Controls.Add(Me.SFrameLabel3)
        Me.IcPanel2.Controls.Add(Me.SSlider1)
        Me.IcPanel2.Controls.Add(Me.UcMsgTextBox4)
        Me.IcPanel2.Controls.Add(Me.RadioButton11)
        Me.IcPanel2.Controls.Add(Me.RadioButton10)
        Me.IcPanel2.Controls.Add(Me.Label9)
        Me.IcPanel2.Controls.Add(Me.Label8)
        Me.IcPanel2.Controls.Add(Me.SButton6)
        Me.IcPanel2.Controls.Add(Me.UcMsgTextBox2)
        Me.IcPanel2.Controls.Add(Me.SButton9)
        Me.IcPanel2.Controls.Add(Me.SFrameLabel5)
        Me.IcPanel2.Controls.Add(Me.Label7)
        Me.IcPanel2.Controls.Add(Me.Label6)
        Me.IcPanel2.Controls.Add(Me.SFrameLabel4)
        Me.IcPanel2.Controls.Add(Me.UcJoystick1)
        Me.IcPanel2.Controls.Add(Me.UcMsgTextBox3)
        Me.IcPanel2.Location = New System.Drawing.Point(8, 72)
        Me.IcPanel2.Name = "IcPanel2"
        Me.IcPanel2.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.IcPanel2.Size = New System.Drawing.Size(792, 472)
        Me.IcPanel2.TabIndex = 183
        Me.IcPanel2.Visible = False
        '
        'SPanel1
        '
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel1.Controls.Add(Me.NumericUpDown9)
        Me.SPanel1.Controls.Add(Me.Label24)
        Me.SPanel1.Controls.Add(Me.SComboBox2)
        Me.SPanel1.Controls.Add(Me.NumericUpDown3)
        Me.SPanel1.Controls.Add(Me.Label47)
        Me.SPanel1.Controls.Add(Me.Label25)
        Me.SPanel1.Controls.Add(Me.SComboBox1)
        Me.SPanel1.Controls.Add(Me.SComboBox4)
        Me.SPanel1.Controls.Add(Me.Label45)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(552, 284)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(232, 152)
        Me.SPanel1.TabIndex = 21
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown9.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown9.Location = New System.Drawing.Point(72, 64)
        Me.NumericUpDown9.Maximum = New Decimal(New Integer() {210, 0, 0, 0})
        Me.NumericUpDown9.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.ReadOnly = True
        Me.NumericUpDown9.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown9.TabIndex = 5
        Me.NumericUpDown9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown9.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown9.Visible = False
        '
        'Label24
        '
        Me.Label24.AccessibleDescription = "text|80"
        Me.Label24.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label24.Location = New System.Drawing.Point(8, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(64, 16)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Label24"
        '
        'SComboBox2
        '
        Me.SComboBox2.AccessibleDescription = ""
        Me.SComboBox2.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox2.Location = New System.Drawing.Point(72, 92)
        Me.SComboBox2.Name = "SComboBox2"
        Me.SComboBox2.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox2.SuspendEvents = False
        Me.SComboBox2.TabIndex = 7
        Me.SComboBox2.Visible = False
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown3.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown3.Location = New System.Drawing.Point(72, 8)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.ReadOnly = True
        Me.NumericUpDown3.Size = New System.Drawing.Size(44, 20)
        Me.NumericUpDown3.TabIndex = 1
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label47
        '
        Me.Label47.AccessibleDescription = ""
        Me.Label47.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label47.Location = New System.Drawing.Point(8, 96)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(64, 16)
        Me.Label47.TabIndex = 6
        Me.Label47.Text = "Label47"
        Me.Label47.Visible = False
        '
        'Label25
        '
        Me.Label25.AccessibleDescription = "text|82"
        Me.Label25.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label25.Location = New System.Drawing.Point(8, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(64, 16)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Label25"
        '
        'SComboBox1
        '
        Me.SComboBox1.AccessibleDescription = ""
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(72, 64)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 5
        Me.SComboBox1.Visible = False
        '
        'SComboBox4
        '
        Me.SComboBox4.AccessibleDescription = "combo|81"
        Me.SComboBox4.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox4.Enabled = False
        Me.SComboBox4.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox4.Location = New System.Drawing.Point(72, 36)
        Me.SComboBox4.Name = "SComboBox4"
        Me.SComboBox4.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox4.SuspendEvents = False
        Me.SComboBox4.TabIndex = 3
        '
        'Label45
        '
        Me.Label45.AccessibleDescription = ""
        Me.Label45.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label45.Location = New System.Drawing.Point(8, 68)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(64, 16)
        Me.Label45.TabIndex = 4
        Me.Label45.Text = "Label45"
        Me.Label45.Visible = False
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.AccessibleDescription = "text|79"
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(552, 264)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(232, 16)
        Me.SFrameLabel3.TabIndex = 20
        Me.SFrameLabel3.Text = "SFrameLabel3"
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SSlider1
        '
        Me.SSlider1.BackColor = System.Drawing.Color.DimGray
        Me.SSlider1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SSlider1.Location = New System.Drawing.Point(636, 26)
        Me.SSlider1.Maximum = 11
        Me.SSlider1.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.SSlider1.MetalLook = False
        Me.SSlider1.Minimum = 1
        Me.SSlider1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.SSlider1.Name = "SSlider1"
        Me.SSlider1.Size = New System.Drawing.Size(144, 20)
        Me.SSlider1.TabIndex = 12
        Me.SSlider1.TickFrequency = 1
        Me.SSlider1.Value = 9
        '
        'UcMsgTextBox4
        '
        Me.UcMsgTextBox4.AccessibleDescription = "text|33"
        Me.UcMsgTextBox4.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox4.Location = New System.Drawing.Point(560, 188)
        Me.UcMsgTextBox4.Name = "UcMsgTextBox4"
        Me.UcMsgTextBox4.Size = New System.Drawing.Size(224, 72)
        Me.UcMsgTextBox4.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox4.TabIndex = 17
        '
        'RadioButton11
        '
        Me.RadioButton11.AccessibleDescription = "text|32"
        Me.RadioButton11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton11.Location = New System.Drawing.Point(568, 168)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(216, 16)
        Me.RadioButton11.TabIndex = 16
        Me.RadioButton11.Text = "RadioButton11"
        '
        'RadioButton10
        '
        Me.RadioButton10.AccessibleDescription = "text|31"
        Me.RadioButton10.Checked = True
        Me.RadioButton10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton10.Location = New System.Drawing.Point(568, 148)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(216, 16)
        Me.RadioButton10.TabIndex = 15
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "RadioButton10"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = "text|30"
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(560, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(224, 16)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Label9"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = "text|28"
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(560, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 16)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "Label8"
        '
        'SButton6
        '
        Me.SButton6.AccessibleDescription = "text|25"
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = 0
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton6.Frozen = False
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(464, 28)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(72, 24)
        Me.SButton6.TabIndex = 4
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        '
        'UcMsgTextBox2
        '
        Me.UcMsgTextBox2.AccessibleDescription = "text|26"
        Me.UcMsgTextBox2.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox2.Location = New System.Drawing.Point(12, 444)
        Me.UcMsgTextBox2.Name = "UcMsgTextBox2"
        Me.UcMsgTextBox2.Size = New System.Drawing.Size(776, 24)
        Me.UcMsgTextBox2.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox2.TabIndex = 6
        '
        'SButton9
        '
        Me.SButton9.AccessibleDescription = "text|24"
        Me.SButton9.BackColor = System.Drawing.Color.DimGray
        Me.SButton9.CheckBoxStyle = 0
        Me.SButton9.Checked = False
        Me.SButton9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton9.Frozen = False
        Me.SButton9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton9.Location = New System.Drawing.Point(388, 28)
        Me.SButton9.Name = "SButton9"
        Me.SButton9.Size = New System.Drawing.Size(72, 24)
        Me.SButton9.TabIndex = 3
        Me.SButton9.Text = "SButton9"
        Me.SButton9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton9.UseVisualStyleBackColor = False
        '
        'SFrameLabel5
        '
        Me.SFrameLabel5.AccessibleDescription = "text|23"
        Me.SFrameLabel5.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel5.Location = New System.Drawing.Point(552, 8)
        Me.SFrameLabel5.Name = "SFrameLabel5"
        Me.SFrameLabel5.Size = New System.Drawing.Size(232, 16)
        Me.SFrameLabel5.TabIndex = 10
        Me.SFrameLabel5.Text = "SFrameLabel5"
        Me.SFrameLabel5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gray
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(104, 30)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(276, 20)
        Me.Label7.TabIndex = 2
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = "text|27"
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(16, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Label6"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel4
        '
        Me.SFrameLabel4.AccessibleDescription = "text|22"
        Me.SFrameLabel4.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel4.Location = New System.Drawing.Point(8, 8)
        Me.SFrameLabel4.Name = "SFrameLabel4"
        Me.SFrameLabel4.Size = New System.Drawing.Size(536, 16)
        Me.SFrameLabel4.TabIndex = 0
        Me.SFrameLabel4.Text = "SFrameLabel4"
        Me.SFrameLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcJoystick1
        '
        Me.UcJoystick1.BackColor = System.Drawing.Color.DimGray
        Me.UcJoystick1.Location = New System.Drawing.Point(12, 64)
        Me.UcJoystick1.Name = "UcJoystick1"
        Me.UcJoystick1.Size = New System.Drawing.Size(528, 372)
        Me.UcJoystick1.TabIndex = 5
        '
        'UcMsgTextBox3
        '
        Me.UcMsgTextBox3.AccessibleDescription = "text|29"
        Me.UcMsgTextBox3.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox3.Location = New System.Drawing.Point(560, 52)
        Me.UcMsgTextBox3.Name = "UcMsgTextBox3"
        Me.UcMsgTextBox3.Size = New System.Drawing.Size(231, 72)
        Me.UcMsgTextBox3.Style = lanradex.ucMsgTextBox.StyleEnum.INFORMATION
        Me.UcMsgTextBox3.TabIndex = 13
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = Global.ralvotra.My.Resources.Resources.setup
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.StretchImage
        Me.IcImageBox1.Location = New System.Drawing.Point(12, 12)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fSetup
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(810, 588)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.SButton5)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.UcMenuBar1)
        Me.Controls.Add(Me.icPanel1)
        Me.Controls.Add(Me.IcPanel2)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fSetup"
        Me.icPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel9.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel18.ResumeLayout(False)
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel16.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.IcPanel2.ResumeLayout(False)
        Me.SPanel1.ResumeLayout(False)
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
