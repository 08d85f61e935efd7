Partial Class fLiveView
    Inherits telmevia.fSkin

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLiveView))
        '
        'UcLiveViewer21
        '
        Me.UcLiveViewer21.DrawRelativeRange = 10000
        Me.UcLiveViewer21.FooterVisible = False
        Me.UcLiveViewer21.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer21.Name = "UcLiveViewer21"
        Me.UcLiveViewer21.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer21.TabIndex = 0
        Me.UcLiveViewer21.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.IcImageBox8)
        Me.Panel3.Controls.Add(Me.SPanel4)
        Me.Panel3.Controls.Add(Me.SPanel3)
        Me.Panel3.Controls.Add(Me.SPanel1)
        Me.Panel3.Controls.Add(Me.UcPanelButton21)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Controls.Add(Me.UcPanelButton8)
        Me.Panel3.Controls.Add(Me.UcPanelButton5)
        Me.Panel3.Controls.Add(Me.UcPanelButton4)
        Me.Panel3.Controls.Add(Me.SPanel5)
        Me.Panel3.Controls.Add(Me.SPanel2)
        Me.Panel3.Controls.Add(Me.SPanel6)
        Me.Panel3.Location = New System.Drawing.Point(832, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(194, 600)
        Me.Panel3.TabIndex = 2
        '
        'IcImageBox8
        '
        Me.IcImageBox8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox8.Image = CType(resources.GetObject("IcImageBox8.Image"), System.Drawing.Image)
        Me.IcImageBox8.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox8.Location = New System.Drawing.Point(180, 586)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(12, 12)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        '
        'SPanel4
        '
        Me.SPanel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel4.Controls.Add(Me.IcImageBox2)
        Me.SPanel4.Controls.Add(Me.UcPanelButton14)
        Me.SPanel4.Controls.Add(Me.UcOutputs1)
        Me.SPanel4.Controls.Add(Me.Label2)
        Me.SPanel4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel4.Location = New System.Drawing.Point(8, 128)
        Me.SPanel4.Name = "SPanel4"
        Me.SPanel4.Size = New System.Drawing.Size(182, 74)
        Me.SPanel4.TabIndex = 1
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = CType(resources.GetObject("IcImageBox2.Image"), System.Drawing.Image)
        Me.IcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox2.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'UcPanelButton14
        '
        Me.UcPanelButton14.AccessibleDescription = "text|68"
        Me.UcPanelButton14.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton14.CheckBoxStyle = False
        Me.UcPanelButton14.CheckBoxStyleEx = False
        Me.UcPanelButton14.Checked = False
        Me.UcPanelButton14.CheckedEx = 0
        Me.UcPanelButton14.DisabledImage = Nothing
        Me.UcPanelButton14.Image = CType(resources.GetObject("UcPanelButton14.Image"), System.Drawing.Image)
        Me.UcPanelButton14.ImageEx = Nothing
        Me.UcPanelButton14.ImageRatio = 1.25!
        Me.UcPanelButton14.Location = New System.Drawing.Point(148, 4)
        Me.UcPanelButton14.Name = "UcPanelButton14"
        Me.UcPanelButton14.OptionStyle = False
        Me.UcPanelButton14.Size = New System.Drawing.Size(24, 20)
        Me.UcPanelButton14.TabIndex = 1
        '
        'UcOutputs1
        '
        Me.UcOutputs1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcOutputs1.Location = New System.Drawing.Point(4, 28)
        Me.UcOutputs1.Name = "UcOutputs1"
        Me.UcOutputs1.Size = New System.Drawing.Size(168, 42)
        Me.UcOutputs1.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "text|25"
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(28, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SPanel3
        '
        Me.SPanel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel3.Controls.Add(Me.IcImageBox1)
        Me.SPanel3.Controls.Add(Me.UcPresets1)
        Me.SPanel3.Controls.Add(Me.Label1)
        Me.SPanel3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel3.Location = New System.Drawing.Point(8, 4)
        Me.SPanel3.Name = "SPanel3"
        Me.SPanel3.Size = New System.Drawing.Size(182, 116)
        Me.SPanel3.TabIndex = 0
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox1.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'UcPresets1
        '
        Me.UcPresets1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPresets1.Location = New System.Drawing.Point(4, 28)
        Me.UcPresets1.Name = "UcPresets1"
        Me.UcPresets1.SetupText = Nothing
        Me.UcPresets1.Size = New System.Drawing.Size(174, 84)
        Me.UcPresets1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|24"
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(28, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SPanel1
        '
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel1.Controls.Add(Me.IcImageBox3)
        Me.SPanel1.Controls.Add(Me.SSlider1)
        Me.SPanel1.Controls.Add(Me.Label3)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(8, 210)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(182, 46)
        Me.SPanel1.TabIndex = 2
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Image = CType(resources.GetObject("IcImageBox3.Image"), System.Drawing.Image)
        Me.IcImageBox3.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox3.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|38"
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(28, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcPanelButton21
        '
        Me.UcPanelButton21.AccessibleDescription = "text|62"
        Me.UcPanelButton21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton21.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton21.CheckBoxStyle = False
        Me.UcPanelButton21.CheckBoxStyleEx = False
        Me.UcPanelButton21.Checked = False
        Me.UcPanelButton21.CheckedEx = 0
        Me.UcPanelButton21.DisabledImage = CType(resources.GetObject("UcPanelButton21.DisabledImage"), System.Drawing.Image)
        Me.UcPanelButton21.Enabled = False
        Me.UcPanelButton21.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton21.Image = CType(resources.GetObject("UcPanelButton21.Image"), System.Drawing.Image)
        Me.UcPanelButton21.ImageEx = Nothing
        Me.UcPanelButton21.ImageRatio = 1.4!
        Me.UcPanelButton21.Location = New System.Drawing.Point(112, 568)
        Me.UcPanelButton21.Name = "UcPanelButton21"
        Me.UcPanelButton21.OptionStyle = False
        Me.UcPanelButton21.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton21.TabIndex = 33
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.BackColor = System.Drawing.Color.Gray
        Me.Label9.Location = New System.Drawing.Point(20, 560)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(156, 1)
        Me.Label9.TabIndex = 20
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(4, 600)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'UcPanelButton8
        '
        Me.UcPanelButton8.AccessibleDescription = "text|15"
        Me.UcPanelButton8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton8.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton8.CheckBoxStyle = False
        Me.UcPanelButton8.CheckBoxStyleEx = False
        Me.UcPanelButton8.Checked = False
        Me.UcPanelButton8.CheckedEx = 0
        Me.UcPanelButton8.DisabledImage = Nothing
        Me.UcPanelButton8.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton8.Image = CType(resources.GetObject("UcPanelButton8.Image"), System.Drawing.Image)
        Me.UcPanelButton8.ImageEx = Nothing
        Me.UcPanelButton8.ImageRatio = 1.4!
        Me.UcPanelButton8.Location = New System.Drawing.Point(16, 568)
        Me.UcPanelButton8.Name = "UcPanelButton8"
        Me.UcPanelButton8.OptionStyle = False
        Me.UcPanelButton8.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton8.TabIndex = 30
        '
        'UcPanelButton5
        '
        Me.UcPanelButton5.AccessibleDescription = "text|23"
        Me.UcPanelButton5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton5.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton5.CheckBoxStyle = False
        Me.UcPanelButton5.CheckBoxStyleEx = False
        Me.UcPanelButton5.Checked = False
        Me.UcPanelButton5.CheckedEx = 0
        Me.UcPanelButton5.DisabledImage = Nothing
        Me.UcPanelButton5.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton5.Image = CType(resources.GetObject("UcPanelButton5.Image"), System.Drawing.Image)
        Me.UcPanelButton5.ImageEx = Nothing
        Me.UcPanelButton5.ImageRatio = 1.4!
        Me.UcPanelButton5.Location = New System.Drawing.Point(80, 568)
        Me.UcPanelButton5.Name = "UcPanelButton5"
        Me.UcPanelButton5.OptionStyle = False
        Me.UcPanelButton5.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton5.TabIndex = 32
        '
        'UcPanelButton4
        '
        Me.UcPanelButton4.AccessibleDescription = "text|22"
        Me.UcPanelButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton4.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton4.CheckBoxStyle = False
        Me.UcPanelButton4.CheckBoxStyleEx = False
        Me.UcPanelButton4.Checked = False
        Me.UcPanelButton4.CheckedEx = 0
        Me.UcPanelButton4.DisabledImage = Nothing
        Me.UcPanelButton4.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton4.Image = CType(resources.GetObject("UcPanelButton4.Image"), System.Drawing.Image)
        Me.UcPanelButton4.ImageEx = Nothing
        Me.UcPanelButton4.ImageRatio = 1.4!
        Me.UcPanelButton4.Location = New System.Drawing.Point(48, 568)
        Me.UcPanelButton4.Name = "UcPanelButton4"
        Me.UcPanelButton4.OptionStyle = False
        Me.UcPanelButton4.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton4.TabIndex = 31
        '
        'SPanel5
        '
        Me.SPanel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel5.Controls.Add(Me.IcImageBox4)
        Me.SPanel5.Controls.Add(Me.Label6)
        Me.SPanel5.Controls.Add(Me.NumericUpDown1)
        Me.SPanel5.Controls.Add(Me.UcPanelButton24)
        Me.SPanel5.Controls.Add(Me.UcPanelButton23)
        Me.SPanel5.Controls.Add(Me.Label4)
        Me.SPanel5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel5.Location = New System.Drawing.Point(8, 264)
        Me.SPanel5.Name = "SPanel5"
        Me.SPanel5.Size = New System.Drawing.Size(182, 56)
        Me.SPanel5.TabIndex = 9
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Image = CType(resources.GetObject("IcImageBox4.Image"), System.Drawing.Image)
        Me.IcImageBox4.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox4.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = ""
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(88, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "min"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(36, 30)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {720, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 2
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'UcPanelButton24
        '
        Me.UcPanelButton24.AccessibleDescription = "text|76"
        Me.UcPanelButton24.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton24.CheckBoxStyle = False
        Me.UcPanelButton24.CheckBoxStyleEx = False
        Me.UcPanelButton24.Checked = False
        Me.UcPanelButton24.CheckedEx = 0
        Me.UcPanelButton24.DisabledImage = Nothing
        Me.UcPanelButton24.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton24.Image = CType(resources.GetObject("UcPanelButton24.Image"), System.Drawing.Image)
        Me.UcPanelButton24.ImageEx = Nothing
        Me.UcPanelButton24.ImageRatio = 1.5!
        Me.UcPanelButton24.Location = New System.Drawing.Point(116, 28)
        Me.UcPanelButton24.Name = "UcPanelButton24"
        Me.UcPanelButton24.OptionStyle = False
        Me.UcPanelButton24.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton24.TabIndex = 4
        '
        'UcPanelButton23
        '
        Me.UcPanelButton23.AccessibleDescription = "text|75"
        Me.UcPanelButton23.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton23.CheckBoxStyle = False
        Me.UcPanelButton23.CheckBoxStyleEx = False
        Me.UcPanelButton23.Checked = False
        Me.UcPanelButton23.CheckedEx = 0
        Me.UcPanelButton23.DisabledImage = Nothing
        Me.UcPanelButton23.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton23.Image = CType(resources.GetObject("UcPanelButton23.Image"), System.Drawing.Image)
        Me.UcPanelButton23.ImageEx = Nothing
        Me.UcPanelButton23.ImageRatio = 1.5!
        Me.UcPanelButton23.Location = New System.Drawing.Point(4, 28)
        Me.UcPanelButton23.Name = "UcPanelButton23"
        Me.UcPanelButton23.OptionStyle = False
        Me.UcPanelButton23.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton23.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|74"
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(28, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SPanel2
        '
        Me.SPanel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SPanel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel2.Controls.Add(Me.IcImageBox7)
        Me.SPanel2.Controls.Add(Me.UcPanelButton26)
        Me.SPanel2.Controls.Add(Me.SButton1)
        Me.SPanel2.Controls.Add(Me.Label17)
        Me.SPanel2.Controls.Add(Me.UcPanelButton16)
        Me.SPanel2.Controls.Add(Me.Label18)
        Me.SPanel2.Controls.Add(Me.UcPanelButton15)
        Me.SPanel2.Controls.Add(Me.UcPanelButton17)
        Me.SPanel2.Controls.Add(Me.Label19)
        Me.SPanel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel2.Location = New System.Drawing.Point(8, 428)
        Me.SPanel2.Name = "SPanel2"
        Me.SPanel2.Size = New System.Drawing.Size(182, 128)
        Me.SPanel2.TabIndex = 10
        '
        'IcImageBox7
        '
        Me.IcImageBox7.Image = CType(resources.GetObject("IcImageBox7.Image"), System.Drawing.Image)
        Me.IcImageBox7.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox7.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox7.Name = "IcImageBox7"
        Me.IcImageBox7.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox7.TabIndex = 0
        Me.IcImageBox7.TabStop = False
        Me.IcImageBox7.Text = "IcImageBox7"
        '
        'UcPanelButton26
        '
        Me.UcPanelButton26.AccessibleDescription = "text|101"
        Me.UcPanelButton26.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton26.CheckBoxStyle = False
        Me.UcPanelButton26.CheckBoxStyleEx = False
        Me.UcPanelButton26.Checked = False
        Me.UcPanelButton26.CheckedEx = 0
        Me.UcPanelButton26.DisabledImage = Nothing
        Me.UcPanelButton26.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton26.Image = CType(resources.GetObject("UcPanelButton26.Image"), System.Drawing.Image)
        Me.UcPanelButton26.ImageEx = Nothing
        Me.UcPanelButton26.ImageRatio = 1.4!
        Me.UcPanelButton26.Location = New System.Drawing.Point(36, 88)
        Me.UcPanelButton26.Name = "UcPanelButton26"
        Me.UcPanelButton26.OptionStyle = False
        Me.UcPanelButton26.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton26.TabIndex = 4
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|87"
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(72, 92)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 5
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AccessibleDescription = "text|43"
        Me.Label17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label17.Location = New System.Drawing.Point(28, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(152, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Label17"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcPanelButton16
        '
        Me.UcPanelButton16.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton16.CheckBoxStyle = False
        Me.UcPanelButton16.CheckBoxStyleEx = False
        Me.UcPanelButton16.Checked = False
        Me.UcPanelButton16.CheckedEx = 0
        Me.UcPanelButton16.DisabledImage = Nothing
        Me.UcPanelButton16.Image = CType(resources.GetObject("UcPanelButton16.Image"), System.Drawing.Image)
        Me.UcPanelButton16.ImageEx = Nothing
        Me.UcPanelButton16.ImageRatio = 1.2!
        Me.UcPanelButton16.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.UcPanelButton16.Location = New System.Drawing.Point(148, 58)
        Me.UcPanelButton16.Name = "UcPanelButton16"
        Me.UcPanelButton16.OptionStyle = False
        Me.UcPanelButton16.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton16.TabIndex = 2
        '
        'UcPanelButton15
        '
        Me.UcPanelButton15.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton15.CheckBoxStyle = False
        Me.UcPanelButton15.CheckBoxStyleEx = False
        Me.UcPanelButton15.Checked = False
        Me.UcPanelButton15.CheckedEx = 0
        Me.UcPanelButton15.DisabledImage = Nothing
        Me.UcPanelButton15.Image = CType(resources.GetObject("UcPanelButton15.Image"), System.Drawing.Image)
        Me.UcPanelButton15.ImageEx = Nothing
        Me.UcPanelButton15.ImageRatio = 1.2!
        Me.UcPanelButton15.Location = New System.Drawing.Point(148, 30)
        Me.UcPanelButton15.Name = "UcPanelButton15"
        Me.UcPanelButton15.OptionStyle = False
        Me.UcPanelButton15.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton15.TabIndex = 1
        '
        'UcPanelButton17
        '
        Me.UcPanelButton17.AccessibleDescription = "text|46"
        Me.UcPanelButton17.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton17.CheckBoxStyle = False
        Me.UcPanelButton17.CheckBoxStyleEx = False
        Me.UcPanelButton17.Checked = False
        Me.UcPanelButton17.CheckedEx = 0
        Me.UcPanelButton17.DisabledImage = Nothing
        Me.UcPanelButton17.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton17.Image = CType(resources.GetObject("UcPanelButton17.Image"), System.Drawing.Image)
        Me.UcPanelButton17.ImageEx = Nothing
        Me.UcPanelButton17.ImageRatio = 1.4!
        Me.UcPanelButton17.Location = New System.Drawing.Point(4, 88)
        Me.UcPanelButton17.Name = "UcPanelButton17"
        Me.UcPanelButton17.OptionStyle = False
        Me.UcPanelButton17.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton17.TabIndex = 3
        '
        'SPanel6
        '
        Me.SPanel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SPanel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel6.Controls.Add(Me.Label7)
        Me.SPanel6.Controls.Add(Me.UcPanelButton25)
        Me.SPanel6.Controls.Add(Me.UcFunction1)
        Me.SPanel6.Controls.Add(Me.UcPTZ1)
        Me.SPanel6.Controls.Add(Me.Label5)
        Me.SPanel6.Controls.Add(Me.IcImageBox5)
        Me.SPanel6.Controls.Add(Me.IcImageBox6)
        Me.SPanel6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel6.Location = New System.Drawing.Point(8, 384)
        Me.SPanel6.Name = "SPanel6"
        Me.SPanel6.Size = New System.Drawing.Size(182, 172)
        Me.SPanel6.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = ""
        Me.Label7.AutoEllipsis = True
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(105, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(48, 146)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(132, 20)
        Me.Label7.TabIndex = 4
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'UcPanelButton25
        '
        Me.UcPanelButton25.AccessibleDescription = "text|84"
        Me.UcPanelButton25.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPanelButton25.CheckBoxStyle = True
        Me.UcPanelButton25.CheckBoxStyleEx = False
        Me.UcPanelButton25.Checked = False
        Me.UcPanelButton25.CheckedEx = 0
        Me.UcPanelButton25.DisabledImage = CType(resources.GetObject("UcPanelButton25.DisabledImage"), System.Drawing.Image)
        Me.UcPanelButton25.Enabled = False
        Me.UcPanelButton25.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton25.Image = CType(resources.GetObject("UcPanelButton25.Image"), System.Drawing.Image)
        Me.UcPanelButton25.ImageEx = Nothing
        Me.UcPanelButton25.ImageRatio = 1.2!
        Me.UcPanelButton25.Location = New System.Drawing.Point(16, 144)
        Me.UcPanelButton25.Name = "UcPanelButton25"
        Me.UcPanelButton25.OptionStyle = False
        Me.UcPanelButton25.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton25.TabIndex = 3
        '
        'UcFunction1
        '
        Me.UcFunction1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcFunction1.Location = New System.Drawing.Point(122, 4)
        Me.UcFunction1.Name = "UcFunction1"
        Me.UcFunction1.Size = New System.Drawing.Size(42, 20)
        Me.UcFunction1.TabIndex = 1
        '
        'UcPTZ1
        '
        Me.UcPTZ1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.UcPTZ1.Enabled = False
        Me.UcPTZ1.Location = New System.Drawing.Point(15, 28)
        Me.UcPTZ1.Name = "UcPTZ1"
        Me.UcPTZ1.Size = New System.Drawing.Size(152, 115)
        Me.UcPTZ1.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = "text|40"
        Me.Label5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label5.Location = New System.Drawing.Point(28, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(92, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'IcImageBox5
        '
        Me.IcImageBox5.Image = CType(resources.GetObject("IcImageBox5.Image"), System.Drawing.Image)
        Me.IcImageBox5.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox5.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        Me.IcImageBox5.Visible = False
        '
        'IcImageBox6
        '
        Me.IcImageBox6.Image = CType(resources.GetObject("IcImageBox6.Image"), System.Drawing.Image)
        Me.IcImageBox6.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.IcImageBox6.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox6.TabIndex = 0
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        '
        'seektimer
        '
        Me.seektimer.Interval = 500
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'hotimage
        '
        Me.hotimage.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hotimage.Image = CType(resources.GetObject("hotimage.Image"), System.Drawing.Image)
        Me.hotimage.ImageMode = ixleza.icImageBox.ImageModeEnum.ImageCenter
        Me.hotimage.Location = New System.Drawing.Point(1011, 737)
        Me.hotimage.Name = "hotimage"
        Me.hotimage.Size = New System.Drawing.Size(13, 13)
        Me.hotimage.TabIndex = 0
        Me.hotimage.TabStop = False
        Me.hotimage.Visible = False
        '
        'fLiveView
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(1026, 752)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.hotimage)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle2 = telmevia.fSkin.FormStyle.SIZEABLE
        Me.IsDPIAware = True
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1026, 752)
        Me.Name = "fLiveView"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fLiveView"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.IcPanel2.ResumeLayout(False)
        Me.IcPanel3.ResumeLayout(False)
        Me.SPanel7.ResumeLayout(False)
        Me.IcPanel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.SPanel4.ResumeLayout(False)
        Me.SPanel3.ResumeLayout(False)
        Me.SPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPanel5.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPanel2.ResumeLayout(False)
        Me.SPanel6.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
