Partial Class ucDeviceViewer
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucDeviceViewer))
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New lanradex.icDeviceLabel
        Me.Label2 = New lanradex.icDeviceLabel
        Me.Label3 = New lanradex.icDeviceLabel
        Me.Label4 = New lanradex.icDeviceLabel
        Me.Label5 = New lanradex.icDeviceLabel
        Me.Label6 = New lanradex.icDeviceLabel
        Me.Label7 = New lanradex.icDeviceLabel
        Me.Label8 = New lanradex.icDeviceLabel
        Me.Label9 = New lanradex.icDeviceLabel
        Me.Label10 = New lanradex.icDeviceLabel
        Me.Label11 = New lanradex.icDeviceLabel
        Me.Label12 = New lanradex.icDeviceLabel
        Me.Label13 = New lanradex.icDeviceLabel
        Me.Label14 = New lanradex.icDeviceLabel
        Me.Label15 = New lanradex.icDeviceLabel
        Me.Label16 = New lanradex.icDeviceLabel
        Me.Label48 = New lanradex.icDeviceLabel
        Me.Label47 = New lanradex.icDeviceLabel
        Me.Label84 = New lanradex.icDeviceLabel
        Me.Label46 = New lanradex.icDeviceLabel
        Me.Label85 = New lanradex.icDeviceLabel
        Me.Label45 = New lanradex.icDeviceLabel
        Me.Label86 = New lanradex.icDeviceLabel
        Me.Label44 = New lanradex.icDeviceLabel
        Me.Label87 = New lanradex.icDeviceLabel
        Me.Label43 = New lanradex.icDeviceLabel
        Me.Label88 = New lanradex.icDeviceLabel
        Me.Label42 = New lanradex.icDeviceLabel
        Me.Label89 = New lanradex.icDeviceLabel
        Me.Label41 = New lanradex.icDeviceLabel
        Me.Label90 = New lanradex.icDeviceLabel
        Me.Label40 = New lanradex.icDeviceLabel
        Me.Label91 = New lanradex.icDeviceLabel
        Me.Label39 = New lanradex.icDeviceLabel
        Me.Label92 = New lanradex.icDeviceLabel
        Me.Label38 = New lanradex.icDeviceLabel
        Me.Label93 = New lanradex.icDeviceLabel
        Me.Label37 = New lanradex.icDeviceLabel
        Me.Label94 = New lanradex.icDeviceLabel
        Me.Label36 = New lanradex.icDeviceLabel
        Me.Label95 = New lanradex.icDeviceLabel
        Me.Label35 = New lanradex.icDeviceLabel
        Me.Label96 = New lanradex.icDeviceLabel
        Me.Label34 = New lanradex.icDeviceLabel
        Me.Label97 = New lanradex.icDeviceLabel
        Me.Label33 = New lanradex.icDeviceLabel
        Me.Label98 = New lanradex.icDeviceLabel
        Me.Label131 = New lanradex.icDeviceLabel
        Me.Label99 = New lanradex.icDeviceLabel
        Me.Label130 = New lanradex.icDeviceLabel
        Me.Label129 = New lanradex.icDeviceLabel
        Me.Label128 = New lanradex.icDeviceLabel
        Me.Label127 = New lanradex.icDeviceLabel
        Me.Label126 = New lanradex.icDeviceLabel
        Me.Label125 = New lanradex.icDeviceLabel
        Me.Label124 = New lanradex.icDeviceLabel
        Me.Label123 = New lanradex.icDeviceLabel
        Me.Label122 = New lanradex.icDeviceLabel
        Me.Label121 = New lanradex.icDeviceLabel
        Me.Label120 = New lanradex.icDeviceLabel
        Me.Label119 = New lanradex.icDeviceLabel
        Me.Label118 = New lanradex.icDeviceLabel
        Me.Label117 = New lanradex.icDeviceLabel
        Me.Label116 = New lanradex.icDeviceLabel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label17 = New lanradex.icDeviceLabel
        Me.Label18 = New lanradex.icDeviceLabel
        Me.Label19 = New lanradex.icDeviceLabel
        Me.Label20 = New lanradex.icDeviceLabel
        Me.Label21 = New lanradex.icDeviceLabel
        Me.Label22 = New lanradex.icDeviceLabel
        Me.Label23 = New lanradex.icDeviceLabel
        Me.Label24 = New lanradex.icDeviceLabel
        Me.Label25 = New lanradex.icDeviceLabel
        Me.Label26 = New lanradex.icDeviceLabel
        Me.Label27 = New lanradex.icDeviceLabel
        Me.Label28 = New lanradex.icDeviceLabel
        Me.Label29 = New lanradex.icDeviceLabel
        Me.Label30 = New lanradex.icDeviceLabel
        Me.Label31 = New lanradex.icDeviceLabel
        Me.Label32 = New lanradex.icDeviceLabel
        Me.Label49 = New lanradex.icDeviceLabel
        Me.Label50 = New lanradex.icDeviceLabel
        Me.Label51 = New lanradex.icDeviceLabel
        Me.Label52 = New lanradex.icDeviceLabel
        Me.Label53 = New lanradex.icDeviceLabel
        Me.Label54 = New lanradex.icDeviceLabel
        Me.Label55 = New lanradex.icDeviceLabel
        Me.Label56 = New lanradex.icDeviceLabel
        Me.Label57 = New lanradex.icDeviceLabel
        Me.Label58 = New lanradex.icDeviceLabel
        Me.Label59 = New lanradex.icDeviceLabel
        Me.Label60 = New lanradex.icDeviceLabel
        Me.Label61 = New lanradex.icDeviceLabel
        Me.Label62 = New lanradex.icDeviceLabel
        Me.Label63 = New lanradex.icDeviceLabel
        Me.Label64 = New lanradex.icDeviceLabel
        Me.Label68 = New lanradex.icDeviceLabel
        Me.Label69 = New lanradex.icDeviceLabel
        Me.Label70 = New lanradex.icDeviceLabel
        Me.Label71 = New lanradex.icDeviceLabel
        Me.Label72 = New lanradex.icDeviceLabel
        Me.Label73 = New lanradex.icDeviceLabel
        Me.Label74 = New lanradex.icDeviceLabel
        Me.Label75 = New lanradex.icDeviceLabel
        Me.Label76 = New lanradex.icDeviceLabel
        Me.Label77 = New lanradex.icDeviceLabel
        Me.Label78 = New lanradex.icDeviceLabel
        Me.Label79 = New lanradex.icDeviceLabel
        Me.Label80 = New lanradex.icDeviceLabel
        Me.Label81 = New lanradex.icDeviceLabel
        Me.Label82 = New lanradex.icDeviceLabel
        Me.Label83 = New lanradex.icDeviceLabel
        Me.Label100 = New lanradex.icDeviceLabel
        Me.Label101 = New lanradex.icDeviceLabel
        Me.Label102 = New lanradex.icDeviceLabel
        Me.Label103 = New lanradex.icDeviceLabel
        Me.Label104 = New lanradex.icDeviceLabel
        Me.Label105 = New lanradex.icDeviceLabel
        Me.Label106 = New lanradex.icDeviceLabel
        Me.Label107 = New lanradex.icDeviceLabel
        Me.Label108 = New lanradex.icDeviceLabel
        Me.Label109 = New lanradex.icDeviceLabel
        Me.Label110 = New lanradex.icDeviceLabel
        Me.Label111 = New lanradex.icDeviceLabel
        Me.Label112 = New lanradex.icDeviceLabel
        Me.Label113 = New lanradex.icDeviceLabel
        Me.Label114 = New lanradex.icDeviceLabel
        Me.Label115 = New lanradex.icDeviceLabel
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.IcImageBox2 = New ixleza.icImageBox
        Me.IcImageBox3 = New ixleza.icImageBox
        Me.IcImageBox4 = New ixleza.icImageBox
        Me.IcImageBox5 = New ixleza.icImageBox
        Me.IcImageBox6 = New ixleza.icImageBox
        Me.IcImageBox7 = New ixleza.icImageBox
        Me.IcImageBox8 = New ixleza.icImageBox
        Me.IcImageBox9 = New ixleza.icImageBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label65
        '
        Me.Label65.AutoEllipsis = True
        Me.Label65.BackColor = System.Drawing.Color.Gray
        Me.Label65.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label65.Location = New System.Drawing.Point(500, 85)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(252, 20)
        Me.Label65.TabIndex = 3
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label66
        '
        Me.Label66.BackColor = System.Drawing.Color.Gray
        Me.Label66.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label66.Location = New System.Drawing.Point(17, 85)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(25, 20)
        Me.Label66.TabIndex = 1
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label67
        '
        Me.Label67.AutoEllipsis = True
        Me.Label67.BackColor = System.Drawing.Color.Gray
        Me.Label67.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label67.Location = New System.Drawing.Point(42, 85)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(458, 20)
        Me.Label67.TabIndex = 2
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.Label48)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Controls.Add(Me.Label84)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.Label85)
        Me.Panel1.Controls.Add(Me.Label45)
        Me.Panel1.Controls.Add(Me.Label86)
        Me.Panel1.Controls.Add(Me.Label44)
        Me.Panel1.Controls.Add(Me.Label87)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.Label88)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.Label89)
        Me.Panel1.Controls.Add(Me.Label41)
        Me.Panel1.Controls.Add(Me.Label90)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Controls.Add(Me.Label91)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Label92)
        Me.Panel1.Controls.Add(Me.Label38)
        Me.Panel1.Controls.Add(Me.Label93)
        Me.Panel1.Controls.Add(Me.Label37)
        Me.Panel1.Controls.Add(Me.Label94)
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.Label95)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.Label96)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.Label97)
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.Label98)
        Me.Panel1.Controls.Add(Me.Label131)
        Me.Panel1.Controls.Add(Me.Label99)
        Me.Panel1.Controls.Add(Me.Label130)
        Me.Panel1.Controls.Add(Me.Label129)
        Me.Panel1.Controls.Add(Me.Label128)
        Me.Panel1.Controls.Add(Me.Label127)
        Me.Panel1.Controls.Add(Me.Label126)
        Me.Panel1.Controls.Add(Me.Label125)
        Me.Panel1.Controls.Add(Me.Label124)
        Me.Panel1.Controls.Add(Me.Label123)
        Me.Panel1.Controls.Add(Me.Label122)
        Me.Panel1.Controls.Add(Me.Label121)
        Me.Panel1.Controls.Add(Me.Label120)
        Me.Panel1.Controls.Add(Me.Label119)
        Me.Panel1.Controls.Add(Me.Label118)
        Me.Panel1.Controls.Add(Me.Label117)
        Me.Panel1.Controls.Add(Me.Label116)
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(399, 83)
        Me.Panel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gray
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "0"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Gray
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(25, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Tag = "0"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gray
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(50, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Tag = "0"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Gray
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(75, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 20)
        Me.Label4.TabIndex = 0
        Me.Label4.Tag = "0"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Gray
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(100, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Tag = "0"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Gray
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(125, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Tag = "0"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gray
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(150, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 20)
        Me.Label7.TabIndex = 0
        Me.Label7.Tag = "0"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Gray
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(175, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 20)
        Me.Label8.TabIndex = 0
        Me.Label8.Tag = "0"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Gray
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(200, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Tag = "0"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Gray
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(225, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 20)
        Me.Label10.TabIndex = 0
        Me.Label10.Tag = "0"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Gray
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(250, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.Tag = "0"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Gray
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(275, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 20)
        Me.Label12.TabIndex = 0
        Me.Label12.Tag = "0"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Gray
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(300, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 20)
        Me.Label13.TabIndex = 0
        Me.Label13.Tag = "0"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Gray
        Me.Label14.ForeColor = System.Drawing.Color.White
        Me.Label14.Location = New System.Drawing.Point(325, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 20)
        Me.Label14.TabIndex = 0
        Me.Label14.Tag = "0"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Gray
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(350, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Tag = "0"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Gray
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(375, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Tag = "0"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.Gray
        Me.Label48.ForeColor = System.Drawing.Color.White
        Me.Label48.Location = New System.Drawing.Point(0, 21)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(24, 20)
        Me.Label48.TabIndex = 0
        Me.Label48.Tag = "0"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Gray
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Location = New System.Drawing.Point(25, 21)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(24, 20)
        Me.Label47.TabIndex = 0
        Me.Label47.Tag = "0"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label84
        '
        Me.Label84.BackColor = System.Drawing.Color.Gray
        Me.Label84.ForeColor = System.Drawing.Color.White
        Me.Label84.Location = New System.Drawing.Point(375, 63)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(24, 20)
        Me.Label84.TabIndex = 0
        Me.Label84.Tag = "0"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Gray
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Location = New System.Drawing.Point(50, 21)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(24, 20)
        Me.Label46.TabIndex = 0
        Me.Label46.Tag = "0"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label85
        '
        Me.Label85.BackColor = System.Drawing.Color.Gray
        Me.Label85.ForeColor = System.Drawing.Color.White
        Me.Label85.Location = New System.Drawing.Point(350, 63)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(24, 20)
        Me.Label85.TabIndex = 0
        Me.Label85.Tag = "0"
        Me.Label85.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Gray
        Me.Label45.ForeColor = System.Drawing.Color.White
        Me.Label45.Location = New System.Drawing.Point(75, 21)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(24, 20)
        Me.Label45.TabIndex = 0
        Me.Label45.Tag = "0"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label86
        '
        Me.Label86.BackColor = System.Drawing.Color.Gray
        Me.Label86.ForeColor = System.Drawing.Color.White
        Me.Label86.Location = New System.Drawing.Point(325, 63)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(24, 20)
        Me.Label86.TabIndex = 0
        Me.Label86.Tag = "0"
        Me.Label86.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Gray
        Me.Label44.ForeColor = System.Drawing.Color.White
        Me.Label44.Location = New System.Drawing.Point(100, 21)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(24, 20)
        Me.Label44.TabIndex = 0
        Me.Label44.Tag = "0"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label87
        '
        Me.Label87.BackColor = System.Drawing.Color.Gray
        Me.Label87.ForeColor = System.Drawing.Color.White
        Me.Label87.Location = New System.Drawing.Point(300, 63)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(24, 20)
        Me.Label87.TabIndex = 0
        Me.Label87.Tag = "0"
        Me.Label87.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Gray
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Location = New System.Drawing.Point(125, 21)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(24, 20)
        Me.Label43.TabIndex = 1
        Me.Label43.Tag = "0"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label88
        '
        Me.Label88.BackColor = System.Drawing.Color.Gray
        Me.Label88.ForeColor = System.Drawing.Color.White
        Me.Label88.Location = New System.Drawing.Point(275, 63)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(24, 20)
        Me.Label88.TabIndex = 0
        Me.Label88.Tag = "0"
        Me.Label88.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Gray
        Me.Label42.ForeColor = System.Drawing.Color.White
        Me.Label42.Location = New System.Drawing.Point(150, 21)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(24, 20)
        Me.Label42.TabIndex = 2
        Me.Label42.Tag = "0"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label89
        '
        Me.Label89.BackColor = System.Drawing.Color.Gray
        Me.Label89.ForeColor = System.Drawing.Color.White
        Me.Label89.Location = New System.Drawing.Point(250, 63)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(24, 20)
        Me.Label89.TabIndex = 0
        Me.Label89.Tag = "0"
        Me.Label89.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Gray
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(175, 21)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(24, 20)
        Me.Label41.TabIndex = 0
        Me.Label41.Tag = "0"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label90
        '
        Me.Label90.BackColor = System.Drawing.Color.Gray
        Me.Label90.ForeColor = System.Drawing.Color.White
        Me.Label90.Location = New System.Drawing.Point(225, 63)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(24, 20)
        Me.Label90.TabIndex = 0
        Me.Label90.Tag = "0"
        Me.Label90.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Gray
        Me.Label40.ForeColor = System.Drawing.Color.White
        Me.Label40.Location = New System.Drawing.Point(200, 21)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(24, 20)
        Me.Label40.TabIndex = 0
        Me.Label40.Tag = "0"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.Gray
        Me.Label91.ForeColor = System.Drawing.Color.White
        Me.Label91.Location = New System.Drawing.Point(200, 63)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(24, 20)
        Me.Label91.TabIndex = 0
        Me.Label91.Tag = "0"
        Me.Label91.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Gray
        Me.Label39.ForeColor = System.Drawing.Color.White
        Me.Label39.Location = New System.Drawing.Point(225, 21)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(24, 20)
        Me.Label39.TabIndex = 0
        Me.Label39.Tag = "0"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label92
        '
        Me.Label92.BackColor = System.Drawing.Color.Gray
        Me.Label92.ForeColor = System.Drawing.Color.White
        Me.Label92.Location = New System.Drawing.Point(175, 63)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(24, 20)
        Me.Label92.TabIndex = 0
        Me.Label92.Tag = "0"
        Me.Label92.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.Gray
        Me.Label38.ForeColor = System.Drawing.Color.White
        Me.Label38.Location = New System.Drawing.Point(250, 21)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(24, 20)
        Me.Label38.TabIndex = 0
        Me.Label38.Tag = "0"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label93
        '
        Me.Label93.BackColor = System.Drawing.Color.Gray
        Me.Label93.ForeColor = System.Drawing.Color.White
        Me.Label93.Location = New System.Drawing.Point(150, 63)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(24, 20)
        Me.Label93.TabIndex = 0
        Me.Label93.Tag = "0"
        Me.Label93.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.Gray
        Me.Label37.ForeColor = System.Drawing.Color.White
        Me.Label37.Location = New System.Drawing.Point(275, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(24, 20)
        Me.Label37.TabIndex = 0
        Me.Label37.Tag = "0"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label94
        '
        Me.Label94.BackColor = System.Drawing.Color.Gray
        Me.Label94.ForeColor = System.Drawing.Color.White
        Me.Label94.Location = New System.Drawing.Point(125, 63)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(24, 20)
        Me.Label94.TabIndex = 0
        Me.Label94.Tag = "0"
        Me.Label94.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Gray
        Me.Label36.ForeColor = System.Drawing.Color.White
        Me.Label36.Location = New System.Drawing.Point(300, 21)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(24, 20)
        Me.Label36.TabIndex = 0
        Me.Label36.Tag = "0"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label95
        '
        Me.Label95.BackColor = System.Drawing.Color.Gray
        Me.Label95.ForeColor = System.Drawing.Color.White
        Me.Label95.Location = New System.Drawing.Point(100, 63)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(24, 20)
        Me.Label95.TabIndex = 0
        Me.Label95.Tag = "0"
        Me.Label95.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Gray
        Me.Label35.ForeColor = System.Drawing.Color.White
        Me.Label35.Location = New System.Drawing.Point(325, 21)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(24, 20)
        Me.Label35.TabIndex = 0
        Me.Label35.Tag = "0"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label96
        '
        Me.Label96.BackColor = System.Drawing.Color.Gray
        Me.Label96.ForeColor = System.Drawing.Color.White
        Me.Label96.Location = New System.Drawing.Point(75, 63)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(24, 20)
        Me.Label96.TabIndex = 0
        Me.Label96.Tag = "0"
        Me.Label96.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Gray
        Me.Label34.ForeColor = System.Drawing.Color.White
        Me.Label34.Location = New System.Drawing.Point(350, 21)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(24, 20)
        Me.Label34.TabIndex = 0
        Me.Label34.Tag = "0"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label97
        '
        Me.Label97.BackColor = System.Drawing.Color.Gray
        Me.Label97.ForeColor = System.Drawing.Color.White
        Me.Label97.Location = New System.Drawing.Point(50, 63)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(24, 20)
        Me.Label97.TabIndex = 0
        Me.Label97.Tag = "0"
        Me.Label97.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Gray
        Me.Label33.ForeColor = System.Drawing.Color.White
        Me.Label33.Location = New System.Drawing.Point(375, 21)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(24, 20)
        Me.Label33.TabIndex = 0
        Me.Label33.Tag = "0"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label98
        '
        Me.Label98.BackColor = System.Drawing.Color.Gray
        Me.Label98.ForeColor = System.Drawing.Color.White
        Me.Label98.Location = New System.Drawing.Point(25, 63)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(24, 20)
        Me.Label98.TabIndex = 0
        Me.Label98.Tag = "0"
        Me.Label98.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label131
        '
        Me.Label131.BackColor = System.Drawing.Color.Gray
        Me.Label131.ForeColor = System.Drawing.Color.White
        Me.Label131.Location = New System.Drawing.Point(0, 42)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(24, 20)
        Me.Label131.TabIndex = 0
        Me.Label131.Tag = "0"
        Me.Label131.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label99
        '
        Me.Label99.BackColor = System.Drawing.Color.Gray
        Me.Label99.ForeColor = System.Drawing.Color.White
        Me.Label99.Location = New System.Drawing.Point(0, 63)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(24, 20)
        Me.Label99.TabIndex = 0
        Me.Label99.Tag = "0"
        Me.Label99.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label130
        '
        Me.Label130.BackColor = System.Drawing.Color.Gray
        Me.Label130.ForeColor = System.Drawing.Color.White
        Me.Label130.Location = New System.Drawing.Point(25, 42)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(24, 20)
        Me.Label130.TabIndex = 0
        Me.Label130.Tag = "0"
        Me.Label130.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label129
        '
        Me.Label129.BackColor = System.Drawing.Color.Gray
        Me.Label129.ForeColor = System.Drawing.Color.White
        Me.Label129.Location = New System.Drawing.Point(50, 42)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(24, 20)
        Me.Label129.TabIndex = 0
        Me.Label129.Tag = "0"
        Me.Label129.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label128
        '
        Me.Label128.BackColor = System.Drawing.Color.Gray
        Me.Label128.ForeColor = System.Drawing.Color.White
        Me.Label128.Location = New System.Drawing.Point(75, 42)
        Me.Label128.Name = "Label128"
        Me.Label128.Size = New System.Drawing.Size(24, 20)
        Me.Label128.TabIndex = 0
        Me.Label128.Tag = "0"
        Me.Label128.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label127
        '
        Me.Label127.BackColor = System.Drawing.Color.Gray
        Me.Label127.ForeColor = System.Drawing.Color.White
        Me.Label127.Location = New System.Drawing.Point(100, 42)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(24, 20)
        Me.Label127.TabIndex = 0
        Me.Label127.Tag = "0"
        Me.Label127.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label126
        '
        Me.Label126.BackColor = System.Drawing.Color.Gray
        Me.Label126.ForeColor = System.Drawing.Color.White
        Me.Label126.Location = New System.Drawing.Point(125, 42)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(24, 20)
        Me.Label126.TabIndex = 0
        Me.Label126.Tag = "0"
        Me.Label126.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label125
        '
        Me.Label125.BackColor = System.Drawing.Color.Gray
        Me.Label125.ForeColor = System.Drawing.Color.White
        Me.Label125.Location = New System.Drawing.Point(150, 42)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(24, 20)
        Me.Label125.TabIndex = 0
        Me.Label125.Tag = "0"
        Me.Label125.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label124
        '
        Me.Label124.BackColor = System.Drawing.Color.Gray
        Me.Label124.ForeColor = System.Drawing.Color.White
        Me.Label124.Location = New System.Drawing.Point(175, 42)
        Me.Label124.Name = "Label124"
        Me.Label124.Size = New System.Drawing.Size(24, 20)
        Me.Label124.TabIndex = 0
        Me.Label124.Tag = "0"
        Me.Label124.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label123
        '
        Me.Label123.BackColor = System.Drawing.Color.Gray
        Me.Label123.ForeColor = System.Drawing.Color.White
        Me.Label123.Location = New System.Drawing.Point(200, 42)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(24, 20)
        Me.Label123.TabIndex = 0
        Me.Label123.Tag = "0"
        Me.Label123.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label122
        '
        Me.Label122.BackColor = System.Drawing.Color.Gray
        Me.Label122.ForeColor = System.Drawing.Color.White
        Me.Label122.Location = New System.Drawing.Point(225, 42)
        Me.Label122.Name = "Label122"
        Me.Label122.Size = New System.Drawing.Size(24, 20)
        Me.Label122.TabIndex = 0
        Me.Label122.Tag = "0"
        Me.Label122.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label121
        '
        Me.Label121.BackColor = System.Drawing.Color.Gray
        Me.Label121.ForeColor = System.Drawing.Color.White
        Me.Label121.Location = New System.Drawing.Point(250, 42)
        Me.Label121.Name = "Label121"
        Me.Label121.Size = New System.Drawing.Size(24, 20)
        Me.Label121.TabIndex = 0
        Me.Label121.Tag = "0"
        Me.Label121.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label120
        '
        Me.Label120.BackColor = System.Drawing.Color.Gray
        Me.Label120.ForeColor = System.Drawing.Color.White
        Me.Label120.Location = New System.Drawing.Point(275, 42)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(24, 20)
        Me.Label120.TabIndex = 0
        Me.Label120.Tag = "0"
        Me.Label120.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label119
        '
        Me.Label119.BackColor = System.Drawing.Color.Gray
        Me.Label119.ForeColor = System.Drawing.Color.White
        Me.Label119.Location = New System.Drawing.Point(300, 42)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(24, 20)
        Me.Label119.TabIndex = 0
        Me.Label119.Tag = "0"
        Me.Label119.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label118
        '
        Me.Label118.BackColor = System.Drawing.Color.Gray
        Me.Label118.ForeColor = System.Drawing.Color.White
        Me.Label118.Location = New System.Drawing.Point(325, 42)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(24, 20)
        Me.Label118.TabIndex = 0
        Me.Label118.Tag = "0"
        Me.Label118.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label117
        '
        Me.Label117.BackColor = System.Drawing.Color.Gray
        Me.Label117.ForeColor = System.Drawing.Color.White
        Me.Label117.Location = New System.Drawing.Point(350, 42)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(24, 20)
        Me.Label117.TabIndex = 0
        Me.Label117.Tag = "0"
        Me.Label117.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label116
        '
        Me.Label116.BackColor = System.Drawing.Color.Gray
        Me.Label116.ForeColor = System.Drawing.Color.White
        Me.Label116.Location = New System.Drawing.Point(375, 42)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(24, 20)
        Me.Label116.TabIndex = 0
        Me.Label116.Tag = "0"
        Me.Label116.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.Label31)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.Label49)
        Me.Panel2.Controls.Add(Me.Label50)
        Me.Panel2.Controls.Add(Me.Label51)
        Me.Panel2.Controls.Add(Me.Label52)
        Me.Panel2.Controls.Add(Me.Label53)
        Me.Panel2.Controls.Add(Me.Label54)
        Me.Panel2.Controls.Add(Me.Label55)
        Me.Panel2.Controls.Add(Me.Label56)
        Me.Panel2.Controls.Add(Me.Label57)
        Me.Panel2.Controls.Add(Me.Label58)
        Me.Panel2.Controls.Add(Me.Label59)
        Me.Panel2.Controls.Add(Me.Label60)
        Me.Panel2.Controls.Add(Me.Label61)
        Me.Panel2.Controls.Add(Me.Label62)
        Me.Panel2.Controls.Add(Me.Label63)
        Me.Panel2.Controls.Add(Me.Label64)
        Me.Panel2.Controls.Add(Me.Label68)
        Me.Panel2.Controls.Add(Me.Label69)
        Me.Panel2.Controls.Add(Me.Label70)
        Me.Panel2.Controls.Add(Me.Label71)
        Me.Panel2.Controls.Add(Me.Label72)
        Me.Panel2.Controls.Add(Me.Label73)
        Me.Panel2.Controls.Add(Me.Label74)
        Me.Panel2.Controls.Add(Me.Label75)
        Me.Panel2.Controls.Add(Me.Label76)
        Me.Panel2.Controls.Add(Me.Label77)
        Me.Panel2.Controls.Add(Me.Label78)
        Me.Panel2.Controls.Add(Me.Label79)
        Me.Panel2.Controls.Add(Me.Label80)
        Me.Panel2.Controls.Add(Me.Label81)
        Me.Panel2.Controls.Add(Me.Label82)
        Me.Panel2.Controls.Add(Me.Label83)
        Me.Panel2.Controls.Add(Me.Label100)
        Me.Panel2.Controls.Add(Me.Label101)
        Me.Panel2.Controls.Add(Me.Label102)
        Me.Panel2.Controls.Add(Me.Label103)
        Me.Panel2.Controls.Add(Me.Label104)
        Me.Panel2.Controls.Add(Me.Label105)
        Me.Panel2.Controls.Add(Me.Label106)
        Me.Panel2.Controls.Add(Me.Label107)
        Me.Panel2.Controls.Add(Me.Label108)
        Me.Panel2.Controls.Add(Me.Label109)
        Me.Panel2.Controls.Add(Me.Label110)
        Me.Panel2.Controls.Add(Me.Label111)
        Me.Panel2.Controls.Add(Me.Label112)
        Me.Panel2.Controls.Add(Me.Label113)
        Me.Panel2.Controls.Add(Me.Label114)
        Me.Panel2.Controls.Add(Me.Label115)
        Me.Panel2.Location = New System.Drawing.Point(401, 1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(399, 83)
        Me.Panel2.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Gray
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(0, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 20)
        Me.Label17.TabIndex = 0
        Me.Label17.Tag = "0"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Gray
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(25, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 20)
        Me.Label18.TabIndex = 0
        Me.Label18.Tag = "0"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Gray
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(50, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 20)
        Me.Label19.TabIndex = 0
        Me.Label19.Tag = "0"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Gray
        Me.Label20.ForeColor = System.Drawing.Color.White
        Me.Label20.Location = New System.Drawing.Point(75, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 20)
        Me.Label20.TabIndex = 0
        Me.Label20.Tag = "0"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Gray
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(100, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 20)
        Me.Label21.TabIndex = 0
        Me.Label21.Tag = "0"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Gray
        Me.Label22.ForeColor = System.Drawing.Color.White
        Me.Label22.Location = New System.Drawing.Point(125, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 20)
        Me.Label22.TabIndex = 0
        Me.Label22.Tag = "0"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Gray
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(150, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(24, 20)
        Me.Label23.TabIndex = 0
        Me.Label23.Tag = "0"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Gray
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(175, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 20)
        Me.Label24.TabIndex = 0
        Me.Label24.Tag = "0"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Gray
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(200, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 20)
        Me.Label25.TabIndex = 0
        Me.Label25.Tag = "0"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Gray
        Me.Label26.ForeColor = System.Drawing.Color.White
        Me.Label26.Location = New System.Drawing.Point(225, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(24, 20)
        Me.Label26.TabIndex = 0
        Me.Label26.Tag = "0"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Gray
        Me.Label27.ForeColor = System.Drawing.Color.White
        Me.Label27.Location = New System.Drawing.Point(250, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(24, 20)
        Me.Label27.TabIndex = 0
        Me.Label27.Tag = "0"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Gray
        Me.Label28.ForeColor = System.Drawing.Color.White
        Me.Label28.Location = New System.Drawing.Point(275, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(24, 20)
        Me.Label28.TabIndex = 0
        Me.Label28.Tag = "0"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Gray
        Me.Label29.ForeColor = System.Drawing.Color.White
        Me.Label29.Location = New System.Drawing.Point(300, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(24, 20)
        Me.Label29.TabIndex = 0
        Me.Label29.Tag = "0"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Gray
        Me.Label30.ForeColor = System.Drawing.Color.White
        Me.Label30.Location = New System.Drawing.Point(325, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(24, 20)
        Me.Label30.TabIndex = 0
        Me.Label30.Tag = "0"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Gray
        Me.Label31.ForeColor = System.Drawing.Color.White
        Me.Label31.Location = New System.Drawing.Point(350, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(24, 20)
        Me.Label31.TabIndex = 0
        Me.Label31.Tag = "0"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Gray
        Me.Label32.ForeColor = System.Drawing.Color.White
        Me.Label32.Location = New System.Drawing.Point(375, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(24, 20)
        Me.Label32.TabIndex = 0
        Me.Label32.Tag = "0"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.Gray
        Me.Label49.ForeColor = System.Drawing.Color.White
        Me.Label49.Location = New System.Drawing.Point(0, 21)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(24, 20)
        Me.Label49.TabIndex = 0
        Me.Label49.Tag = "0"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Gray
        Me.Label50.ForeColor = System.Drawing.Color.White
        Me.Label50.Location = New System.Drawing.Point(25, 21)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(24, 20)
        Me.Label50.TabIndex = 0
        Me.Label50.Tag = "0"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Gray
        Me.Label51.ForeColor = System.Drawing.Color.White
        Me.Label51.Location = New System.Drawing.Point(375, 63)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(24, 20)
        Me.Label51.TabIndex = 0
        Me.Label51.Tag = "0"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Gray
        Me.Label52.ForeColor = System.Drawing.Color.White
        Me.Label52.Location = New System.Drawing.Point(50, 21)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(24, 20)
        Me.Label52.TabIndex = 0
        Me.Label52.Tag = "0"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.Gray
        Me.Label53.ForeColor = System.Drawing.Color.White
        Me.Label53.Location = New System.Drawing.Point(350, 63)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(24, 20)
        Me.Label53.TabIndex = 0
        Me.Label53.Tag = "0"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Gray
        Me.Label54.ForeColor = System.Drawing.Color.White
        Me.Label54.Location = New System.Drawing.Point(75, 21)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(24, 20)
        Me.Label54.TabIndex = 0
        Me.Label54.Tag = "0"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.Color.Gray
        Me.Label55.ForeColor = System.Drawing.Color.White
        Me.Label55.Location = New System.Drawing.Point(325, 63)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(24, 20)
        Me.Label55.TabIndex = 0
        Me.Label55.Tag = "0"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.Gray
        Me.Label56.ForeColor = System.Drawing.Color.White
        Me.Label56.Location = New System.Drawing.Point(100, 21)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(24, 20)
        Me.Label56.TabIndex = 0
        Me.Label56.Tag = "0"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.Gray
        Me.Label57.ForeColor = System.Drawing.Color.White
        Me.Label57.Location = New System.Drawing.Point(300, 63)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(24, 20)
        Me.Label57.TabIndex = 0
        Me.Label57.Tag = "0"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Me.Label58.BackColor = System.Drawing.Color.Gray
        Me.Label58.ForeColor = System.Drawing.Color.White
        Me.Label58.Location = New System.Drawing.Point(125, 21)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(24, 20)
        Me.Label58.TabIndex = 0
        Me.Label58.Tag = "0"
        Me.Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label59
        '
        Me.Label59.BackColor = System.Drawing.Color.Gray
        Me.Label59.ForeColor = System.Drawing.Color.White
        Me.Label59.Location = New System.Drawing.Point(275, 63)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(24, 20)
        Me.Label59.TabIndex = 0
        Me.Label59.Tag = "0"
        Me.Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.Gray
        Me.Label60.ForeColor = System.Drawing.Color.White
        Me.Label60.Location = New System.Drawing.Point(150, 21)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(24, 20)
        Me.Label60.TabIndex = 0
        Me.Label60.Tag = "0"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.Gray
        Me.Label61.ForeColor = System.Drawing.Color.White
        Me.Label61.Location = New System.Drawing.Point(250, 63)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(24, 20)
        Me.Label61.TabIndex = 0
        Me.Label61.Tag = "0"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label62
        '
        Me.Label62.BackColor = System.Drawing.Color.Gray
        Me.Label62.ForeColor = System.Drawing.Color.White
        Me.Label62.Location = New System.Drawing.Point(175, 21)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(24, 20)
        Me.Label62.TabIndex = 0
        Me.Label62.Tag = "0"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label63
        '
        Me.Label63.BackColor = System.Drawing.Color.Gray
        Me.Label63.ForeColor = System.Drawing.Color.White
        Me.Label63.Location = New System.Drawing.Point(225, 63)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(24, 20)
        Me.Label63.TabIndex = 0
        Me.Label63.Tag = "0"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.Gray
        Me.Label64.ForeColor = System.Drawing.Color.White
        Me.Label64.Location = New System.Drawing.Point(200, 21)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(24, 20)
        Me.Label64.TabIndex = 0
        Me.Label64.Tag = "0"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.Gray
        Me.Label68.ForeColor = System.Drawing.Color.White
        Me.Label68.Location = New System.Drawing.Point(200, 63)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(24, 20)
        Me.Label68.TabIndex = 0
        Me.Label68.Tag = "0"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.Gray
        Me.Label69.ForeColor = System.Drawing.Color.White
        Me.Label69.Location = New System.Drawing.Point(225, 21)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(24, 20)
        Me.Label69.TabIndex = 0
        Me.Label69.Tag = "0"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label70
        '
        Me.Label70.BackColor = System.Drawing.Color.Gray
        Me.Label70.ForeColor = System.Drawing.Color.White
        Me.Label70.Location = New System.Drawing.Point(175, 63)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(24, 20)
        Me.Label70.TabIndex = 0
        Me.Label70.Tag = "0"
        Me.Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label71
        '
        Me.Label71.BackColor = System.Drawing.Color.Gray
        Me.Label71.ForeColor = System.Drawing.Color.White
        Me.Label71.Location = New System.Drawing.Point(250, 21)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(24, 20)
        Me.Label71.TabIndex = 0
        Me.Label71.Tag = "0"
        Me.Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.Gray
        Me.Label72.ForeColor = System.Drawing.Color.White
        Me.Label72.Location = New System.Drawing.Point(150, 63)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(24, 20)
        Me.Label72.TabIndex = 0
        Me.Label72.Tag = "0"
        Me.Label72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.Gray
        Me.Label73.ForeColor = System.Drawing.Color.White
        Me.Label73.Location = New System.Drawing.Point(275, 21)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(24, 20)
        Me.Label73.TabIndex = 0
        Me.Label73.Tag = "0"
        Me.Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.Gray
        Me.Label74.ForeColor = System.Drawing.Color.White
        Me.Label74.Location = New System.Drawing.Point(125, 63)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(24, 20)
        Me.Label74.TabIndex = 0
        Me.Label74.Tag = "0"
        Me.Label74.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label75
        '
        Me.Label75.BackColor = System.Drawing.Color.Gray
        Me.Label75.ForeColor = System.Drawing.Color.White
        Me.Label75.Location = New System.Drawing.Point(300, 21)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(24, 20)
        Me.Label75.TabIndex = 0
        Me.Label75.Tag = "0"
        Me.Label75.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.Gray
        Me.Label76.ForeColor = System.Drawing.Color.White
        Me.Label76.Location = New System.Drawing.Point(100, 63)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(24, 20)
        Me.Label76.TabIndex = 0
        Me.Label76.Tag = "0"
        Me.Label76.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.Gray
        Me.Label77.ForeColor = System.Drawing.Color.White
        Me.Label77.Location = New System.Drawing.Point(325, 21)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(24, 20)
        Me.Label77.TabIndex = 0
        Me.Label77.Tag = "0"
        Me.Label77.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label78
        '
        Me.Label78.BackColor = System.Drawing.Color.Gray
        Me.Label78.ForeColor = System.Drawing.Color.White
        Me.Label78.Location = New System.Drawing.Point(75, 63)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(24, 20)
        Me.Label78.TabIndex = 0
        Me.Label78.Tag = "0"
        Me.Label78.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label79
        '
        Me.Label79.BackColor = System.Drawing.Color.Gray
        Me.Label79.ForeColor = System.Drawing.Color.White
        Me.Label79.Location = New System.Drawing.Point(350, 21)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(24, 20)
        Me.Label79.TabIndex = 0
        Me.Label79.Tag = "0"
        Me.Label79.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label80
        '
        Me.Label80.BackColor = System.Drawing.Color.Gray
        Me.Label80.ForeColor = System.Drawing.Color.White
        Me.Label80.Location = New System.Drawing.Point(50, 63)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(24, 20)
        Me.Label80.TabIndex = 0
        Me.Label80.Tag = "0"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label81
        '
        Me.Label81.BackColor = System.Drawing.Color.Gray
        Me.Label81.ForeColor = System.Drawing.Color.White
        Me.Label81.Location = New System.Drawing.Point(375, 21)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(24, 20)
        Me.Label81.TabIndex = 0
        Me.Label81.Tag = "0"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label82
        '
        Me.Label82.BackColor = System.Drawing.Color.Gray
        Me.Label82.ForeColor = System.Drawing.Color.White
        Me.Label82.Location = New System.Drawing.Point(25, 63)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(24, 20)
        Me.Label82.TabIndex = 0
        Me.Label82.Tag = "0"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label83
        '
        Me.Label83.BackColor = System.Drawing.Color.Gray
        Me.Label83.ForeColor = System.Drawing.Color.White
        Me.Label83.Location = New System.Drawing.Point(0, 42)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(24, 20)
        Me.Label83.TabIndex = 0
        Me.Label83.Tag = "0"
        Me.Label83.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label100
        '
        Me.Label100.BackColor = System.Drawing.Color.Gray
        Me.Label100.ForeColor = System.Drawing.Color.White
        Me.Label100.Location = New System.Drawing.Point(0, 63)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(24, 20)
        Me.Label100.TabIndex = 0
        Me.Label100.Tag = "0"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label101
        '
        Me.Label101.BackColor = System.Drawing.Color.Gray
        Me.Label101.ForeColor = System.Drawing.Color.White
        Me.Label101.Location = New System.Drawing.Point(25, 42)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(24, 20)
        Me.Label101.TabIndex = 0
        Me.Label101.Tag = "0"
        Me.Label101.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label102
        '
        Me.Label102.BackColor = System.Drawing.Color.Gray
        Me.Label102.ForeColor = System.Drawing.Color.White
        Me.Label102.Location = New System.Drawing.Point(50, 42)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(24, 20)
        Me.Label102.TabIndex = 0
        Me.Label102.Tag = "0"
        Me.Label102.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label103
        '
        Me.Label103.BackColor = System.Drawing.Color.Gray
        Me.Label103.ForeColor = System.Drawing.Color.White
        Me.Label103.Location = New System.Drawing.Point(75, 42)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(24, 20)
        Me.Label103.TabIndex = 0
        Me.Label103.Tag = "0"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label104
        '
        Me.Label104.BackColor = System.Drawing.Color.Gray
        Me.Label104.ForeColor = System.Drawing.Color.White
        Me.Label104.Location = New System.Drawing.Point(100, 42)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(24, 20)
        Me.Label104.TabIndex = 0
        Me.Label104.Tag = "0"
        Me.Label104.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label105
        '
        Me.Label105.BackColor = System.Drawing.Color.Gray
        Me.Label105.ForeColor = System.Drawing.Color.White
        Me.Label105.Location = New System.Drawing.Point(125, 42)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(24, 20)
        Me.Label105.TabIndex = 0
        Me.Label105.Tag = "0"
        Me.Label105.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label106
        '
        Me.Label106.BackColor = System.Drawing.Color.Gray
        Me.Label106.ForeColor = System.Drawing.Color.White
        Me.Label106.Location = New System.Drawing.Point(150, 42)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(24, 20)
        Me.Label106.TabIndex = 0
        Me.Label106.Tag = "0"
        Me.Label106.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label107
        '
        Me.Label107.BackColor = System.Drawing.Color.Gray
        Me.Label107.ForeColor = System.Drawing.Color.White
        Me.Label107.Location = New System.Drawing.Point(175, 42)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(24, 20)
        Me.Label107.TabIndex = 0
        Me.Label107.Tag = "0"
        Me.Label107.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label108
        '
        Me.Label108.BackColor = System.Drawing.Color.Gray
        Me.Label108.ForeColor = System.Drawing.Color.White
        Me.Label108.Location = New System.Drawing.Point(200, 42)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(24, 20)
        Me.Label108.TabIndex = 0
        Me.Label108.Tag = "0"
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label109
        '
        Me.Label109.BackColor = System.Drawing.Color.Gray
        Me.Label109.ForeColor = System.Drawing.Color.White
        Me.Label109.Location = New System.Drawing.Point(225, 42)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(24, 20)
        Me.Label109.TabIndex = 0
        Me.Label109.Tag = "0"
        Me.Label109.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label110
        '
        Me.Label110.BackColor = System.Drawing.Color.Gray
        Me.Label110.ForeColor = System.Drawing.Color.White
        Me.Label110.Location = New System.Drawing.Point(250, 42)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(24, 20)
        Me.Label110.TabIndex = 0
        Me.Label110.Tag = "0"
        Me.Label110.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label111
        '
        Me.Label111.BackColor = System.Drawing.Color.Gray
        Me.Label111.ForeColor = System.Drawing.Color.White
        Me.Label111.Location = New System.Drawing.Point(275, 42)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(24, 20)
        Me.Label111.TabIndex = 0
        Me.Label111.Tag = "0"
        Me.Label111.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label112
        '
        Me.Label112.BackColor = System.Drawing.Color.Gray
        Me.Label112.ForeColor = System.Drawing.Color.White
        Me.Label112.Location = New System.Drawing.Point(300, 42)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(24, 20)
        Me.Label112.TabIndex = 0
        Me.Label112.Tag = "0"
        Me.Label112.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label113
        '
        Me.Label113.BackColor = System.Drawing.Color.Gray
        Me.Label113.ForeColor = System.Drawing.Color.White
        Me.Label113.Location = New System.Drawing.Point(325, 42)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(24, 20)
        Me.Label113.TabIndex = 0
        Me.Label113.Tag = "0"
        Me.Label113.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label114
        '
        Me.Label114.BackColor = System.Drawing.Color.Gray
        Me.Label114.ForeColor = System.Drawing.Color.White
        Me.Label114.Location = New System.Drawing.Point(350, 42)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(24, 20)
        Me.Label114.TabIndex = 0
        Me.Label114.Tag = "0"
        Me.Label114.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label115
        '
        Me.Label115.BackColor = System.Drawing.Color.Gray
        Me.Label115.ForeColor = System.Drawing.Color.White
        Me.Label115.Location = New System.Drawing.Point(375, 42)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(24, 20)
        Me.Label115.TabIndex = 0
        Me.Label115.Tag = "0"
        Me.Label115.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IcImageBox1
        '
        Me.IcImageBox1.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.Location = New System.Drawing.Point(1, 85)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox2.Image = CType(resources.GetObject("IcImageBox2.Image"), System.Drawing.Image)
        Me.IcImageBox2.Location = New System.Drawing.Point(1, 85)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        Me.IcImageBox2.Visible = False
        '
        'IcImageBox3
        '
        Me.IcImageBox3.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox3.Image = My.Resources.Resources.arrowleftlightgrey
        Me.IcImageBox3.Location = New System.Drawing.Point(752, 85)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox4.Image = My.Resources.Resources.arrowrightlightgrey
        Me.IcImageBox4.Location = New System.Drawing.Point(768, 85)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'IcImageBox5
        '
        Me.IcImageBox5.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox5.Image = My.Resources.Resources.arrowleftlightgreydisabled
        Me.IcImageBox5.Location = New System.Drawing.Point(752, 85)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        Me.IcImageBox5.Visible = False
        '
        'IcImageBox6
        '
        Me.IcImageBox6.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox6.Image = My.Resources.Resources.arrowrightlightgreydisabled
        Me.IcImageBox6.Location = New System.Drawing.Point(768, 85)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox6.TabIndex = 0
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        Me.IcImageBox6.Visible = False
        '
        'IcImageBox7
        '
        Me.IcImageBox7.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox7.Image = My.Resources.Resources.globe
        Me.IcImageBox7.Location = New System.Drawing.Point(784, 85)
        Me.IcImageBox7.Name = "IcImageBox7"
        Me.IcImageBox7.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox7.TabIndex = 0
        Me.IcImageBox7.TabStop = False
        Me.IcImageBox7.Text = "IcImageBox7"
        '
        'IcImageBox8
        '
        Me.IcImageBox8.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox8.Image = My.Resources.Resources.globedisabled
        Me.IcImageBox8.Location = New System.Drawing.Point(784, 85)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(16, 20)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        Me.IcImageBox8.Visible = False
        '
        'IcImageBox9
        '
        Me.IcImageBox9.BackColor = System.Drawing.Color.Gray
        Me.IcImageBox9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox9.Enabled = False
        Me.IcImageBox9.Image = My.Resources.Resources.autofill
        Me.IcImageBox9.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox9.Name = "IcImageBox9"
        Me.IcImageBox9.Size = New System.Drawing.Size(8, 4)
        Me.IcImageBox9.TabIndex = 0
        Me.IcImageBox9.TabStop = False
        Me.IcImageBox9.Text = "IcImageBox9"
        Me.IcImageBox9.Visible = False
        '
        'ucDeviceViewer
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Controls.Add(Me.IcImageBox9)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label65)
        Me.Controls.Add(Me.Label66)
        Me.Controls.Add(Me.Label67)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox4)
        Me.Controls.Add(Me.IcImageBox5)
        Me.Controls.Add(Me.IcImageBox6)
        Me.Controls.Add(Me.IcImageBox7)
        Me.Controls.Add(Me.IcImageBox8)
        Me.Name = "ucDeviceViewer"
        Me.Size = New System.Drawing.Size(801, 106)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
