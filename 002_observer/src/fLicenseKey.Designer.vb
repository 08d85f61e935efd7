<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLicenseKey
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLicenseKey))
        Me.TextBox2 = New lanradex.icNoPasteTextBox()
        Me.TextBox3 = New lanradex.icNoPasteTextBox()
        Me.TextBox4 = New lanradex.icNoPasteTextBox()
        Me.TextBox5 = New lanradex.icNoPasteTextBox()
        Me.TextBox6 = New lanradex.icNoPasteTextBox()
        Me.SButton1 = New telmevia.sButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox1 = New lanradex.icNoPasteTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox7 = New lanradex.icNoPasteTextBox()
        Me.FrameLabel2 = New telmevia.sFrameLabel()
        Me.FrameLabel1 = New telmevia.sFrameLabel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SButton2 = New telmevia.sButton()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New lanradex.icNoPasteTextBox()
        Me.TextBox10 = New lanradex.icNoPasteTextBox()
        Me.TextBox11 = New lanradex.icNoPasteTextBox()
        Me.TextBox12 = New lanradex.icNoPasteTextBox()
        Me.TextBox13 = New lanradex.icNoPasteTextBox()
        Me.TextBox14 = New lanradex.icNoPasteTextBox()
        Me.TextBox15 = New lanradex.icNoPasteTextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.SButton4 = New telmevia.sButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.SButton5 = New telmevia.sButton()
        Me.UcMsgTextBox2 = New lanradex.ucMsgTextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.UcMsgTextBox3 = New lanradex.ucMsgTextBox()
        Me.SButton6 = New telmevia.sButton()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.SuspendLayout()
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.LightGray
        Me.TextBox2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox2.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox2.Location = New System.Drawing.Point(60, 64)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(52, 20)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.LightGray
        Me.TextBox3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox3.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox3.Location = New System.Drawing.Point(128, 64)
        Me.TextBox3.MaxLength = 5
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(52, 20)
        Me.TextBox3.TabIndex = 6
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.LightGray
        Me.TextBox4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox4.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox4.Location = New System.Drawing.Point(196, 64)
        Me.TextBox4.MaxLength = 5
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(52, 20)
        Me.TextBox4.TabIndex = 8
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.LightGray
        Me.TextBox5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox5.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox5.Location = New System.Drawing.Point(264, 64)
        Me.TextBox5.MaxLength = 5
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(52, 20)
        Me.TextBox5.TabIndex = 10
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.LightGray
        Me.TextBox6.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox6.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox6.Location = New System.Drawing.Point(332, 64)
        Me.TextBox6.MaxLength = 5
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(52, 20)
        Me.TextBox6.TabIndex = 12
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|4"
        Me.SButton1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(300, 468)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 104
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(116, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(8, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(184, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(8, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(252, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(8, 16)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "-"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(320, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(8, 16)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(16, 64)
        Me.TextBox1.MaxLength = 2
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(28, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(48, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(8, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "-"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(388, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(8, 16)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "-"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.Color.LightGray
        Me.TextBox7.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox7.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox7.Location = New System.Drawing.Point(400, 64)
        Me.TextBox7.MaxLength = 5
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(52, 20)
        Me.TextBox7.TabIndex = 14
        '
        'FrameLabel2
        '
        Me.FrameLabel2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.FrameLabel2.ForeColor = System.Drawing.Color.White
        Me.FrameLabel2.Location = New System.Drawing.Point(8, 448)
        Me.FrameLabel2.Name = "FrameLabel2"
        Me.FrameLabel2.Size = New System.Drawing.Size(444, 16)
        Me.FrameLabel2.TabIndex = 100
        Me.FrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameLabel1
        '
        Me.FrameLabel1.AccessibleDescription = "text|3"
        Me.FrameLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.FrameLabel1.ForeColor = System.Drawing.Color.White
        Me.FrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.FrameLabel1.Name = "FrameLabel1"
        Me.FrameLabel1.Size = New System.Drawing.Size(444, 16)
        Me.FrameLabel1.TabIndex = 1
        Me.FrameLabel1.Text = "FrameLabel1"
        Me.FrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = "text|2"
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(40, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Label7"
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|5"
        Me.SButton2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(380, 468)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 105
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.Color.DarkGray
        Me.TextBox8.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox8.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox8.Location = New System.Drawing.Point(16, 116)
        Me.TextBox8.MaxLength = 16
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(164, 20)
        Me.TextBox8.TabIndex = 21
        '
        'TextBox9
        '
        Me.TextBox9.BackColor = System.Drawing.Color.LightGray
        Me.TextBox9.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox9.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox9.Location = New System.Drawing.Point(400, 168)
        Me.TextBox9.MaxLength = 5
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(52, 20)
        Me.TextBox9.TabIndex = 43
        '
        'TextBox10
        '
        Me.TextBox10.BackColor = System.Drawing.Color.LightGray
        Me.TextBox10.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox10.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox10.Location = New System.Drawing.Point(16, 168)
        Me.TextBox10.MaxLength = 2
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(28, 20)
        Me.TextBox10.TabIndex = 31
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = System.Drawing.Color.LightGray
        Me.TextBox11.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox11.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox11.Location = New System.Drawing.Point(332, 168)
        Me.TextBox11.MaxLength = 5
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(52, 20)
        Me.TextBox11.TabIndex = 41
        '
        'TextBox12
        '
        Me.TextBox12.BackColor = System.Drawing.Color.LightGray
        Me.TextBox12.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox12.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox12.Location = New System.Drawing.Point(264, 168)
        Me.TextBox12.MaxLength = 5
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(52, 20)
        Me.TextBox12.TabIndex = 39
        '
        'TextBox13
        '
        Me.TextBox13.BackColor = System.Drawing.Color.LightGray
        Me.TextBox13.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox13.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox13.Location = New System.Drawing.Point(196, 168)
        Me.TextBox13.MaxLength = 5
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(52, 20)
        Me.TextBox13.TabIndex = 37
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = System.Drawing.Color.LightGray
        Me.TextBox14.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox14.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox14.Location = New System.Drawing.Point(128, 168)
        Me.TextBox14.MaxLength = 5
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(52, 20)
        Me.TextBox14.TabIndex = 35
        '
        'TextBox15
        '
        Me.TextBox15.BackColor = System.Drawing.Color.LightGray
        Me.TextBox15.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox15.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox15.Location = New System.Drawing.Point(60, 168)
        Me.TextBox15.MaxLength = 5
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(52, 20)
        Me.TextBox15.TabIndex = 33
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(388, 172)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(8, 16)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "-"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(48, 172)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(8, 16)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "-"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(320, 172)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(8, 16)
        Me.Label13.TabIndex = 40
        Me.Label13.Text = "-"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(252, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(8, 16)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "-"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(184, 172)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(8, 16)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "-"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(116, 172)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(8, 16)
        Me.Label16.TabIndex = 34
        Me.Label16.Text = "-"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcMsgTextBox1
        '
        Me.UcMsgTextBox1.AccessibleDescription = "text|10"
        Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox1.Location = New System.Drawing.Point(16, 256)
        Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
        Me.UcMsgTextBox1.Size = New System.Drawing.Size(436, 80)
        Me.UcMsgTextBox1.Style = 1
        Me.UcMsgTextBox1.TabIndex = 47
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|6"
        Me.SFrameLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 92)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(444, 16)
        Me.SFrameLabel1.TabIndex = 20
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|7"
        Me.SFrameLabel2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(8, 144)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(444, 16)
        Me.SFrameLabel2.TabIndex = 30
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton4
        '
        Me.SButton4.AccessibleDescription = "text|8"
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.ForeColor = System.Drawing.Color.White
        Me.SButton4.Frozen = False
        Me.SButton4.Image = CType(resources.GetObject("SButton4.Image"), System.Drawing.Image)
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(16, 220)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(72, 24)
        Me.SButton4.TabIndex = 45
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = "text|9"
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(92, 224)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(372, 16)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Label8"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = "text|11"
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label9.Location = New System.Drawing.Point(16, 384)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 16)
        Me.Label9.TabIndex = 50
        Me.Label9.Text = "Label9"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = "text|12"
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label10.Location = New System.Drawing.Point(16, 408)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(104, 16)
        Me.Label10.TabIndex = 52
        Me.Label10.Text = "Label10"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AccessibleDescription = "text|13"
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(16, 432)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(104, 16)
        Me.Label17.TabIndex = 54
        Me.Label17.Text = "Label17"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkLabel1
        '
        Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.LinkLabel1.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel1.Location = New System.Drawing.Point(120, 384)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(84, 16)
        Me.LinkLabel1.TabIndex = 51
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "www.nortevio.example"
        Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
        '
        'LinkLabel2
        '
        Me.LinkLabel2.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.LinkLabel2.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.Location = New System.Drawing.Point(120, 408)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(200, 16)
        Me.LinkLabel2.TabIndex = 53
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "www.nortevio.example/supportactivation.php"
        Me.LinkLabel2.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
        '
        'LinkLabel3
        '
        Me.LinkLabel3.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.LinkLabel3.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel3.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel3.Location = New System.Drawing.Point(120, 432)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(112, 16)
        Me.LinkLabel3.TabIndex = 55
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "support@nortevio.example"
        Me.LinkLabel3.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
        '
        'SButton5
        '
        Me.SButton5.AccessibleDescription = "text|14"
        Me.SButton5.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.ForeColor = System.Drawing.Color.White
        Me.SButton5.Frozen = False
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.Location = New System.Drawing.Point(220, 468)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(72, 24)
        Me.SButton5.TabIndex = 103
        Me.SButton5.Text = "SButton5"
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'UcMsgTextBox2
        '
        Me.UcMsgTextBox2.AccessibleDescription = "text|15"
        Me.UcMsgTextBox2.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox2.Location = New System.Drawing.Point(204, 12)
        Me.UcMsgTextBox2.Name = "UcMsgTextBox2"
        Me.UcMsgTextBox2.Size = New System.Drawing.Size(248, 24)
        Me.UcMsgTextBox2.Style = 1
        Me.UcMsgTextBox2.TabIndex = 1
        Me.UcMsgTextBox2.Visible = False
        '
        'Label18
        '
        Me.Label18.AccessibleDescription = "text|19"
        Me.Label18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Location = New System.Drawing.Point(192, 120)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(260, 16)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Label18"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.AccessibleDescription = "text|20"
        Me.Label19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label19.Location = New System.Drawing.Point(16, 196)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(296, 16)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Label19"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.AccessibleDescription = ""
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label20.Location = New System.Drawing.Point(312, 196)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(144, 16)
        Me.Label20.TabIndex = 44
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcMsgTextBox3
        '
        Me.UcMsgTextBox3.AccessibleDescription = "text|23"
        Me.UcMsgTextBox3.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox3.Location = New System.Drawing.Point(14, 336)
        Me.UcMsgTextBox3.Name = "UcMsgTextBox3"
        Me.UcMsgTextBox3.Size = New System.Drawing.Size(436, 44)
        Me.UcMsgTextBox3.Style = 2
        Me.UcMsgTextBox3.TabIndex = 48
        '
        'SButton6
        '
        Me.SButton6.AccessibleDescription = "tip|24"
        Me.SButton6.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = 0
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.ForeColor = System.Drawing.Color.Lime
        Me.SButton6.Frozen = False
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(20, 468)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(108, 24)
        Me.SButton6.TabIndex = 102
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.Resources.menu6
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fLicenseKey
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton2
        Me.ClientSize = New System.Drawing.Size(464, 500)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.SButton6)
        Me.Controls.Add(Me.UcMsgTextBox3)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.UcMsgTextBox2)
        Me.Controls.Add(Me.SButton5)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.UcMsgTextBox1)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox13)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.TextBox8)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.FrameLabel2)
        Me.Controls.Add(Me.FrameLabel1)
        Me.Controls.Add(Me.TextBox7)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox6)
        Me.Controls.Add(Me.TextBox5)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SButton1)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLicenseKey"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fLicenseKey"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox3 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox4 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox5 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox6 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox1 As lanradex.icNoPasteTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox7 As lanradex.icNoPasteTextBox
    Friend WithEvents FrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents FrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox10 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox11 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox12 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox13 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox14 As lanradex.icNoPasteTextBox
    Friend WithEvents TextBox15 As lanradex.icNoPasteTextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents UcMsgTextBox2 As lanradex.ucMsgTextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents UcMsgTextBox3 As lanradex.ucMsgTextBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents SButton6 As telmevia.sButton
End Class
