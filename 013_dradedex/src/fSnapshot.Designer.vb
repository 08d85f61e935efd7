Partial Class fSnapshot
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fSnapshot))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SButton2 = New telmevia.sButton()
        Me.IcPanel1 = New lanradex.icPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UcPager1 = New atscontrols2.ucPager()
        Me.SButton1 = New telmevia.sButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SButton5 = New telmevia.sButton()
        Me.SButton6 = New telmevia.sButton()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SButton4 = New telmevia.sButton()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.SButton3 = New telmevia.sButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.UcSnapshotViewer1 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer2 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer3 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer4 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer5 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer6 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer7 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer8 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer9 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer10 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer11 = New atscontrols2.ucSnapshotViewer()
        Me.UcSnapshotViewer12 = New atscontrols2.ucSnapshotViewer()
        Me.UcMenuBar1 = New atscontrols2.ucMenuBar()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.IcPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(56, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label2"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'SButton2
        '
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(920, 710)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(96, 24)
        Me.SButton2.TabIndex = 200
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'IcPanel1
        '
        Me.IcPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcPanel1.Controls.Add(Me.Panel1)
        Me.IcPanel1.Controls.Add(Me.Label7)
        Me.IcPanel1.Controls.Add(Me.UcPager1)
        Me.IcPanel1.Controls.Add(Me.SButton1)
        Me.IcPanel1.Controls.Add(Me.Label4)
        Me.IcPanel1.Controls.Add(Me.Label3)
        Me.IcPanel1.Controls.Add(Me.Label1)
        Me.IcPanel1.Controls.Add(Me.SButton5)
        Me.IcPanel1.Controls.Add(Me.SButton6)
        Me.IcPanel1.Controls.Add(Me.TreeView1)
        Me.IcPanel1.Controls.Add(Me.SButton4)
        Me.IcPanel1.Controls.Add(Me.SFrameLabel2)
        Me.IcPanel1.Controls.Add(Me.SButton3)
        Me.IcPanel1.Controls.Add(Me.TextBox1)
        Me.IcPanel1.Controls.Add(Me.SFrameLabel1)
        Me.IcPanel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.IcPanel1.Location = New System.Drawing.Point(8, 72)
        Me.IcPanel1.Name = "IcPanel1"
        Me.IcPanel1.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.IcPanel1.Size = New System.Drawing.Size(1010, 632)
        Me.IcPanel1.TabIndex = 2
        Me.IcPanel1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.UcPanelButton1)
        Me.Panel1.Location = New System.Drawing.Point(8, 596)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(140, 32)
        Me.Panel1.TabIndex = 4
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.AccessibleDescription = "text|33"
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.Image = My.Resources.delete
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(0, 4)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoEllipsis = True
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(152, 540)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(692, 16)
        Me.Label7.TabIndex = 207
        '
        'UcPager1
        '
        Me.UcPager1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPager1.BackColor = System.Drawing.Color.DimGray
        Me.UcPager1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.UcPager1.ItemsPerPage = 12
        Me.UcPager1.Location = New System.Drawing.Point(858, 540)
        Me.UcPager1.Name = "UcPager1"
        Me.UcPager1.Size = New System.Drawing.Size(132, 16)
        Me.UcPager1.TabIndex = 6
        Me.UcPager1.TotalItems = 0L
        '
        'SButton1
        '
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.Enabled = False
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(320, 572)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 23
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.BackColor = System.Drawing.Color.Gray
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(96, 580)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.BackColor = System.Drawing.Color.Gray
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(8, 580)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gray
        Me.Label1.Location = New System.Drawing.Point(8, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 3)
        Me.Label1.TabIndex = 210
        '
        'SButton5
        '
        Me.SButton5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.Enabled = False
        Me.SButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton5.Frozen = False
        Me.SButton5.Image = CType(resources.GetObject("SButton5.Image"), System.Drawing.Image)
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.SButton5.Location = New System.Drawing.Point(160, 572)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(72, 24)
        Me.SButton5.TabIndex = 21
        Me.SButton5.Text = "SButton5"
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'SButton6
        '
        Me.SButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = 0
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.Enabled = False
        Me.SButton6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton6.Frozen = False
        Me.SButton6.Image = My.Resources.delete_result
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(240, 572)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(72, 24)
        Me.SButton6.TabIndex = 22
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BackColor = System.Drawing.Color.Gray
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.TreeView1.LineColor = System.Drawing.Color.WhiteSmoke
        Me.TreeView1.Location = New System.Drawing.Point(8, 31)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowPlusMinus = False
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(140, 549)
        Me.TreeView1.TabIndex = 1
        '
        'SButton4
        '
        Me.SButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.Enabled = False
        Me.SButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(400, 572)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(72, 24)
        Me.SButton4.TabIndex = 24
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(152, 552)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(846, 16)
        Me.SFrameLabel2.TabIndex = 20
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = ""
        Me.SButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 0
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.Enabled = False
        Me.SButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(614, 572)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 30
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.Enabled = False
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(694, 572)
        Me.TextBox1.MaxLength = 10240
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(300, 52)
        Me.TextBox1.TabIndex = 31
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 8)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(990, 16)
        Me.SFrameLabel1.TabIndex = 0
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer1)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer2)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer3)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer4)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer5)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer6)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer7)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer8)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer9)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer10)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer11)
        Me.FlowLayoutPanel1.Controls.Add(Me.UcSnapshotViewer12)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(152, 28)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(846, 508)
        Me.FlowLayoutPanel1.TabIndex = 5
        '
        'UcSnapshotViewer1
        '
        Me.UcSnapshotViewer1.AdoptSizeToVideo = False
        Me.UcSnapshotViewer1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer1.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer1.CaptionVisible = True
        Me.UcSnapshotViewer1.DrawCanEdit = False
        Me.UcSnapshotViewer1.DrawRelativeRange = 0
        Me.UcSnapshotViewer1.FooterVisible = True
        Me.UcSnapshotViewer1.Location = New System.Drawing.Point(2, 2)
        Me.UcSnapshotViewer1.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer1.Name = "UcSnapshotViewer1"
        Me.UcSnapshotViewer1.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer1.TabIndex = 0
        Me.UcSnapshotViewer1.Visible = False
        '
        'UcSnapshotViewer2
        '
        Me.UcSnapshotViewer2.AdoptSizeToVideo = False
        Me.UcSnapshotViewer2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer2.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer2.CaptionVisible = True
        Me.UcSnapshotViewer2.DrawCanEdit = False
        Me.UcSnapshotViewer2.DrawRelativeRange = 0
        Me.UcSnapshotViewer2.FooterVisible = True
        Me.UcSnapshotViewer2.Location = New System.Drawing.Point(46, 2)
        Me.UcSnapshotViewer2.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer2.Name = "UcSnapshotViewer2"
        Me.UcSnapshotViewer2.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer2.TabIndex = 1
        Me.UcSnapshotViewer2.Visible = False
        '
        'UcSnapshotViewer3
        '
        Me.UcSnapshotViewer3.AdoptSizeToVideo = False
        Me.UcSnapshotViewer3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer3.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer3.CaptionVisible = True
        Me.UcSnapshotViewer3.DrawCanEdit = False
        Me.UcSnapshotViewer3.DrawRelativeRange = 0
        Me.UcSnapshotViewer3.FooterVisible = True
        Me.UcSnapshotViewer3.Location = New System.Drawing.Point(90, 2)
        Me.UcSnapshotViewer3.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer3.Name = "UcSnapshotViewer3"
        Me.UcSnapshotViewer3.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer3.TabIndex = 2
        Me.UcSnapshotViewer3.Visible = False
        '
        'UcSnapshotViewer4
        '
        Me.UcSnapshotViewer4.AdoptSizeToVideo = False
        Me.UcSnapshotViewer4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer4.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer4.CaptionVisible = True
        Me.UcSnapshotViewer4.DrawCanEdit = False
        Me.UcSnapshotViewer4.DrawRelativeRange = 0
        Me.UcSnapshotViewer4.FooterVisible = True
        Me.UcSnapshotViewer4.Location = New System.Drawing.Point(134, 2)
        Me.UcSnapshotViewer4.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer4.Name = "UcSnapshotViewer4"
        Me.UcSnapshotViewer4.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer4.TabIndex = 3
        Me.UcSnapshotViewer4.Visible = False
        '
        'UcSnapshotViewer5
        '
        Me.UcSnapshotViewer5.AdoptSizeToVideo = False
        Me.UcSnapshotViewer5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer5.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer5.CaptionVisible = True
        Me.UcSnapshotViewer5.DrawCanEdit = False
        Me.UcSnapshotViewer5.DrawRelativeRange = 0
        Me.UcSnapshotViewer5.FooterVisible = True
        Me.UcSnapshotViewer5.Location = New System.Drawing.Point(178, 2)
        Me.UcSnapshotViewer5.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer5.Name = "UcSnapshotViewer5"
        Me.UcSnapshotViewer5.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer5.TabIndex = 4
        Me.UcSnapshotViewer5.Visible = False
        '
        'UcSnapshotViewer6
        '
        Me.UcSnapshotViewer6.AdoptSizeToVideo = False
        Me.UcSnapshotViewer6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer6.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer6.CaptionVisible = True
        Me.UcSnapshotViewer6.DrawCanEdit = False
        Me.UcSnapshotViewer6.DrawRelativeRange = 0
        Me.UcSnapshotViewer6.FooterVisible = True
        Me.UcSnapshotViewer6.Location = New System.Drawing.Point(222, 2)
        Me.UcSnapshotViewer6.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer6.Name = "UcSnapshotViewer6"
        Me.UcSnapshotViewer6.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer6.TabIndex = 5
        Me.UcSnapshotViewer6.Visible = False
        '
        'UcSnapshotViewer7
        '
        Me.UcSnapshotViewer7.AdoptSizeToVideo = False
        Me.UcSnapshotViewer7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer7.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer7.CaptionVisible = True
        Me.UcSnapshotViewer7.DrawCanEdit = False
        Me.UcSnapshotViewer7.DrawRelativeRange = 0
        Me.UcSnapshotViewer7.FooterVisible = True
        Me.UcSnapshotViewer7.Location = New System.Drawing.Point(266, 2)
        Me.UcSnapshotViewer7.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer7.Name = "UcSnapshotViewer7"
        Me.UcSnapshotViewer7.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer7.TabIndex = 6
        Me.UcSnapshotViewer7.Visible = False
        '
        'UcSnapshotViewer8
        '
        Me.UcSnapshotViewer8.AdoptSizeToVideo = False
        Me.UcSnapshotViewer8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer8.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer8.CaptionVisible = True
        Me.UcSnapshotViewer8.DrawCanEdit = False
        Me.UcSnapshotViewer8.DrawRelativeRange = 0
        Me.UcSnapshotViewer8.FooterVisible = True
        Me.UcSnapshotViewer8.Location = New System.Drawing.Point(310, 2)
        Me.UcSnapshotViewer8.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer8.Name = "UcSnapshotViewer8"
        Me.UcSnapshotViewer8.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer8.TabIndex = 7
        Me.UcSnapshotViewer8.Visible = False
        '
        'UcSnapshotViewer9
        '
        Me.UcSnapshotViewer9.AdoptSizeToVideo = False
        Me.UcSnapshotViewer9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer9.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer9.CaptionVisible = True
        Me.UcSnapshotViewer9.DrawCanEdit = False
        Me.UcSnapshotViewer9.DrawRelativeRange = 0
        Me.UcSnapshotViewer9.FooterVisible = True
        Me.UcSnapshotViewer9.Location = New System.Drawing.Point(354, 2)
        Me.UcSnapshotViewer9.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer9.Name = "UcSnapshotViewer9"
        Me.UcSnapshotViewer9.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer9.TabIndex = 8
        Me.UcSnapshotViewer9.Visible = False
        '
        'UcSnapshotViewer10
        '
        Me.UcSnapshotViewer10.AdoptSizeToVideo = False
        Me.UcSnapshotViewer10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer10.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer10.CaptionVisible = True
        Me.UcSnapshotViewer10.DrawCanEdit = False
        Me.UcSnapshotViewer10.DrawRelativeRange = 0
        Me.UcSnapshotViewer10.FooterVisible = True
        Me.UcSnapshotViewer10.Location = New System.Drawing.Point(398, 2)
        Me.UcSnapshotViewer10.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer10.Name = "UcSnapshotViewer10"
        Me.UcSnapshotViewer10.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer10.TabIndex = 9
        Me.UcSnapshotViewer10.Visible = False
        '
        'UcSnapshotViewer11
        '
        Me.UcSnapshotViewer11.AdoptSizeToVideo = False
        Me.UcSnapshotViewer11.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer11.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer11.CaptionVisible = True
        Me.UcSnapshotViewer11.DrawCanEdit = False
        Me.UcSnapshotViewer11.DrawRelativeRange = 0
        Me.UcSnapshotViewer11.FooterVisible = True
        Me.UcSnapshotViewer11.Location = New System.Drawing.Point(442, 2)
        Me.UcSnapshotViewer11.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer11.Name = "UcSnapshotViewer11"
        Me.UcSnapshotViewer11.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer11.TabIndex = 10
        Me.UcSnapshotViewer11.Visible = False
        '
        'UcSnapshotViewer12
        '
        Me.UcSnapshotViewer12.AdoptSizeToVideo = False
        Me.UcSnapshotViewer12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.UcSnapshotViewer12.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.UcSnapshotViewer12.CaptionVisible = True
        Me.UcSnapshotViewer12.DrawCanEdit = False
        Me.UcSnapshotViewer12.DrawRelativeRange = 0
        Me.UcSnapshotViewer12.FooterVisible = True
        Me.UcSnapshotViewer12.Location = New System.Drawing.Point(486, 2)
        Me.UcSnapshotViewer12.Margin = New System.Windows.Forms.Padding(2)
        Me.UcSnapshotViewer12.Name = "UcSnapshotViewer12"
        Me.UcSnapshotViewer12.Size = New System.Drawing.Size(40, 40)
        Me.UcSnapshotViewer12.TabIndex = 11
        Me.UcSnapshotViewer12.Visible = False
        '
        'UcMenuBar1
        '
        Me.UcMenuBar1.BackColor = System.Drawing.Color.DimGray
        Me.UcMenuBar1.Location = New System.Drawing.Point(8, 48)
        Me.UcMenuBar1.Name = "UcMenuBar1"
        Me.UcMenuBar1.Size = New System.Drawing.Size(1008, 16)
        Me.UcMenuBar1.TabIndex = 1
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.Location = New System.Drawing.Point(12, 12)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fSnapshot
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(1026, 742)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.UcMenuBar1)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.IcPanel1)
        Me.FormBorderStyle2 = telmevia.fSkin.FormStyle.SIZEABLE
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1026, 742)
        Me.Name = "fSnapshot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fSnapshot"
        Me.IcPanel1.ResumeLayout(False)
        Me.IcPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SButton6 As telmevia.sButton
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents IcPanel1 As lanradex.icPanel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents UcSnapshotViewer1 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer2 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer3 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer4 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer5 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer6 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer7 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer8 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer9 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer10 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer11 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcSnapshotViewer12 As atscontrols2.ucSnapshotViewer
    Friend WithEvents UcMenuBar1 As atscontrols2.ucMenuBar
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents UcPager1 As atscontrols2.ucPager
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
