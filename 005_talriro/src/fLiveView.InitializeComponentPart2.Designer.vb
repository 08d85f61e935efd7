Partial Public Class fLiveView
    Inherits telmevia.fSkin

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Me.Label18.TabIndex = 25
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AccessibleDescription = "text|44"
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Label19.Location = New System.Drawing.Point(4, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(140, 20)
        Me.Label19.TabIndex = 22
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Controls.Add(Me.UcMapHolder1)
        Me.Panel2.Controls.Add(Me.UcLiveViewer271)
        Me.Panel2.Controls.Add(Me.UcLiveViewer272)
        Me.Panel2.Controls.Add(Me.UcLiveViewer273)
        Me.Panel2.Controls.Add(Me.UcLiveViewer274)
        Me.Panel2.Controls.Add(Me.UcLiveViewer275)
        Me.Panel2.Controls.Add(Me.UcLiveViewer276)
        Me.Panel2.Controls.Add(Me.UcLiveViewer277)
        Me.Panel2.Controls.Add(Me.UcLiveViewer278)
        Me.Panel2.Controls.Add(Me.UcLiveViewer279)
        Me.Panel2.Controls.Add(Me.UcLiveViewer280)
        Me.Panel2.Controls.Add(Me.UcLiveViewer281)
        Me.Panel2.Controls.Add(Me.UcLiveViewer282)
        Me.Panel2.Controls.Add(Me.UcLiveViewer283)
        Me.Panel2.Controls.Add(Me.UcLiveViewer284)
        Me.Panel2.Controls.Add(Me.UcLiveViewer285)
        Me.Panel2.Controls.Add(Me.UcLiveViewer286)
        Me.Panel2.Controls.Add(Me.UcLiveViewer287)
        Me.Panel2.Controls.Add(Me.UcLiveViewer288)
        Me.Panel2.Controls.Add(Me.UcLiveViewer289)
        Me.Panel2.Controls.Add(Me.UcLiveViewer290)
        Me.Panel2.Controls.Add(Me.UcLiveViewer291)
        Me.Panel2.Controls.Add(Me.UcLiveViewer292)
        Me.Panel2.Controls.Add(Me.UcLiveViewer293)
        Me.Panel2.Controls.Add(Me.UcLiveViewer294)
        Me.Panel2.Controls.Add(Me.UcLiveViewer295)
        Me.Panel2.Controls.Add(Me.UcLiveViewer296)
        Me.Panel2.Controls.Add(Me.UcLiveViewer297)
        Me.Panel2.Controls.Add(Me.UcLiveViewer298)
        Me.Panel2.Controls.Add(Me.UcLiveViewer299)
        Me.Panel2.Controls.Add(Me.UcLiveViewer2100)
        Me.Panel2.Controls.Add(Me.UcLiveViewer269)
        Me.Panel2.Controls.Add(Me.UcLiveViewer270)
        Me.Panel2.Controls.Add(Me.UcLiveViewer265)
        Me.Panel2.Controls.Add(Me.UcLiveViewer266)
        Me.Panel2.Controls.Add(Me.UcLiveViewer267)
        Me.Panel2.Controls.Add(Me.UcLiveViewer268)
        Me.Panel2.Controls.Add(Me.ucMsgTextBox1)
        Me.Panel2.Controls.Add(Me.UcLiveViewer264)
        Me.Panel2.Controls.Add(Me.UcLiveViewer263)
        Me.Panel2.Controls.Add(Me.UcLiveViewer262)
        Me.Panel2.Controls.Add(Me.UcLiveViewer261)
        Me.Panel2.Controls.Add(Me.UcLiveViewer260)
        Me.Panel2.Controls.Add(Me.UcLiveViewer259)
        Me.Panel2.Controls.Add(Me.UcLiveViewer258)
        Me.Panel2.Controls.Add(Me.UcLiveViewer257)
        Me.Panel2.Controls.Add(Me.UcLiveViewer256)
        Me.Panel2.Controls.Add(Me.UcLiveViewer255)
        Me.Panel2.Controls.Add(Me.UcLiveViewer254)
        Me.Panel2.Controls.Add(Me.UcLiveViewer253)
        Me.Panel2.Controls.Add(Me.UcLiveViewer252)
        Me.Panel2.Controls.Add(Me.UcLiveViewer251)
        Me.Panel2.Controls.Add(Me.UcLiveViewer250)
        Me.Panel2.Controls.Add(Me.UcLiveViewer249)
        Me.Panel2.Controls.Add(Me.UcLiveViewer248)
        Me.Panel2.Controls.Add(Me.UcLiveViewer247)
        Me.Panel2.Controls.Add(Me.UcLiveViewer246)
        Me.Panel2.Controls.Add(Me.UcLiveViewer245)
        Me.Panel2.Controls.Add(Me.UcLiveViewer244)
        Me.Panel2.Controls.Add(Me.UcLiveViewer243)
        Me.Panel2.Controls.Add(Me.UcLiveViewer242)
        Me.Panel2.Controls.Add(Me.UcLiveViewer241)
        Me.Panel2.Controls.Add(Me.UcLiveViewer234)
        Me.Panel2.Controls.Add(Me.UcLiveViewer233)
        Me.Panel2.Controls.Add(Me.UcLiveViewer232)
        Me.Panel2.Controls.Add(Me.UcLiveViewer231)
        Me.Panel2.Controls.Add(Me.UcLiveViewer235)
        Me.Panel2.Controls.Add(Me.UcLiveViewer236)
        Me.Panel2.Controls.Add(Me.UcLiveViewer237)
        Me.Panel2.Controls.Add(Me.UcLiveViewer238)
        Me.Panel2.Controls.Add(Me.UcLiveViewer239)
        Me.Panel2.Controls.Add(Me.UcLiveViewer240)
        Me.Panel2.Controls.Add(Me.UcLiveViewer221)
        Me.Panel2.Controls.Add(Me.UcLiveViewer222)
        Me.Panel2.Controls.Add(Me.UcLiveViewer223)
        Me.Panel2.Controls.Add(Me.UcLiveViewer224)
        Me.Panel2.Controls.Add(Me.UcLiveViewer225)
        Me.Panel2.Controls.Add(Me.UcLiveViewer226)
        Me.Panel2.Controls.Add(Me.UcLiveViewer227)
        Me.Panel2.Controls.Add(Me.UcLiveViewer228)
        Me.Panel2.Controls.Add(Me.UcLiveViewer229)
        Me.Panel2.Controls.Add(Me.UcLiveViewer230)
        Me.Panel2.Controls.Add(Me.UcLiveViewer211)
        Me.Panel2.Controls.Add(Me.UcLiveViewer212)
        Me.Panel2.Controls.Add(Me.UcLiveViewer213)
        Me.Panel2.Controls.Add(Me.UcLiveViewer214)
        Me.Panel2.Controls.Add(Me.UcLiveViewer215)
        Me.Panel2.Controls.Add(Me.UcLiveViewer216)
        Me.Panel2.Controls.Add(Me.UcLiveViewer217)
        Me.Panel2.Controls.Add(Me.UcLiveViewer218)
        Me.Panel2.Controls.Add(Me.UcLiveViewer219)
        Me.Panel2.Controls.Add(Me.UcLiveViewer220)
        Me.Panel2.Controls.Add(Me.UcLiveViewer210)
        Me.Panel2.Controls.Add(Me.UcLiveViewer29)
        Me.Panel2.Controls.Add(Me.UcLiveViewer28)
        Me.Panel2.Controls.Add(Me.UcLiveViewer27)
        Me.Panel2.Controls.Add(Me.UcLiveViewer26)
        Me.Panel2.Controls.Add(Me.UcLiveViewer25)
        Me.Panel2.Controls.Add(Me.UcLiveViewer24)
        Me.Panel2.Controls.Add(Me.UcLiveViewer23)
        Me.Panel2.Controls.Add(Me.UcLiveViewer22)
        Me.Panel2.Controls.Add(Me.UcLiveViewer21)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(832, 600)
        Me.Panel2.TabIndex = 0
        '
        'UcMapHolder1
        '
        Me.UcMapHolder1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcMapHolder1.Location = New System.Drawing.Point(748, 4)
        Me.UcMapHolder1.Name = "UcMapHolder1"
        Me.UcMapHolder1.Size = New System.Drawing.Size(80, 60)
        Me.UcMapHolder1.TabIndex = 102
        Me.UcMapHolder1.Visible = False
        '
        'UcLiveViewer271
        '
        Me.UcLiveViewer271.AdoptSizeToVideo = False
        Me.UcLiveViewer271.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer271.CaptionVisible = True
        Me.UcLiveViewer271.DrawCanEdit = True
        Me.UcLiveViewer271.DrawRelativeRange = 10000
        Me.UcLiveViewer271.FooterVisible = False
        Me.UcLiveViewer271.Location = New System.Drawing.Point(400, 400)
        Me.UcLiveViewer271.Name = "UcLiveViewer271"
        Me.UcLiveViewer271.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer271.TabIndex = 0
        Me.UcLiveViewer271.Visible = False
        '
        'UcLiveViewer272
        '
        Me.UcLiveViewer272.AdoptSizeToVideo = False
        Me.UcLiveViewer272.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer272.CaptionVisible = True
        Me.UcLiveViewer272.DrawCanEdit = True
        Me.UcLiveViewer272.DrawRelativeRange = 10000
        Me.UcLiveViewer272.FooterVisible = False
        Me.UcLiveViewer272.Location = New System.Drawing.Point(356, 400)
        Me.UcLiveViewer272.Name = "UcLiveViewer272"
        Me.UcLiveViewer272.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer272.TabIndex = 0
        Me.UcLiveViewer272.Visible = False
        '
        'UcLiveViewer273
        '
        Me.UcLiveViewer273.AdoptSizeToVideo = False
        Me.UcLiveViewer273.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer273.CaptionVisible = True
        Me.UcLiveViewer273.DrawCanEdit = True
        Me.UcLiveViewer273.DrawRelativeRange = 10000
        Me.UcLiveViewer273.FooterVisible = False
        Me.UcLiveViewer273.Location = New System.Drawing.Point(312, 400)
        Me.UcLiveViewer273.Name = "UcLiveViewer273"
        Me.UcLiveViewer273.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer273.TabIndex = 0
        Me.UcLiveViewer273.Visible = False
        '
        'UcLiveViewer274
        '
        Me.UcLiveViewer274.AdoptSizeToVideo = False
        Me.UcLiveViewer274.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer274.CaptionVisible = True
        Me.UcLiveViewer274.DrawCanEdit = True
        Me.UcLiveViewer274.DrawRelativeRange = 10000
        Me.UcLiveViewer274.FooterVisible = False
        Me.UcLiveViewer274.Location = New System.Drawing.Point(268, 400)
        Me.UcLiveViewer274.Name = "UcLiveViewer274"
        Me.UcLiveViewer274.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer274.TabIndex = 0
        Me.UcLiveViewer274.Visible = False
        '
        'UcLiveViewer275
        '
        Me.UcLiveViewer275.AdoptSizeToVideo = False
        Me.UcLiveViewer275.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer275.CaptionVisible = True
        Me.UcLiveViewer275.DrawCanEdit = True
        Me.UcLiveViewer275.DrawRelativeRange = 10000
        Me.UcLiveViewer275.FooterVisible = False
        Me.UcLiveViewer275.Location = New System.Drawing.Point(224, 400)
        Me.UcLiveViewer275.Name = "UcLiveViewer275"
        Me.UcLiveViewer275.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer275.TabIndex = 0
        Me.UcLiveViewer275.Visible = False
        '
        'UcLiveViewer276
        '
        Me.UcLiveViewer276.AdoptSizeToVideo = False
        Me.UcLiveViewer276.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer276.CaptionVisible = True
        Me.UcLiveViewer276.DrawCanEdit = True
        Me.UcLiveViewer276.DrawRelativeRange = 10000
        Me.UcLiveViewer276.FooterVisible = False
        Me.UcLiveViewer276.Location = New System.Drawing.Point(180, 400)
        Me.UcLiveViewer276.Name = "UcLiveViewer276"
        Me.UcLiveViewer276.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer276.TabIndex = 0
        Me.UcLiveViewer276.Visible = False
        '
        'UcLiveViewer277
        '
        Me.UcLiveViewer277.AdoptSizeToVideo = False
        Me.UcLiveViewer277.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer277.CaptionVisible = True
        Me.UcLiveViewer277.DrawCanEdit = True
        Me.UcLiveViewer277.DrawRelativeRange = 10000
        Me.UcLiveViewer277.FooterVisible = False
        Me.UcLiveViewer277.Location = New System.Drawing.Point(136, 400)
        Me.UcLiveViewer277.Name = "UcLiveViewer277"
        Me.UcLiveViewer277.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer277.TabIndex = 0
        Me.UcLiveViewer277.Visible = False
        '
        'UcLiveViewer278
        '
        Me.UcLiveViewer278.AdoptSizeToVideo = False
        Me.UcLiveViewer278.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer278.CaptionVisible = True
        Me.UcLiveViewer278.DrawCanEdit = True
        Me.UcLiveViewer278.DrawRelativeRange = 10000
        Me.UcLiveViewer278.FooterVisible = False
        Me.UcLiveViewer278.Location = New System.Drawing.Point(92, 400)
        Me.UcLiveViewer278.Name = "UcLiveViewer278"
        Me.UcLiveViewer278.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer278.TabIndex = 0
        Me.UcLiveViewer278.Visible = False
        '
        'UcLiveViewer279
        '
        Me.UcLiveViewer279.AdoptSizeToVideo = False
        Me.UcLiveViewer279.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer279.CaptionVisible = True
        Me.UcLiveViewer279.DrawCanEdit = True
        Me.UcLiveViewer279.DrawRelativeRange = 10000
        Me.UcLiveViewer279.FooterVisible = False
        Me.UcLiveViewer279.Location = New System.Drawing.Point(48, 400)
        Me.UcLiveViewer279.Name = "UcLiveViewer279"
        Me.UcLiveViewer279.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer279.TabIndex = 0
        Me.UcLiveViewer279.Visible = False
        '
        'UcLiveViewer280
        '
        Me.UcLiveViewer280.AdoptSizeToVideo = False
        Me.UcLiveViewer280.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer280.CaptionVisible = True
        Me.UcLiveViewer280.DrawCanEdit = True
        Me.UcLiveViewer280.DrawRelativeRange = 10000
        Me.UcLiveViewer280.FooterVisible = False
        Me.UcLiveViewer280.Location = New System.Drawing.Point(4, 400)
        Me.UcLiveViewer280.Name = "UcLiveViewer280"
        Me.UcLiveViewer280.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer280.TabIndex = 0
        Me.UcLiveViewer280.Visible = False
        '
        'UcLiveViewer281
        '
        Me.UcLiveViewer281.AdoptSizeToVideo = False
        Me.UcLiveViewer281.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer281.CaptionVisible = True
        Me.UcLiveViewer281.DrawCanEdit = True
        Me.UcLiveViewer281.DrawRelativeRange = 10000
        Me.UcLiveViewer281.FooterVisible = False
        Me.UcLiveViewer281.Location = New System.Drawing.Point(400, 356)
        Me.UcLiveViewer281.Name = "UcLiveViewer281"
        Me.UcLiveViewer281.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer281.TabIndex = 0
        Me.UcLiveViewer281.Visible = False
        '
        'UcLiveViewer282
        '
        Me.UcLiveViewer282.AdoptSizeToVideo = False
        Me.UcLiveViewer282.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer282.CaptionVisible = True
        Me.UcLiveViewer282.DrawCanEdit = True
        Me.UcLiveViewer282.DrawRelativeRange = 10000
        Me.UcLiveViewer282.FooterVisible = False
        Me.UcLiveViewer282.Location = New System.Drawing.Point(356, 356)
        Me.UcLiveViewer282.Name = "UcLiveViewer282"
        Me.UcLiveViewer282.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer282.TabIndex = 0
        Me.UcLiveViewer282.Visible = False
        '
        'UcLiveViewer283
        '
        Me.UcLiveViewer283.AdoptSizeToVideo = False
        Me.UcLiveViewer283.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer283.CaptionVisible = True
        Me.UcLiveViewer283.DrawCanEdit = True
        Me.UcLiveViewer283.DrawRelativeRange = 10000
        Me.UcLiveViewer283.FooterVisible = False
        Me.UcLiveViewer283.Location = New System.Drawing.Point(312, 356)
        Me.UcLiveViewer283.Name = "UcLiveViewer283"
        Me.UcLiveViewer283.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer283.TabIndex = 0
        Me.UcLiveViewer283.Visible = False
        '
        'UcLiveViewer284
        '
        Me.UcLiveViewer284.AdoptSizeToVideo = False
        Me.UcLiveViewer284.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer284.CaptionVisible = True
        Me.UcLiveViewer284.DrawCanEdit = True
        Me.UcLiveViewer284.DrawRelativeRange = 10000
        Me.UcLiveViewer284.FooterVisible = False
        Me.UcLiveViewer284.Location = New System.Drawing.Point(268, 356)
        Me.UcLiveViewer284.Name = "UcLiveViewer284"
        Me.UcLiveViewer284.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer284.TabIndex = 0
        Me.UcLiveViewer284.Visible = False
        '
        'UcLiveViewer285
        '
        Me.UcLiveViewer285.AdoptSizeToVideo = False
        Me.UcLiveViewer285.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer285.CaptionVisible = True
        Me.UcLiveViewer285.DrawCanEdit = True
        Me.UcLiveViewer285.DrawRelativeRange = 10000
        Me.UcLiveViewer285.FooterVisible = False
        Me.UcLiveViewer285.Location = New System.Drawing.Point(224, 356)
        Me.UcLiveViewer285.Name = "UcLiveViewer285"
        Me.UcLiveViewer285.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer285.TabIndex = 0
        Me.UcLiveViewer285.Visible = False
        '
        'UcLiveViewer286
        '
        Me.UcLiveViewer286.AdoptSizeToVideo = False
        Me.UcLiveViewer286.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer286.CaptionVisible = True
        Me.UcLiveViewer286.DrawCanEdit = True
        Me.UcLiveViewer286.DrawRelativeRange = 10000
        Me.UcLiveViewer286.FooterVisible = False
        Me.UcLiveViewer286.Location = New System.Drawing.Point(180, 356)
        Me.UcLiveViewer286.Name = "UcLiveViewer286"
        Me.UcLiveViewer286.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer286.TabIndex = 0
        Me.UcLiveViewer286.Visible = False
        '
        'UcLiveViewer287
        '
        Me.UcLiveViewer287.AdoptSizeToVideo = False
        Me.UcLiveViewer287.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer287.CaptionVisible = True
        Me.UcLiveViewer287.DrawCanEdit = True
        Me.UcLiveViewer287.DrawRelativeRange = 10000
        Me.UcLiveViewer287.FooterVisible = False
        Me.UcLiveViewer287.Location = New System.Drawing.Point(136, 356)
        Me.UcLiveViewer287.Name = "UcLiveViewer287"
        Me.UcLiveViewer287.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer287.TabIndex = 0
        Me.UcLiveViewer287.Visible = False
        '
        'UcLiveViewer288
        '
        Me.UcLiveViewer288.AdoptSizeToVideo = False
        Me.UcLiveViewer288.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer288.CaptionVisible = True
        Me.UcLiveViewer288.DrawCanEdit = True
        Me.UcLiveViewer288.DrawRelativeRange = 10000
        Me.UcLiveViewer288.FooterVisible = False
        Me.UcLiveViewer288.Location = New System.Drawing.Point(92, 356)
        Me.UcLiveViewer288.Name = "UcLiveViewer288"
        Me.UcLiveViewer288.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer288.TabIndex = 0
        Me.UcLiveViewer288.Visible = False
        '
        'UcLiveViewer289
        '
        Me.UcLiveViewer289.AdoptSizeToVideo = False
        Me.UcLiveViewer289.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer289.CaptionVisible = True
        Me.UcLiveViewer289.DrawCanEdit = True
        Me.UcLiveViewer289.DrawRelativeRange = 10000
        Me.UcLiveViewer289.FooterVisible = False
        Me.UcLiveViewer289.Location = New System.Drawing.Point(48, 356)
        Me.UcLiveViewer289.Name = "UcLiveViewer289"
        Me.UcLiveViewer289.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer289.TabIndex = 0
        Me.UcLiveViewer289.Visible = False
        '
        'UcLiveViewer290
        '
        Me.UcLiveViewer290.AdoptSizeToVideo = False
        Me.UcLiveViewer290.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer290.CaptionVisible = True
        Me.UcLiveViewer290.DrawCanEdit = True
        Me.UcLiveViewer290.DrawRelativeRange = 10000
        Me.UcLiveViewer290.FooterVisible = False
        Me.UcLiveViewer290.Location = New System.Drawing.Point(4, 356)
        Me.UcLiveViewer290.Name = "UcLiveViewer290"
        Me.UcLiveViewer290.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer290.TabIndex = 0
        Me.UcLiveViewer290.Visible = False
        '
        'UcLiveViewer291
        '
        Me.UcLiveViewer291.AdoptSizeToVideo = False
        Me.UcLiveViewer291.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer291.CaptionVisible = True
        Me.UcLiveViewer291.DrawCanEdit = True
        Me.UcLiveViewer291.DrawRelativeRange = 10000
        Me.UcLiveViewer291.FooterVisible = False
        Me.UcLiveViewer291.Location = New System.Drawing.Point(400, 312)
        Me.UcLiveViewer291.Name = "UcLiveViewer291"
        Me.UcLiveViewer291.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer291.TabIndex = 0
        Me.UcLiveViewer291.Visible = False
        '
        'UcLiveViewer292
        '
        Me.UcLiveViewer292.AdoptSizeToVideo = False
        Me.UcLiveViewer292.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer292.CaptionVisible = True
        Me.UcLiveViewer292.DrawCanEdit = True
        Me.UcLiveViewer292.DrawRelativeRange = 10000
        Me.UcLiveViewer292.FooterVisible = False
        Me.UcLiveViewer292.Location = New System.Drawing.Point(356, 312)
        Me.UcLiveViewer292.Name = "UcLiveViewer292"
        Me.UcLiveViewer292.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer292.TabIndex = 0
        Me.UcLiveViewer292.Visible = False
        '
        'UcLiveViewer293
        '
        Me.UcLiveViewer293.AdoptSizeToVideo = False
        Me.UcLiveViewer293.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer293.CaptionVisible = True
        Me.UcLiveViewer293.DrawCanEdit = True
        Me.UcLiveViewer293.DrawRelativeRange = 10000
        Me.UcLiveViewer293.FooterVisible = False
        Me.UcLiveViewer293.Location = New System.Drawing.Point(312, 312)
        Me.UcLiveViewer293.Name = "UcLiveViewer293"
        Me.UcLiveViewer293.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer293.TabIndex = 0
        Me.UcLiveViewer293.Visible = False
        '
        'UcLiveViewer294
        '
        Me.UcLiveViewer294.AdoptSizeToVideo = False
        Me.UcLiveViewer294.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer294.CaptionVisible = True
        Me.UcLiveViewer294.DrawCanEdit = True
        Me.UcLiveViewer294.DrawRelativeRange = 10000
        Me.UcLiveViewer294.FooterVisible = False
        Me.UcLiveViewer294.Location = New System.Drawing.Point(268, 312)
        Me.UcLiveViewer294.Name = "UcLiveViewer294"
        Me.UcLiveViewer294.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer294.TabIndex = 0
        Me.UcLiveViewer294.Visible = False
        '
        'UcLiveViewer295
        '
        Me.UcLiveViewer295.AdoptSizeToVideo = False
        Me.UcLiveViewer295.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer295.CaptionVisible = True
        Me.UcLiveViewer295.DrawCanEdit = True
        Me.UcLiveViewer295.DrawRelativeRange = 10000
        Me.UcLiveViewer295.FooterVisible = False
        Me.UcLiveViewer295.Location = New System.Drawing.Point(224, 312)
        Me.UcLiveViewer295.Name = "UcLiveViewer295"
        Me.UcLiveViewer295.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer295.TabIndex = 0
        Me.UcLiveViewer295.Visible = False
        '
        'UcLiveViewer296
        '
        Me.UcLiveViewer296.AdoptSizeToVideo = False
        Me.UcLiveViewer296.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer296.CaptionVisible = True
        Me.UcLiveViewer296.DrawCanEdit = True
        Me.UcLiveViewer296.DrawRelativeRange = 10000
        Me.UcLiveViewer296.FooterVisible = False
        Me.UcLiveViewer296.Location = New System.Drawing.Point(180, 312)
        Me.UcLiveViewer296.Name = "UcLiveViewer296"
        Me.UcLiveViewer296.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer296.TabIndex = 0
        Me.UcLiveViewer296.Visible = False
        '
        'UcLiveViewer297
        '
        Me.UcLiveViewer297.AdoptSizeToVideo = False
        Me.UcLiveViewer297.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer297.CaptionVisible = True
        Me.UcLiveViewer297.DrawCanEdit = True
        Me.UcLiveViewer297.DrawRelativeRange = 10000
        Me.UcLiveViewer297.FooterVisible = False
        Me.UcLiveViewer297.Location = New System.Drawing.Point(136, 312)
        Me.UcLiveViewer297.Name = "UcLiveViewer297"
        Me.UcLiveViewer297.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer297.TabIndex = 0
        Me.UcLiveViewer297.Visible = False
        '
        'UcLiveViewer298
        '
        Me.UcLiveViewer298.AdoptSizeToVideo = False
        Me.UcLiveViewer298.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer298.CaptionVisible = True
        Me.UcLiveViewer298.DrawCanEdit = True
        Me.UcLiveViewer298.DrawRelativeRange = 10000
        Me.UcLiveViewer298.FooterVisible = False
        Me.UcLiveViewer298.Location = New System.Drawing.Point(92, 312)
        Me.UcLiveViewer298.Name = "UcLiveViewer298"
        Me.UcLiveViewer298.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer298.TabIndex = 0
        Me.UcLiveViewer298.Visible = False
        '
        'UcLiveViewer299
        '
        Me.UcLiveViewer299.AdoptSizeToVideo = False
        Me.UcLiveViewer299.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer299.CaptionVisible = True
        Me.UcLiveViewer299.DrawCanEdit = True
        Me.UcLiveViewer299.DrawRelativeRange = 10000
        Me.UcLiveViewer299.FooterVisible = False
        Me.UcLiveViewer299.Location = New System.Drawing.Point(48, 312)
        Me.UcLiveViewer299.Name = "UcLiveViewer299"
        Me.UcLiveViewer299.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer299.TabIndex = 0
        Me.UcLiveViewer299.Visible = False
        '
        'UcLiveViewer2100
        '
        Me.UcLiveViewer2100.AdoptSizeToVideo = False
        Me.UcLiveViewer2100.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer2100.CaptionVisible = True
        Me.UcLiveViewer2100.DrawCanEdit = True
        Me.UcLiveViewer2100.DrawRelativeRange = 10000
        Me.UcLiveViewer2100.FooterVisible = False
        Me.UcLiveViewer2100.Location = New System.Drawing.Point(4, 312)
        Me.UcLiveViewer2100.Name = "UcLiveViewer2100"
        Me.UcLiveViewer2100.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer2100.TabIndex = 0
        Me.UcLiveViewer2100.Visible = False
        '
        'UcLiveViewer269
        '
        Me.UcLiveViewer269.AdoptSizeToVideo = False
        Me.UcLiveViewer269.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer269.CaptionVisible = True
        Me.UcLiveViewer269.DrawCanEdit = True
        Me.UcLiveViewer269.DrawRelativeRange = 10000
        Me.UcLiveViewer269.FooterVisible = False
        Me.UcLiveViewer269.Location = New System.Drawing.Point(400, 268)
        Me.UcLiveViewer269.Name = "UcLiveViewer269"
        Me.UcLiveViewer269.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer269.TabIndex = 0
        Me.UcLiveViewer269.Visible = False
        '
        'UcLiveViewer270
        '
        Me.UcLiveViewer270.AdoptSizeToVideo = False
        Me.UcLiveViewer270.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer270.CaptionVisible = True
        Me.UcLiveViewer270.DrawCanEdit = True
        Me.UcLiveViewer270.DrawRelativeRange = 10000
        Me.UcLiveViewer270.FooterVisible = False
        Me.UcLiveViewer270.Location = New System.Drawing.Point(356, 268)
        Me.UcLiveViewer270.Name = "UcLiveViewer270"
        Me.UcLiveViewer270.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer270.TabIndex = 0
        Me.UcLiveViewer270.Visible = False
        '
        'UcLiveViewer265
        '
        Me.UcLiveViewer265.AdoptSizeToVideo = False
        Me.UcLiveViewer265.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer265.CaptionVisible = True
        Me.UcLiveViewer265.DrawCanEdit = True
        Me.UcLiveViewer265.DrawRelativeRange = 10000
        Me.UcLiveViewer265.FooterVisible = False
        Me.UcLiveViewer265.Location = New System.Drawing.Point(312, 268)
        Me.UcLiveViewer265.Name = "UcLiveViewer265"
        Me.UcLiveViewer265.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer265.TabIndex = 0
        Me.UcLiveViewer265.Visible = False
        '
        'UcLiveViewer266
        '
        Me.UcLiveViewer266.AdoptSizeToVideo = False
        Me.UcLiveViewer266.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer266.CaptionVisible = True
        Me.UcLiveViewer266.DrawCanEdit = True
        Me.UcLiveViewer266.DrawRelativeRange = 10000
        Me.UcLiveViewer266.FooterVisible = False
        Me.UcLiveViewer266.Location = New System.Drawing.Point(268, 268)
        Me.UcLiveViewer266.Name = "UcLiveViewer266"
        Me.UcLiveViewer266.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer266.TabIndex = 0
        Me.UcLiveViewer266.Visible = False
        '
        'UcLiveViewer267
        '
        Me.UcLiveViewer267.AdoptSizeToVideo = False
        Me.UcLiveViewer267.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer267.CaptionVisible = True
        Me.UcLiveViewer267.DrawCanEdit = True
        Me.UcLiveViewer267.DrawRelativeRange = 10000
        Me.UcLiveViewer267.FooterVisible = False
        Me.UcLiveViewer267.Location = New System.Drawing.Point(224, 268)
        Me.UcLiveViewer267.Name = "UcLiveViewer267"
        Me.UcLiveViewer267.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer267.TabIndex = 0
        Me.UcLiveViewer267.Visible = False
        '
        'UcLiveViewer268
        '
        Me.UcLiveViewer268.AdoptSizeToVideo = False
        Me.UcLiveViewer268.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer268.CaptionVisible = True
        Me.UcLiveViewer268.DrawCanEdit = True
        Me.UcLiveViewer268.DrawRelativeRange = 10000
        Me.UcLiveViewer268.FooterVisible = False
        Me.UcLiveViewer268.Location = New System.Drawing.Point(180, 268)
        Me.UcLiveViewer268.Name = "UcLiveViewer268"
        Me.UcLiveViewer268.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer268.TabIndex = 0
        Me.UcLiveViewer268.Visible = False
        '
        'ucMsgTextBox1
        '
        Me.ucMsgTextBox1.AccessibleDescription = "text|9"
        Me.ucMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.ucMsgTextBox1.Location = New System.Drawing.Point(316, 156)
        Me.ucMsgTextBox1.Name = "ucMsgTextBox1"
        Me.ucMsgTextBox1.Size = New System.Drawing.Size(200, 24)
        Me.ucMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.Error_
        Me.ucMsgTextBox1.TabIndex = 101
        Me.ucMsgTextBox1.TabStop = False
        '
        'UcLiveViewer264
        '
        Me.UcLiveViewer264.AdoptSizeToVideo = False
        Me.UcLiveViewer264.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer264.CaptionVisible = True
        Me.UcLiveViewer264.DrawCanEdit = True
        Me.UcLiveViewer264.DrawRelativeRange = 10000
        Me.UcLiveViewer264.FooterVisible = False
        Me.UcLiveViewer264.Location = New System.Drawing.Point(136, 268)
        Me.UcLiveViewer264.Name = "UcLiveViewer264"
        Me.UcLiveViewer264.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer264.TabIndex = 0
        Me.UcLiveViewer264.Visible = False
        '
        'UcLiveViewer263
        '
        Me.UcLiveViewer263.AdoptSizeToVideo = False
        Me.UcLiveViewer263.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer263.CaptionVisible = True
        Me.UcLiveViewer263.DrawCanEdit = True
        Me.UcLiveViewer263.DrawRelativeRange = 10000
        Me.UcLiveViewer263.FooterVisible = False
        Me.UcLiveViewer263.Location = New System.Drawing.Point(92, 268)
        Me.UcLiveViewer263.Name = "UcLiveViewer263"
        Me.UcLiveViewer263.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer263.TabIndex = 0
        Me.UcLiveViewer263.Visible = False
        '
        'UcLiveViewer262
        '
        Me.UcLiveViewer262.AdoptSizeToVideo = False
        Me.UcLiveViewer262.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer262.CaptionVisible = True
        Me.UcLiveViewer262.DrawCanEdit = True
        Me.UcLiveViewer262.DrawRelativeRange = 10000
        Me.UcLiveViewer262.FooterVisible = False
        Me.UcLiveViewer262.Location = New System.Drawing.Point(48, 268)
        Me.UcLiveViewer262.Name = "UcLiveViewer262"
        Me.UcLiveViewer262.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer262.TabIndex = 0
        Me.UcLiveViewer262.Visible = False
        '
        'UcLiveViewer261
        '
        Me.UcLiveViewer261.AdoptSizeToVideo = False
        Me.UcLiveViewer261.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer261.CaptionVisible = True
        Me.UcLiveViewer261.DrawCanEdit = True
        Me.UcLiveViewer261.DrawRelativeRange = 10000
        Me.UcLiveViewer261.FooterVisible = False
        Me.UcLiveViewer261.Location = New System.Drawing.Point(4, 268)
        Me.UcLiveViewer261.Name = "UcLiveViewer261"
        Me.UcLiveViewer261.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer261.TabIndex = 0
        Me.UcLiveViewer261.Visible = False
        '
        'UcLiveViewer260
        '
        Me.UcLiveViewer260.AdoptSizeToVideo = False
        Me.UcLiveViewer260.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer260.CaptionVisible = True
        Me.UcLiveViewer260.DrawCanEdit = True
        Me.UcLiveViewer260.DrawRelativeRange = 10000
        Me.UcLiveViewer260.FooterVisible = False
        Me.UcLiveViewer260.Location = New System.Drawing.Point(400, 224)
        Me.UcLiveViewer260.Name = "UcLiveViewer260"
        Me.UcLiveViewer260.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer260.TabIndex = 0
        Me.UcLiveViewer260.Visible = False
        '
        'UcLiveViewer259
        '
        Me.UcLiveViewer259.AdoptSizeToVideo = False
        Me.UcLiveViewer259.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer259.CaptionVisible = True
        Me.UcLiveViewer259.DrawCanEdit = True
        Me.UcLiveViewer259.DrawRelativeRange = 10000
        Me.UcLiveViewer259.FooterVisible = False
        Me.UcLiveViewer259.Location = New System.Drawing.Point(356, 224)
        Me.UcLiveViewer259.Name = "UcLiveViewer259"
        Me.UcLiveViewer259.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer259.TabIndex = 0
        Me.UcLiveViewer259.Visible = False
        '
        'UcLiveViewer258
        '
        Me.UcLiveViewer258.AdoptSizeToVideo = False
        Me.UcLiveViewer258.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer258.CaptionVisible = True
        Me.UcLiveViewer258.DrawCanEdit = True
        Me.UcLiveViewer258.DrawRelativeRange = 10000
        Me.UcLiveViewer258.FooterVisible = False
        Me.UcLiveViewer258.Location = New System.Drawing.Point(312, 224)
        Me.UcLiveViewer258.Name = "UcLiveViewer258"
        Me.UcLiveViewer258.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer258.TabIndex = 0
        Me.UcLiveViewer258.Visible = False
        '
        'UcLiveViewer257
        '
        Me.UcLiveViewer257.AdoptSizeToVideo = False
        Me.UcLiveViewer257.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer257.CaptionVisible = True
        Me.UcLiveViewer257.DrawCanEdit = True
        Me.UcLiveViewer257.DrawRelativeRange = 10000
        Me.UcLiveViewer257.FooterVisible = False
        Me.UcLiveViewer257.Location = New System.Drawing.Point(268, 224)
        Me.UcLiveViewer257.Name = "UcLiveViewer257"
        Me.UcLiveViewer257.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer257.TabIndex = 0
        Me.UcLiveViewer257.Visible = False
        '
        'UcLiveViewer256
        '
        Me.UcLiveViewer256.AdoptSizeToVideo = False
        Me.UcLiveViewer256.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer256.CaptionVisible = True
        Me.UcLiveViewer256.DrawCanEdit = True
        Me.UcLiveViewer256.DrawRelativeRange = 10000
        Me.UcLiveViewer256.FooterVisible = False
        Me.UcLiveViewer256.Location = New System.Drawing.Point(224, 224)
    End Sub

End Class
