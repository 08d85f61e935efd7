Partial Public Class fLiveView
    Inherits telmevia.fSkin

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        '
        'UcLiveViewer256
        '
        Me.UcLiveViewer256.Name = "UcLiveViewer256"
        Me.UcLiveViewer256.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer256.TabIndex = 0
        Me.UcLiveViewer256.Visible = False
        '
        'UcLiveViewer255
        '
        Me.UcLiveViewer255.AdoptSizeToVideo = False
        Me.UcLiveViewer255.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer255.CaptionVisible = True
        Me.UcLiveViewer255.DrawCanEdit = True
        Me.UcLiveViewer255.DrawRelativeRange = 10000
        Me.UcLiveViewer255.FooterVisible = False
        Me.UcLiveViewer255.Location = New System.Drawing.Point(180, 224)
        Me.UcLiveViewer255.Name = "UcLiveViewer255"
        Me.UcLiveViewer255.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer255.TabIndex = 0
        Me.UcLiveViewer255.Visible = False
        '
        'UcLiveViewer254
        '
        Me.UcLiveViewer254.AdoptSizeToVideo = False
        Me.UcLiveViewer254.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer254.CaptionVisible = True
        Me.UcLiveViewer254.DrawCanEdit = True
        Me.UcLiveViewer254.DrawRelativeRange = 10000
        Me.UcLiveViewer254.FooterVisible = False
        Me.UcLiveViewer254.Location = New System.Drawing.Point(136, 224)
        Me.UcLiveViewer254.Name = "UcLiveViewer254"
        Me.UcLiveViewer254.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer254.TabIndex = 0
        Me.UcLiveViewer254.Visible = False
        '
        'UcLiveViewer253
        '
        Me.UcLiveViewer253.AdoptSizeToVideo = False
        Me.UcLiveViewer253.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer253.CaptionVisible = True
        Me.UcLiveViewer253.DrawCanEdit = True
        Me.UcLiveViewer253.DrawRelativeRange = 10000
        Me.UcLiveViewer253.FooterVisible = False
        Me.UcLiveViewer253.Location = New System.Drawing.Point(92, 224)
        Me.UcLiveViewer253.Name = "UcLiveViewer253"
        Me.UcLiveViewer253.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer253.TabIndex = 0
        Me.UcLiveViewer253.Visible = False
        '
        'UcLiveViewer252
        '
        Me.UcLiveViewer252.AdoptSizeToVideo = False
        Me.UcLiveViewer252.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer252.CaptionVisible = True
        Me.UcLiveViewer252.DrawCanEdit = True
        Me.UcLiveViewer252.DrawRelativeRange = 10000
        Me.UcLiveViewer252.FooterVisible = False
        Me.UcLiveViewer252.Location = New System.Drawing.Point(48, 224)
        Me.UcLiveViewer252.Name = "UcLiveViewer252"
        Me.UcLiveViewer252.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer252.TabIndex = 0
        Me.UcLiveViewer252.Visible = False
        '
        'UcLiveViewer251
        '
        Me.UcLiveViewer251.AdoptSizeToVideo = False
        Me.UcLiveViewer251.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer251.CaptionVisible = True
        Me.UcLiveViewer251.DrawCanEdit = True
        Me.UcLiveViewer251.DrawRelativeRange = 10000
        Me.UcLiveViewer251.FooterVisible = False
        Me.UcLiveViewer251.Location = New System.Drawing.Point(4, 224)
        Me.UcLiveViewer251.Name = "UcLiveViewer251"
        Me.UcLiveViewer251.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer251.TabIndex = 0
        Me.UcLiveViewer251.Visible = False
        '
        'UcLiveViewer250
        '
        Me.UcLiveViewer250.AdoptSizeToVideo = False
        Me.UcLiveViewer250.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer250.CaptionVisible = True
        Me.UcLiveViewer250.DrawCanEdit = True
        Me.UcLiveViewer250.DrawRelativeRange = 10000
        Me.UcLiveViewer250.FooterVisible = False
        Me.UcLiveViewer250.Location = New System.Drawing.Point(400, 180)
        Me.UcLiveViewer250.Name = "UcLiveViewer250"
        Me.UcLiveViewer250.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer250.TabIndex = 0
        Me.UcLiveViewer250.Visible = False
        '
        'UcLiveViewer249
        '
        Me.UcLiveViewer249.AdoptSizeToVideo = False
        Me.UcLiveViewer249.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer249.CaptionVisible = True
        Me.UcLiveViewer249.DrawCanEdit = True
        Me.UcLiveViewer249.DrawRelativeRange = 10000
        Me.UcLiveViewer249.FooterVisible = False
        Me.UcLiveViewer249.Location = New System.Drawing.Point(356, 180)
        Me.UcLiveViewer249.Name = "UcLiveViewer249"
        Me.UcLiveViewer249.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer249.TabIndex = 0
        Me.UcLiveViewer249.Visible = False
        '
        'UcLiveViewer248
        '
        Me.UcLiveViewer248.AdoptSizeToVideo = False
        Me.UcLiveViewer248.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer248.CaptionVisible = True
        Me.UcLiveViewer248.DrawCanEdit = True
        Me.UcLiveViewer248.DrawRelativeRange = 10000
        Me.UcLiveViewer248.FooterVisible = False
        Me.UcLiveViewer248.Location = New System.Drawing.Point(312, 180)
        Me.UcLiveViewer248.Name = "UcLiveViewer248"
        Me.UcLiveViewer248.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer248.TabIndex = 0
        Me.UcLiveViewer248.Visible = False
        '
        'UcLiveViewer247
        '
        Me.UcLiveViewer247.AdoptSizeToVideo = False
        Me.UcLiveViewer247.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer247.CaptionVisible = True
        Me.UcLiveViewer247.DrawCanEdit = True
        Me.UcLiveViewer247.DrawRelativeRange = 10000
        Me.UcLiveViewer247.FooterVisible = False
        Me.UcLiveViewer247.Location = New System.Drawing.Point(268, 180)
        Me.UcLiveViewer247.Name = "UcLiveViewer247"
        Me.UcLiveViewer247.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer247.TabIndex = 0
        Me.UcLiveViewer247.Visible = False
        '
        'UcLiveViewer246
        '
        Me.UcLiveViewer246.AdoptSizeToVideo = False
        Me.UcLiveViewer246.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer246.CaptionVisible = True
        Me.UcLiveViewer246.DrawCanEdit = True
        Me.UcLiveViewer246.DrawRelativeRange = 10000
        Me.UcLiveViewer246.FooterVisible = False
        Me.UcLiveViewer246.Location = New System.Drawing.Point(224, 180)
        Me.UcLiveViewer246.Name = "UcLiveViewer246"
        Me.UcLiveViewer246.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer246.TabIndex = 0
        Me.UcLiveViewer246.Visible = False
        '
        'UcLiveViewer245
        '
        Me.UcLiveViewer245.AdoptSizeToVideo = False
        Me.UcLiveViewer245.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer245.CaptionVisible = True
        Me.UcLiveViewer245.DrawCanEdit = True
        Me.UcLiveViewer245.DrawRelativeRange = 10000
        Me.UcLiveViewer245.FooterVisible = False
        Me.UcLiveViewer245.Location = New System.Drawing.Point(180, 180)
        Me.UcLiveViewer245.Name = "UcLiveViewer245"
        Me.UcLiveViewer245.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer245.TabIndex = 0
        Me.UcLiveViewer245.Visible = False
        '
        'UcLiveViewer244
        '
        Me.UcLiveViewer244.AdoptSizeToVideo = False
        Me.UcLiveViewer244.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer244.CaptionVisible = True
        Me.UcLiveViewer244.DrawCanEdit = True
        Me.UcLiveViewer244.DrawRelativeRange = 10000
        Me.UcLiveViewer244.FooterVisible = False
        Me.UcLiveViewer244.Location = New System.Drawing.Point(136, 180)
        Me.UcLiveViewer244.Name = "UcLiveViewer244"
        Me.UcLiveViewer244.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer244.TabIndex = 0
        Me.UcLiveViewer244.Visible = False
        '
        'UcLiveViewer243
        '
        Me.UcLiveViewer243.AdoptSizeToVideo = False
        Me.UcLiveViewer243.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer243.CaptionVisible = True
        Me.UcLiveViewer243.DrawCanEdit = True
        Me.UcLiveViewer243.DrawRelativeRange = 10000
        Me.UcLiveViewer243.FooterVisible = False
        Me.UcLiveViewer243.Location = New System.Drawing.Point(92, 180)
        Me.UcLiveViewer243.Name = "UcLiveViewer243"
        Me.UcLiveViewer243.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer243.TabIndex = 0
        Me.UcLiveViewer243.Visible = False
        '
        'UcLiveViewer242
        '
        Me.UcLiveViewer242.AdoptSizeToVideo = False
        Me.UcLiveViewer242.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer242.CaptionVisible = True
        Me.UcLiveViewer242.DrawCanEdit = True
        Me.UcLiveViewer242.DrawRelativeRange = 10000
        Me.UcLiveViewer242.FooterVisible = False
        Me.UcLiveViewer242.Location = New System.Drawing.Point(48, 180)
        Me.UcLiveViewer242.Name = "UcLiveViewer242"
        Me.UcLiveViewer242.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer242.TabIndex = 0
        Me.UcLiveViewer242.Visible = False
        '
        'UcLiveViewer241
        '
        Me.UcLiveViewer241.AdoptSizeToVideo = False
        Me.UcLiveViewer241.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer241.CaptionVisible = True
        Me.UcLiveViewer241.DrawCanEdit = True
        Me.UcLiveViewer241.DrawRelativeRange = 10000
        Me.UcLiveViewer241.FooterVisible = False
        Me.UcLiveViewer241.Location = New System.Drawing.Point(4, 180)
        Me.UcLiveViewer241.Name = "UcLiveViewer241"
        Me.UcLiveViewer241.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer241.TabIndex = 0
        Me.UcLiveViewer241.Visible = False
        '
        'UcLiveViewer234
        '
        Me.UcLiveViewer234.AdoptSizeToVideo = False
        Me.UcLiveViewer234.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer234.CaptionVisible = True
        Me.UcLiveViewer234.DrawCanEdit = True
        Me.UcLiveViewer234.DrawRelativeRange = 10000
        Me.UcLiveViewer234.FooterVisible = False
        Me.UcLiveViewer234.Location = New System.Drawing.Point(400, 136)
        Me.UcLiveViewer234.Name = "UcLiveViewer234"
        Me.UcLiveViewer234.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer234.TabIndex = 0
        Me.UcLiveViewer234.Visible = False
        '
        'UcLiveViewer233
        '
        Me.UcLiveViewer233.AdoptSizeToVideo = False
        Me.UcLiveViewer233.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer233.CaptionVisible = True
        Me.UcLiveViewer233.DrawCanEdit = True
        Me.UcLiveViewer233.DrawRelativeRange = 10000
        Me.UcLiveViewer233.FooterVisible = False
        Me.UcLiveViewer233.Location = New System.Drawing.Point(356, 136)
        Me.UcLiveViewer233.Name = "UcLiveViewer233"
        Me.UcLiveViewer233.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer233.TabIndex = 0
        Me.UcLiveViewer233.Visible = False
        '
        'UcLiveViewer232
        '
        Me.UcLiveViewer232.AdoptSizeToVideo = False
        Me.UcLiveViewer232.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer232.CaptionVisible = True
        Me.UcLiveViewer232.DrawCanEdit = True
        Me.UcLiveViewer232.DrawRelativeRange = 10000
        Me.UcLiveViewer232.FooterVisible = False
        Me.UcLiveViewer232.Location = New System.Drawing.Point(312, 136)
        Me.UcLiveViewer232.Name = "UcLiveViewer232"
        Me.UcLiveViewer232.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer232.TabIndex = 0
        Me.UcLiveViewer232.Visible = False
        '
        'UcLiveViewer231
        '
        Me.UcLiveViewer231.AdoptSizeToVideo = False
        Me.UcLiveViewer231.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer231.CaptionVisible = True
        Me.UcLiveViewer231.DrawCanEdit = True
        Me.UcLiveViewer231.DrawRelativeRange = 10000
        Me.UcLiveViewer231.FooterVisible = False
        Me.UcLiveViewer231.Location = New System.Drawing.Point(268, 136)
        Me.UcLiveViewer231.Name = "UcLiveViewer231"
        Me.UcLiveViewer231.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer231.TabIndex = 0
        Me.UcLiveViewer231.Visible = False
        '
        'UcLiveViewer235
        '
        Me.UcLiveViewer235.AdoptSizeToVideo = False
        Me.UcLiveViewer235.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer235.CaptionVisible = True
        Me.UcLiveViewer235.DrawCanEdit = True
        Me.UcLiveViewer235.DrawRelativeRange = 10000
        Me.UcLiveViewer235.FooterVisible = False
        Me.UcLiveViewer235.Location = New System.Drawing.Point(224, 136)
        Me.UcLiveViewer235.Name = "UcLiveViewer235"
        Me.UcLiveViewer235.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer235.TabIndex = 0
        Me.UcLiveViewer235.Visible = False
        '
        'UcLiveViewer236
        '
        Me.UcLiveViewer236.AdoptSizeToVideo = False
        Me.UcLiveViewer236.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer236.CaptionVisible = True
        Me.UcLiveViewer236.DrawCanEdit = True
        Me.UcLiveViewer236.DrawRelativeRange = 10000
        Me.UcLiveViewer236.FooterVisible = False
        Me.UcLiveViewer236.Location = New System.Drawing.Point(180, 136)
        Me.UcLiveViewer236.Name = "UcLiveViewer236"
        Me.UcLiveViewer236.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer236.TabIndex = 0
        Me.UcLiveViewer236.Visible = False
        '
        'UcLiveViewer237
        '
        Me.UcLiveViewer237.AdoptSizeToVideo = False
        Me.UcLiveViewer237.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer237.CaptionVisible = True
        Me.UcLiveViewer237.DrawCanEdit = True
        Me.UcLiveViewer237.DrawRelativeRange = 10000
        Me.UcLiveViewer237.FooterVisible = False
        Me.UcLiveViewer237.Location = New System.Drawing.Point(136, 136)
        Me.UcLiveViewer237.Name = "UcLiveViewer237"
        Me.UcLiveViewer237.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer237.TabIndex = 0
        Me.UcLiveViewer237.Visible = False
        '
        'UcLiveViewer238
        '
        Me.UcLiveViewer238.AdoptSizeToVideo = False
        Me.UcLiveViewer238.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer238.CaptionVisible = True
        Me.UcLiveViewer238.DrawCanEdit = True
        Me.UcLiveViewer238.DrawRelativeRange = 10000
        Me.UcLiveViewer238.FooterVisible = False
        Me.UcLiveViewer238.Location = New System.Drawing.Point(92, 136)
        Me.UcLiveViewer238.Name = "UcLiveViewer238"
        Me.UcLiveViewer238.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer238.TabIndex = 0
        Me.UcLiveViewer238.Visible = False
        '
        'UcLiveViewer239
        '
        Me.UcLiveViewer239.AdoptSizeToVideo = False
        Me.UcLiveViewer239.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer239.CaptionVisible = True
        Me.UcLiveViewer239.DrawCanEdit = True
        Me.UcLiveViewer239.DrawRelativeRange = 10000
        Me.UcLiveViewer239.FooterVisible = False
        Me.UcLiveViewer239.Location = New System.Drawing.Point(48, 136)
        Me.UcLiveViewer239.Name = "UcLiveViewer239"
        Me.UcLiveViewer239.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer239.TabIndex = 0
        Me.UcLiveViewer239.Visible = False
        '
        'UcLiveViewer240
        '
        Me.UcLiveViewer240.AdoptSizeToVideo = False
        Me.UcLiveViewer240.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer240.CaptionVisible = True
        Me.UcLiveViewer240.DrawCanEdit = True
        Me.UcLiveViewer240.DrawRelativeRange = 10000
        Me.UcLiveViewer240.FooterVisible = False
        Me.UcLiveViewer240.Location = New System.Drawing.Point(4, 136)
        Me.UcLiveViewer240.Name = "UcLiveViewer240"
        Me.UcLiveViewer240.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer240.TabIndex = 0
        Me.UcLiveViewer240.Visible = False
        '
        'UcLiveViewer221
        '
        Me.UcLiveViewer221.AdoptSizeToVideo = False
        Me.UcLiveViewer221.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer221.CaptionVisible = True
        Me.UcLiveViewer221.DrawCanEdit = True
        Me.UcLiveViewer221.DrawRelativeRange = 10000
        Me.UcLiveViewer221.FooterVisible = False
        Me.UcLiveViewer221.Location = New System.Drawing.Point(400, 92)
        Me.UcLiveViewer221.Name = "UcLiveViewer221"
        Me.UcLiveViewer221.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer221.TabIndex = 0
        Me.UcLiveViewer221.Visible = False
        '
        'UcLiveViewer222
        '
        Me.UcLiveViewer222.AdoptSizeToVideo = False
        Me.UcLiveViewer222.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer222.CaptionVisible = True
        Me.UcLiveViewer222.DrawCanEdit = True
        Me.UcLiveViewer222.DrawRelativeRange = 10000
        Me.UcLiveViewer222.FooterVisible = False
        Me.UcLiveViewer222.Location = New System.Drawing.Point(356, 92)
        Me.UcLiveViewer222.Name = "UcLiveViewer222"
        Me.UcLiveViewer222.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer222.TabIndex = 0
        Me.UcLiveViewer222.Visible = False
        '
        'UcLiveViewer223
        '
        Me.UcLiveViewer223.AdoptSizeToVideo = False
        Me.UcLiveViewer223.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer223.CaptionVisible = True
        Me.UcLiveViewer223.DrawCanEdit = True
        Me.UcLiveViewer223.DrawRelativeRange = 10000
        Me.UcLiveViewer223.FooterVisible = False
        Me.UcLiveViewer223.Location = New System.Drawing.Point(312, 92)
        Me.UcLiveViewer223.Name = "UcLiveViewer223"
        Me.UcLiveViewer223.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer223.TabIndex = 0
        Me.UcLiveViewer223.Visible = False
        '
        'UcLiveViewer224
        '
        Me.UcLiveViewer224.AdoptSizeToVideo = False
        Me.UcLiveViewer224.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer224.CaptionVisible = True
        Me.UcLiveViewer224.DrawCanEdit = True
        Me.UcLiveViewer224.DrawRelativeRange = 10000
        Me.UcLiveViewer224.FooterVisible = False
        Me.UcLiveViewer224.Location = New System.Drawing.Point(268, 92)
        Me.UcLiveViewer224.Name = "UcLiveViewer224"
        Me.UcLiveViewer224.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer224.TabIndex = 0
        Me.UcLiveViewer224.Visible = False
        '
        'UcLiveViewer225
        '
        Me.UcLiveViewer225.AdoptSizeToVideo = False
        Me.UcLiveViewer225.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer225.CaptionVisible = True
        Me.UcLiveViewer225.DrawCanEdit = True
        Me.UcLiveViewer225.DrawRelativeRange = 10000
        Me.UcLiveViewer225.FooterVisible = False
        Me.UcLiveViewer225.Location = New System.Drawing.Point(224, 92)
        Me.UcLiveViewer225.Name = "UcLiveViewer225"
        Me.UcLiveViewer225.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer225.TabIndex = 0
        Me.UcLiveViewer225.Visible = False
        '
        'UcLiveViewer226
        '
        Me.UcLiveViewer226.AdoptSizeToVideo = False
        Me.UcLiveViewer226.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer226.CaptionVisible = True
        Me.UcLiveViewer226.DrawCanEdit = True
        Me.UcLiveViewer226.DrawRelativeRange = 10000
        Me.UcLiveViewer226.FooterVisible = False
        Me.UcLiveViewer226.Location = New System.Drawing.Point(180, 92)
        Me.UcLiveViewer226.Name = "UcLiveViewer226"
        Me.UcLiveViewer226.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer226.TabIndex = 0
        Me.UcLiveViewer226.Visible = False
        '
        'UcLiveViewer227
        '
        Me.UcLiveViewer227.AdoptSizeToVideo = False
        Me.UcLiveViewer227.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer227.CaptionVisible = True
        Me.UcLiveViewer227.DrawCanEdit = True
        Me.UcLiveViewer227.DrawRelativeRange = 10000
        Me.UcLiveViewer227.FooterVisible = False
        Me.UcLiveViewer227.Location = New System.Drawing.Point(136, 92)
        Me.UcLiveViewer227.Name = "UcLiveViewer227"
        Me.UcLiveViewer227.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer227.TabIndex = 0
        Me.UcLiveViewer227.Visible = False
        '
        'UcLiveViewer228
        '
        Me.UcLiveViewer228.AdoptSizeToVideo = False
        Me.UcLiveViewer228.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer228.CaptionVisible = True
        Me.UcLiveViewer228.DrawCanEdit = True
        Me.UcLiveViewer228.DrawRelativeRange = 10000
        Me.UcLiveViewer228.FooterVisible = False
        Me.UcLiveViewer228.Location = New System.Drawing.Point(92, 92)
        Me.UcLiveViewer228.Name = "UcLiveViewer228"
        Me.UcLiveViewer228.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer228.TabIndex = 0
        Me.UcLiveViewer228.Visible = False
        '
        'UcLiveViewer229
        '
        Me.UcLiveViewer229.AdoptSizeToVideo = False
        Me.UcLiveViewer229.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer229.CaptionVisible = True
        Me.UcLiveViewer229.DrawCanEdit = True
        Me.UcLiveViewer229.DrawRelativeRange = 10000
        Me.UcLiveViewer229.FooterVisible = False
        Me.UcLiveViewer229.Location = New System.Drawing.Point(48, 92)
        Me.UcLiveViewer229.Name = "UcLiveViewer229"
        Me.UcLiveViewer229.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer229.TabIndex = 0
        Me.UcLiveViewer229.Visible = False
        '
        'UcLiveViewer230
        '
        Me.UcLiveViewer230.AdoptSizeToVideo = False
        Me.UcLiveViewer230.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer230.CaptionVisible = True
        Me.UcLiveViewer230.DrawCanEdit = True
        Me.UcLiveViewer230.DrawRelativeRange = 10000
        Me.UcLiveViewer230.FooterVisible = False
        Me.UcLiveViewer230.Location = New System.Drawing.Point(4, 92)
        Me.UcLiveViewer230.Name = "UcLiveViewer230"
        Me.UcLiveViewer230.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer230.TabIndex = 0
        Me.UcLiveViewer230.Visible = False
        '
        'UcLiveViewer211
        '
        Me.UcLiveViewer211.AdoptSizeToVideo = False
        Me.UcLiveViewer211.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer211.CaptionVisible = True
        Me.UcLiveViewer211.DrawCanEdit = True
        Me.UcLiveViewer211.DrawRelativeRange = 10000
        Me.UcLiveViewer211.FooterVisible = False
        Me.UcLiveViewer211.Location = New System.Drawing.Point(400, 48)
        Me.UcLiveViewer211.Name = "UcLiveViewer211"
        Me.UcLiveViewer211.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer211.TabIndex = 0
        Me.UcLiveViewer211.Visible = False
        '
        'UcLiveViewer212
        '
        Me.UcLiveViewer212.AdoptSizeToVideo = False
        Me.UcLiveViewer212.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer212.CaptionVisible = True
        Me.UcLiveViewer212.DrawCanEdit = True
        Me.UcLiveViewer212.DrawRelativeRange = 10000
        Me.UcLiveViewer212.FooterVisible = False
        Me.UcLiveViewer212.Location = New System.Drawing.Point(356, 48)
        Me.UcLiveViewer212.Name = "UcLiveViewer212"
        Me.UcLiveViewer212.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer212.TabIndex = 0
        Me.UcLiveViewer212.Visible = False
        '
        'UcLiveViewer213
        '
        Me.UcLiveViewer213.AdoptSizeToVideo = False
        Me.UcLiveViewer213.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer213.CaptionVisible = True
        Me.UcLiveViewer213.DrawCanEdit = True
        Me.UcLiveViewer213.DrawRelativeRange = 10000
        Me.UcLiveViewer213.FooterVisible = False
        Me.UcLiveViewer213.Location = New System.Drawing.Point(312, 48)
        Me.UcLiveViewer213.Name = "UcLiveViewer213"
        Me.UcLiveViewer213.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer213.TabIndex = 0
        Me.UcLiveViewer213.Visible = False
        '
        'UcLiveViewer214
        '
        Me.UcLiveViewer214.AdoptSizeToVideo = False
        Me.UcLiveViewer214.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer214.CaptionVisible = True
        Me.UcLiveViewer214.DrawCanEdit = True
        Me.UcLiveViewer214.DrawRelativeRange = 10000
        Me.UcLiveViewer214.FooterVisible = False
        Me.UcLiveViewer214.Location = New System.Drawing.Point(268, 48)
        Me.UcLiveViewer214.Name = "UcLiveViewer214"
        Me.UcLiveViewer214.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer214.TabIndex = 0
        Me.UcLiveViewer214.Visible = False
        '
        'UcLiveViewer215
        '
        Me.UcLiveViewer215.AdoptSizeToVideo = False
        Me.UcLiveViewer215.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer215.CaptionVisible = True
        Me.UcLiveViewer215.DrawCanEdit = True
        Me.UcLiveViewer215.DrawRelativeRange = 10000
        Me.UcLiveViewer215.FooterVisible = False
        Me.UcLiveViewer215.Location = New System.Drawing.Point(224, 48)
        Me.UcLiveViewer215.Name = "UcLiveViewer215"
        Me.UcLiveViewer215.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer215.TabIndex = 0
        Me.UcLiveViewer215.Visible = False
        '
        'UcLiveViewer216
        '
        Me.UcLiveViewer216.AdoptSizeToVideo = False
        Me.UcLiveViewer216.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer216.CaptionVisible = True
        Me.UcLiveViewer216.DrawCanEdit = True
        Me.UcLiveViewer216.DrawRelativeRange = 10000
        Me.UcLiveViewer216.FooterVisible = False
        Me.UcLiveViewer216.Location = New System.Drawing.Point(180, 48)
        Me.UcLiveViewer216.Name = "UcLiveViewer216"
        Me.UcLiveViewer216.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer216.TabIndex = 0
        Me.UcLiveViewer216.Visible = False
        '
        'UcLiveViewer217
        '
        Me.UcLiveViewer217.AdoptSizeToVideo = False
        Me.UcLiveViewer217.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer217.CaptionVisible = True
        Me.UcLiveViewer217.DrawCanEdit = True
        Me.UcLiveViewer217.DrawRelativeRange = 10000
        Me.UcLiveViewer217.FooterVisible = False
        Me.UcLiveViewer217.Location = New System.Drawing.Point(136, 48)
        Me.UcLiveViewer217.Name = "UcLiveViewer217"
        Me.UcLiveViewer217.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer217.TabIndex = 0
        Me.UcLiveViewer217.Visible = False
        '
        'UcLiveViewer218
        '
        Me.UcLiveViewer218.AdoptSizeToVideo = False
        Me.UcLiveViewer218.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer218.CaptionVisible = True
        Me.UcLiveViewer218.DrawCanEdit = True
        Me.UcLiveViewer218.DrawRelativeRange = 10000
        Me.UcLiveViewer218.FooterVisible = False
        Me.UcLiveViewer218.Location = New System.Drawing.Point(92, 48)
        Me.UcLiveViewer218.Name = "UcLiveViewer218"
        Me.UcLiveViewer218.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer218.TabIndex = 0
        Me.UcLiveViewer218.Visible = False
        '
        'UcLiveViewer219
        '
        Me.UcLiveViewer219.AdoptSizeToVideo = False
        Me.UcLiveViewer219.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer219.CaptionVisible = True
        Me.UcLiveViewer219.DrawCanEdit = True
        Me.UcLiveViewer219.DrawRelativeRange = 10000
        Me.UcLiveViewer219.FooterVisible = False
        Me.UcLiveViewer219.Location = New System.Drawing.Point(48, 48)
        Me.UcLiveViewer219.Name = "UcLiveViewer219"
        Me.UcLiveViewer219.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer219.TabIndex = 0
        Me.UcLiveViewer219.Visible = False
        '
        'UcLiveViewer220
        '
        Me.UcLiveViewer220.AdoptSizeToVideo = False
        Me.UcLiveViewer220.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer220.CaptionVisible = True
        Me.UcLiveViewer220.DrawCanEdit = True
        Me.UcLiveViewer220.DrawRelativeRange = 10000
        Me.UcLiveViewer220.FooterVisible = False
        Me.UcLiveViewer220.Location = New System.Drawing.Point(4, 48)
        Me.UcLiveViewer220.Name = "UcLiveViewer220"
        Me.UcLiveViewer220.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer220.TabIndex = 0
        Me.UcLiveViewer220.Visible = False
        '
        'UcLiveViewer210
        '
        Me.UcLiveViewer210.AdoptSizeToVideo = False
        Me.UcLiveViewer210.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer210.CaptionVisible = True
        Me.UcLiveViewer210.DrawCanEdit = True
        Me.UcLiveViewer210.DrawRelativeRange = 10000
        Me.UcLiveViewer210.FooterVisible = False
        Me.UcLiveViewer210.Location = New System.Drawing.Point(400, 4)
        Me.UcLiveViewer210.Name = "UcLiveViewer210"
        Me.UcLiveViewer210.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer210.TabIndex = 0
        Me.UcLiveViewer210.Visible = False
        '
        'UcLiveViewer29
        '
        Me.UcLiveViewer29.AdoptSizeToVideo = False
        Me.UcLiveViewer29.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer29.CaptionVisible = True
        Me.UcLiveViewer29.DrawCanEdit = True
        Me.UcLiveViewer29.DrawRelativeRange = 10000
        Me.UcLiveViewer29.FooterVisible = False
        Me.UcLiveViewer29.Location = New System.Drawing.Point(356, 4)
        Me.UcLiveViewer29.Name = "UcLiveViewer29"
        Me.UcLiveViewer29.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer29.TabIndex = 0
        Me.UcLiveViewer29.Visible = False
        '
        'UcLiveViewer28
        '
        Me.UcLiveViewer28.AdoptSizeToVideo = False
        Me.UcLiveViewer28.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer28.CaptionVisible = True
        Me.UcLiveViewer28.DrawCanEdit = True
        Me.UcLiveViewer28.DrawRelativeRange = 10000
        Me.UcLiveViewer28.FooterVisible = False
        Me.UcLiveViewer28.Location = New System.Drawing.Point(312, 4)
        Me.UcLiveViewer28.Name = "UcLiveViewer28"
        Me.UcLiveViewer28.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer28.TabIndex = 0
        Me.UcLiveViewer28.Visible = False
        '
        'UcLiveViewer27
        '
        Me.UcLiveViewer27.AdoptSizeToVideo = False
        Me.UcLiveViewer27.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer27.CaptionVisible = True
        Me.UcLiveViewer27.DrawCanEdit = True
        Me.UcLiveViewer27.DrawRelativeRange = 10000
        Me.UcLiveViewer27.FooterVisible = False
        Me.UcLiveViewer27.Location = New System.Drawing.Point(268, 4)
        Me.UcLiveViewer27.Name = "UcLiveViewer27"
        Me.UcLiveViewer27.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer27.TabIndex = 0
        Me.UcLiveViewer27.Visible = False
        '
        'UcLiveViewer26
        '
        Me.UcLiveViewer26.AdoptSizeToVideo = False
        Me.UcLiveViewer26.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer26.CaptionVisible = True
        Me.UcLiveViewer26.DrawCanEdit = True
        Me.UcLiveViewer26.DrawRelativeRange = 10000
        Me.UcLiveViewer26.FooterVisible = False
        Me.UcLiveViewer26.Location = New System.Drawing.Point(224, 4)
        Me.UcLiveViewer26.Name = "UcLiveViewer26"
        Me.UcLiveViewer26.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer26.TabIndex = 0
        Me.UcLiveViewer26.Visible = False
        '
        'UcLiveViewer25
        '
        Me.UcLiveViewer25.AdoptSizeToVideo = False
        Me.UcLiveViewer25.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer25.CaptionVisible = True
        Me.UcLiveViewer25.DrawCanEdit = True
        Me.UcLiveViewer25.DrawRelativeRange = 10000
        Me.UcLiveViewer25.FooterVisible = False
        Me.UcLiveViewer25.Location = New System.Drawing.Point(180, 4)
        Me.UcLiveViewer25.Name = "UcLiveViewer25"
        Me.UcLiveViewer25.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer25.TabIndex = 0
        Me.UcLiveViewer25.Visible = False
        '
        'UcLiveViewer24
        '
        Me.UcLiveViewer24.AdoptSizeToVideo = False
        Me.UcLiveViewer24.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer24.CaptionVisible = True
        Me.UcLiveViewer24.DrawCanEdit = True
        Me.UcLiveViewer24.DrawRelativeRange = 10000
        Me.UcLiveViewer24.FooterVisible = False
        Me.UcLiveViewer24.Location = New System.Drawing.Point(136, 4)
        Me.UcLiveViewer24.Name = "UcLiveViewer24"
        Me.UcLiveViewer24.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer24.TabIndex = 0
        Me.UcLiveViewer24.Visible = False
        '
        'UcLiveViewer23
        '
        Me.UcLiveViewer23.AdoptSizeToVideo = False
        Me.UcLiveViewer23.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer23.CaptionVisible = True
        Me.UcLiveViewer23.DrawCanEdit = True
        Me.UcLiveViewer23.DrawRelativeRange = 10000
        Me.UcLiveViewer23.FooterVisible = False
        Me.UcLiveViewer23.Location = New System.Drawing.Point(92, 4)
        Me.UcLiveViewer23.Name = "UcLiveViewer23"
        Me.UcLiveViewer23.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer23.TabIndex = 0
        Me.UcLiveViewer23.Visible = False
        '
        'UcLiveViewer22
        '
        Me.UcLiveViewer22.AdoptSizeToVideo = False
        Me.UcLiveViewer22.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer22.CaptionVisible = True
        Me.UcLiveViewer22.DrawCanEdit = True
        Me.UcLiveViewer22.DrawRelativeRange = 10000
        Me.UcLiveViewer22.FooterVisible = False
        Me.UcLiveViewer22.Location = New System.Drawing.Point(48, 4)
        Me.UcLiveViewer22.Name = "UcLiveViewer22"
        Me.UcLiveViewer22.Size = New System.Drawing.Size(40, 40)
        Me.UcLiveViewer22.TabIndex = 0
        Me.UcLiveViewer22.Visible = False
        '
        'UcLiveViewer21
        '
        Me.UcLiveViewer21.AdoptSizeToVideo = False
        Me.UcLiveViewer21.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer21.CaptionVisible = True
        Me.UcLiveViewer21.DrawCanEdit = True

    End Sub

End Class
