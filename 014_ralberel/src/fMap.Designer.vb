<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMap
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMap))
        Me.AxMap1 = New AxMapObjects2.AxMap
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.UcLiveViewer22 = New atscontrols2.ucLiveViewer2
        Me.UcLiveViewer21 = New atscontrols2.ucLiveViewer2
        Me.UcLiveViewer23 = New atscontrols2.ucLiveViewer2
        Me.UcLiveViewer24 = New atscontrols2.ucLiveViewer2
        Me.UcLiveViewer25 = New atscontrols2.ucLiveViewer2
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.UcCaption1 = New lanradex.ucCaption
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label4 = New System.Windows.Forms.Label
        Me.UcPanelButton1_21 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_20 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_11 = New atscontrols2.ucPanelButton
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_0 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_1 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_10 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_2 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_3 = New atscontrols2.ucPanelButton
        Me.UcPanelButton1_49 = New atscontrols2.ucPanelButton
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.AxMap2 = New AxMapObjects2.AxMap
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.tooltiplabel = New System.Windows.Forms.Label
        Me.tiptimer = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.IcImageBox10 = New ixleza.icImageBox
        Me.IcImageBox9 = New ixleza.icImageBox
        Me.IcImageBox8 = New ixleza.icImageBox
        Me.IcImageBox7 = New ixleza.icImageBox
        Me.IcImageBox6 = New ixleza.icImageBox
        Me.IcImageBox5 = New ixleza.icImageBox
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.IcImageBox2 = New ixleza.icImageBox
        Me.IcImageBox3 = New ixleza.icImageBox
        Me.IcImageBox4 = New ixleza.icImageBox
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxMap1
        '
        Me.AxMap1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxMap1.Location = New System.Drawing.Point(0, 0)
        Me.AxMap1.Name = "AxMap1"
        Me.AxMap1.OcxState = CType(resources.GetObject("AxMap1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap1.Size = New System.Drawing.Size(465, 346)
        Me.AxMap1.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 376)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StatusStrip1.Size = New System.Drawing.Size(532, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 100
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.DarkGray
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(150, 17)
        Me.ToolStripStatusLabel1.Text = " Zoom: "
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.AutoSize = False
        Me.ToolStripStatusLabel3.BackColor = System.Drawing.Color.LightGray
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(2, 17)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.BackColor = System.Drawing.Color.DarkGray
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(200, 17)
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Timer1
        '
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.UcLiveViewer22)
        Me.Panel1.Controls.Add(Me.UcLiveViewer21)
        Me.Panel1.Controls.Add(Me.UcLiveViewer23)
        Me.Panel1.Controls.Add(Me.UcLiveViewer24)
        Me.Panel1.Controls.Add(Me.UcLiveViewer25)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Location = New System.Drawing.Point(52, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(465, 346)
        Me.Panel1.TabIndex = 0
        '
        'UcLiveViewer22
        '
        Me.UcLiveViewer22.AdoptSizeToVideo = True
        Me.UcLiveViewer22.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer22.CaptionVisible = False
        Me.UcLiveViewer22.DrawCanEdit = False
        Me.UcLiveViewer22.DrawRelativeRange = 0
        Me.UcLiveViewer22.FooterVisible = False
        Me.UcLiveViewer22.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer22.Name = "UcLiveViewer22"
        Me.UcLiveViewer22.Size = New System.Drawing.Size(240, 180)
        Me.UcLiveViewer22.TabIndex = 200
        Me.UcLiveViewer22.Tag = "1"
        Me.UcLiveViewer22.Visible = False
        '
        'UcLiveViewer21
        '
        Me.UcLiveViewer21.AdoptSizeToVideo = True
        Me.UcLiveViewer21.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer21.CaptionVisible = False
        Me.UcLiveViewer21.DrawCanEdit = False
        Me.UcLiveViewer21.DrawRelativeRange = 0
        Me.UcLiveViewer21.FooterVisible = False
        Me.UcLiveViewer21.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer21.Name = "UcLiveViewer21"
        Me.UcLiveViewer21.Size = New System.Drawing.Size(240, 180)
        Me.UcLiveViewer21.TabIndex = 200
        Me.UcLiveViewer21.Tag = "0"
        Me.UcLiveViewer21.Visible = False
        '
        'UcLiveViewer23
        '
        Me.UcLiveViewer23.AdoptSizeToVideo = True
        Me.UcLiveViewer23.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer23.CaptionVisible = False
        Me.UcLiveViewer23.DrawCanEdit = False
        Me.UcLiveViewer23.DrawRelativeRange = 0
        Me.UcLiveViewer23.FooterVisible = False
        Me.UcLiveViewer23.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer23.Name = "UcLiveViewer23"
        Me.UcLiveViewer23.Size = New System.Drawing.Size(240, 180)
        Me.UcLiveViewer23.TabIndex = 200
        Me.UcLiveViewer23.Tag = "2"
        Me.UcLiveViewer23.Visible = False
        '
        'UcLiveViewer24
        '
        Me.UcLiveViewer24.AdoptSizeToVideo = True
        Me.UcLiveViewer24.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer24.CaptionVisible = False
        Me.UcLiveViewer24.DrawCanEdit = False
        Me.UcLiveViewer24.DrawRelativeRange = 0
        Me.UcLiveViewer24.FooterVisible = False
        Me.UcLiveViewer24.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer24.Name = "UcLiveViewer24"
        Me.UcLiveViewer24.Size = New System.Drawing.Size(240, 180)
        Me.UcLiveViewer24.TabIndex = 200
        Me.UcLiveViewer24.Tag = "3"
        Me.UcLiveViewer24.Visible = False
        '
        'UcLiveViewer25
        '
        Me.UcLiveViewer25.AdoptSizeToVideo = True
        Me.UcLiveViewer25.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer25.CaptionVisible = False
        Me.UcLiveViewer25.DrawCanEdit = False
        Me.UcLiveViewer25.DrawRelativeRange = 0
        Me.UcLiveViewer25.FooterVisible = False
        Me.UcLiveViewer25.Location = New System.Drawing.Point(4, 4)
        Me.UcLiveViewer25.Name = "UcLiveViewer25"
        Me.UcLiveViewer25.Size = New System.Drawing.Size(240, 180)
        Me.UcLiveViewer25.TabIndex = 200
        Me.UcLiveViewer25.Tag = "4"
        Me.UcLiveViewer25.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.Controls.Add(Me.AxMap1)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(465, 346)
        Me.Panel5.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "text|6"
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(56, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(457, 39)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TreeView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.DrawMode = System.Windows.Forms.TreeViewDrawMode.OwnerDrawText
        Me.TreeView1.ForeColor = System.Drawing.Color.DimGray
        Me.TreeView1.Location = New System.Drawing.Point(1, 18)
        Me.TreeView1.Margin = New System.Windows.Forms.Padding(5)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.ShowRootLines = False
        Me.TreeView1.Size = New System.Drawing.Size(173, 128)
        Me.TreeView1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Controls.Add(Me.UcCaption1)
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Location = New System.Drawing.Point(342, 16)
        Me.Panel2.MaximumSize = New System.Drawing.Size(175, 232)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(175, 147)
        Me.Panel2.TabIndex = 1
        '
        'UcCaption1
        '
        Me.UcCaption1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcCaption1.BackColor = System.Drawing.Color.Black
        Me.UcCaption1.CaptionBarBottom1 = System.Drawing.Color.Empty
        Me.UcCaption1.CaptionBarTop1 = System.Drawing.Color.Empty
        Me.UcCaption1.CaptionBarTop2 = System.Drawing.Color.Empty
        Me.UcCaption1.CaptionStyle = lanradex.ucCaption.ucCaptionStyle.Slim
        Me.UcCaption1.CaptionText = ""
        Me.UcCaption1.CaptionTextRight = ""
        Me.UcCaption1.Location = New System.Drawing.Point(1, 1)
        Me.UcCaption1.Name = "UcCaption1"
        Me.UcCaption1.Size = New System.Drawing.Size(173, 16)
        Me.UcCaption1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(2, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 1)
        Me.Label1.TabIndex = 100
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_21)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_20)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_11)
        Me.Panel3.Controls.Add(Me.UcPanelButton2)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_0)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_1)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_10)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_2)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_3)
        Me.Panel3.Controls.Add(Me.UcPanelButton1_49)
        Me.Panel3.Location = New System.Drawing.Point(4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(32, 366)
        Me.Panel3.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(2, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 1)
        Me.Label4.TabIndex = 101
        '
        'UcPanelButton1_21
        '
        Me.UcPanelButton1_21.AccessibleDescription = "text|15"
        Me.UcPanelButton1_21.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_21.CheckBoxStyle = False
        Me.UcPanelButton1_21.CheckBoxStyleEx = False
        Me.UcPanelButton1_21.Checked = False
        Me.UcPanelButton1_21.CheckedEx = 0
        Me.UcPanelButton1_21.DisabledImage = Nothing
        Me.UcPanelButton1_21.Enabled = False
        Me.UcPanelButton1_21.Image = My.Resources.Resources.rasterremove
        Me.UcPanelButton1_21.ImageEx = Nothing
        Me.UcPanelButton1_21.ImageRatio = 1.5!
        Me.UcPanelButton1_21.Location = New System.Drawing.Point(0, 212)
        Me.UcPanelButton1_21.Name = "UcPanelButton1_21"
        Me.UcPanelButton1_21.OptionStyle = True
        Me.UcPanelButton1_21.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_21.TabIndex = 21
        Me.UcPanelButton1_21.Tag = "21"
        '
        'UcPanelButton1_20
        '
        Me.UcPanelButton1_20.AccessibleDescription = "text|14"
        Me.UcPanelButton1_20.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_20.CheckBoxStyle = False
        Me.UcPanelButton1_20.CheckBoxStyleEx = False
        Me.UcPanelButton1_20.Checked = False
        Me.UcPanelButton1_20.CheckedEx = 0
        Me.UcPanelButton1_20.DisabledImage = Nothing
        Me.UcPanelButton1_20.Enabled = False
        Me.UcPanelButton1_20.Image = My.Resources.Resources.rasternew
        Me.UcPanelButton1_20.ImageEx = Nothing
        Me.UcPanelButton1_20.ImageRatio = 1.5!
        Me.UcPanelButton1_20.Location = New System.Drawing.Point(0, 184)
        Me.UcPanelButton1_20.Name = "UcPanelButton1_20"
        Me.UcPanelButton1_20.OptionStyle = True
        Me.UcPanelButton1_20.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_20.TabIndex = 20
        Me.UcPanelButton1_20.Tag = "20"
        '
        'UcPanelButton1_11
        '
        Me.UcPanelButton1_11.AccessibleDescription = "text|11"
        Me.UcPanelButton1_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_11.CheckBoxStyle = False
        Me.UcPanelButton1_11.CheckBoxStyleEx = False
        Me.UcPanelButton1_11.Checked = False
        Me.UcPanelButton1_11.CheckedEx = 0
        Me.UcPanelButton1_11.DisabledImage = Nothing
        Me.UcPanelButton1_11.Enabled = False
        Me.UcPanelButton1_11.Image = My.Resources.Resources.delete
        Me.UcPanelButton1_11.ImageEx = Nothing
        Me.UcPanelButton1_11.ImageRatio = 1.5!
        Me.UcPanelButton1_11.Location = New System.Drawing.Point(0, 148)
        Me.UcPanelButton1_11.Name = "UcPanelButton1_11"
        Me.UcPanelButton1_11.OptionStyle = True
        Me.UcPanelButton1_11.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_11.TabIndex = 11
        Me.UcPanelButton1_11.Tag = "11"
        '
        'UcPanelButton2
        '
        Me.UcPanelButton2.AccessibleDescription = "text|10"
        Me.UcPanelButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton2.CheckBoxStyle = True
        Me.UcPanelButton2.CheckBoxStyleEx = False
        Me.UcPanelButton2.Checked = False
        Me.UcPanelButton2.CheckedEx = 0
        Me.UcPanelButton2.DisabledImage = Nothing
        Me.UcPanelButton2.Image = My.Resources.Resources.camera
        Me.UcPanelButton2.ImageEx = Nothing
        Me.UcPanelButton2.ImageRatio = 1.3!
        Me.UcPanelButton2.Location = New System.Drawing.Point(0, 314)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton2.TabIndex = 48
        Me.UcPanelButton2.Tag = "48"
        '
        'UcPanelButton1_0
        '
        Me.UcPanelButton1_0.AccessibleDescription = "text|3"
        Me.UcPanelButton1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_0.CheckBoxStyle = True
        Me.UcPanelButton1_0.CheckBoxStyleEx = False
        Me.UcPanelButton1_0.Checked = False
        Me.UcPanelButton1_0.CheckedEx = 0
        Me.UcPanelButton1_0.DisabledImage = Nothing
        Me.UcPanelButton1_0.Image = CType(resources.GetObject("UcPanelButton1_0.Image"), System.Drawing.Image)
        Me.UcPanelButton1_0.ImageEx = Nothing
        Me.UcPanelButton1_0.ImageRatio = 1.5!
        Me.UcPanelButton1_0.Location = New System.Drawing.Point(0, 0)
        Me.UcPanelButton1_0.Name = "UcPanelButton1_0"
        Me.UcPanelButton1_0.OptionStyle = True
        Me.UcPanelButton1_0.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_0.TabIndex = 0
        Me.UcPanelButton1_0.Tag = "0"
        '
        'UcPanelButton1_1
        '
        Me.UcPanelButton1_1.AccessibleDescription = "text|4"
        Me.UcPanelButton1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_1.CheckBoxStyle = True
        Me.UcPanelButton1_1.CheckBoxStyleEx = False
        Me.UcPanelButton1_1.Checked = False
        Me.UcPanelButton1_1.CheckedEx = 0
        Me.UcPanelButton1_1.DisabledImage = Nothing
        Me.UcPanelButton1_1.Image = CType(resources.GetObject("UcPanelButton1_1.Image"), System.Drawing.Image)
        Me.UcPanelButton1_1.ImageEx = Nothing
        Me.UcPanelButton1_1.ImageRatio = 1.5!
        Me.UcPanelButton1_1.Location = New System.Drawing.Point(0, 28)
        Me.UcPanelButton1_1.Name = "UcPanelButton1_1"
        Me.UcPanelButton1_1.OptionStyle = True
        Me.UcPanelButton1_1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_1.TabIndex = 1
        Me.UcPanelButton1_1.Tag = "1"
        '
        'UcPanelButton1_10
        '
        Me.UcPanelButton1_10.AccessibleDescription = "text|9"
        Me.UcPanelButton1_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_10.CheckBoxStyle = True
        Me.UcPanelButton1_10.CheckBoxStyleEx = False
        Me.UcPanelButton1_10.Checked = False
        Me.UcPanelButton1_10.CheckedEx = 0
        Me.UcPanelButton1_10.DisabledImage = Nothing
        Me.UcPanelButton1_10.Enabled = False
        Me.UcPanelButton1_10.Image = CType(resources.GetObject("UcPanelButton1_10.Image"), System.Drawing.Image)
        Me.UcPanelButton1_10.ImageEx = Nothing
        Me.UcPanelButton1_10.ImageRatio = 1.5!
        Me.UcPanelButton1_10.Location = New System.Drawing.Point(0, 120)
        Me.UcPanelButton1_10.Name = "UcPanelButton1_10"
        Me.UcPanelButton1_10.OptionStyle = True
        Me.UcPanelButton1_10.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_10.TabIndex = 10
        Me.UcPanelButton1_10.Tag = "10"
        '
        'UcPanelButton1_2
        '
        Me.UcPanelButton1_2.AccessibleDescription = "text|7"
        Me.UcPanelButton1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_2.CheckBoxStyle = True
        Me.UcPanelButton1_2.CheckBoxStyleEx = False
        Me.UcPanelButton1_2.Checked = False
        Me.UcPanelButton1_2.CheckedEx = 0
        Me.UcPanelButton1_2.DisabledImage = Nothing
        Me.UcPanelButton1_2.Image = CType(resources.GetObject("UcPanelButton1_2.Image"), System.Drawing.Image)
        Me.UcPanelButton1_2.ImageEx = Nothing
        Me.UcPanelButton1_2.ImageRatio = 1.5!
        Me.UcPanelButton1_2.Location = New System.Drawing.Point(0, 56)
        Me.UcPanelButton1_2.Name = "UcPanelButton1_2"
        Me.UcPanelButton1_2.OptionStyle = True
        Me.UcPanelButton1_2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_2.TabIndex = 2
        Me.UcPanelButton1_2.Tag = "2"
        '
        'UcPanelButton1_3
        '
        Me.UcPanelButton1_3.AccessibleDescription = "text|8"
        Me.UcPanelButton1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_3.CheckBoxStyle = True
        Me.UcPanelButton1_3.CheckBoxStyleEx = False
        Me.UcPanelButton1_3.Checked = False
        Me.UcPanelButton1_3.CheckedEx = 0
        Me.UcPanelButton1_3.DisabledImage = Nothing
        Me.UcPanelButton1_3.Image = CType(resources.GetObject("UcPanelButton1_3.Image"), System.Drawing.Image)
        Me.UcPanelButton1_3.ImageEx = Nothing
        Me.UcPanelButton1_3.ImageRatio = 1.5!
        Me.UcPanelButton1_3.Location = New System.Drawing.Point(0, 84)
        Me.UcPanelButton1_3.Name = "UcPanelButton1_3"
        Me.UcPanelButton1_3.OptionStyle = True
        Me.UcPanelButton1_3.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_3.TabIndex = 3
        Me.UcPanelButton1_3.Tag = "3"
        '
        'UcPanelButton1_49
        '
        Me.UcPanelButton1_49.AccessibleDescription = "text|5"
        Me.UcPanelButton1_49.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton1_49.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcPanelButton1_49.CheckBoxStyle = False
        Me.UcPanelButton1_49.CheckBoxStyleEx = False
        Me.UcPanelButton1_49.Checked = False
        Me.UcPanelButton1_49.CheckedEx = 0
        Me.UcPanelButton1_49.DisabledImage = Nothing
        Me.UcPanelButton1_49.Image = My.Resources.Resources.globe
        Me.UcPanelButton1_49.ImageEx = Nothing
        Me.UcPanelButton1_49.ImageRatio = 1.5!
        Me.UcPanelButton1_49.Location = New System.Drawing.Point(0, 342)
        Me.UcPanelButton1_49.Name = "UcPanelButton1_49"
        Me.UcPanelButton1_49.OptionStyle = False
        Me.UcPanelButton1_49.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1_49.TabIndex = 49
        Me.UcPanelButton1_49.Tag = "49"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.BackColor = System.Drawing.Color.LightGray
        Me.Panel4.Controls.Add(Me.AxMap2)
        Me.Panel4.Location = New System.Drawing.Point(342, 187)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(175, 175)
        Me.Panel4.TabIndex = 3
        '
        'AxMap2
        '
        Me.AxMap2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxMap2.Location = New System.Drawing.Point(0, 0)
        Me.AxMap2.Name = "AxMap2"
        Me.AxMap2.OcxState = CType(resources.GetObject("AxMap2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxMap2.Size = New System.Drawing.Size(175, 175)
        Me.AxMap2.TabIndex = 1
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 20000
        '
        'tooltiplabel
        '
        Me.tooltiplabel.AutoSize = True
        Me.tooltiplabel.BackColor = System.Drawing.SystemColors.Info
        Me.tooltiplabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tooltiplabel.ForeColor = System.Drawing.SystemColors.InfoText
        Me.tooltiplabel.Location = New System.Drawing.Point(136, 4)
        Me.tooltiplabel.Name = "tooltiplabel"
        Me.tooltiplabel.Size = New System.Drawing.Size(41, 15)
        Me.tooltiplabel.TabIndex = 52
        Me.tooltiplabel.Text = "Tooltip"
        Me.tooltiplabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.tooltiplabel.Visible = False
        '
        'tiptimer
        '
        Me.tiptimer.Interval = 200
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "jpg"
        Me.OpenFileDialog1.Filter = "JPG files|*.jpg|TIF files|*.tif|BMP files|*.bmp"
        '
        'IcImageBox10
        '
        Me.IcImageBox10.AccessibleDescription = "tip|21"
        Me.IcImageBox10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox10.Image = My.Resources.Resources.pindown
        Me.IcImageBox10.Location = New System.Drawing.Point(52, 0)
        Me.IcImageBox10.Name = "IcImageBox10"
        Me.IcImageBox10.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox10.TabIndex = 0
        Me.IcImageBox10.TabStop = False
        Me.IcImageBox10.Text = "IcImageBox10"
        Me.IcImageBox10.Visible = False
        '
        'IcImageBox9
        '
        Me.IcImageBox9.AccessibleDescription = "tip|20"
        Me.IcImageBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox9.Image = My.Resources.Resources.pinup
        Me.IcImageBox9.Location = New System.Drawing.Point(480, 0)
        Me.IcImageBox9.Name = "IcImageBox9"
        Me.IcImageBox9.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox9.TabIndex = 0
        Me.IcImageBox9.TabStop = False
        Me.IcImageBox9.Text = "IcImageBox9"
        '
        'IcImageBox8
        '
        Me.IcImageBox8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.IcImageBox8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox8.Image = My.Resources.Resources.moveL
        Me.IcImageBox8.Location = New System.Drawing.Point(38, 180)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(12, 19)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        '
        'IcImageBox7
        '
        Me.IcImageBox7.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.IcImageBox7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox7.Image = My.Resources.Resources.moveU
        Me.IcImageBox7.Location = New System.Drawing.Point(275, 2)
        Me.IcImageBox7.Name = "IcImageBox7"
        Me.IcImageBox7.Size = New System.Drawing.Size(19, 12)
        Me.IcImageBox7.TabIndex = 0
        Me.IcImageBox7.TabStop = False
        Me.IcImageBox7.Text = "IcImageBox7"
        '
        'IcImageBox6
        '
        Me.IcImageBox6.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.IcImageBox6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox6.Image = My.Resources.Resources.moveD
        Me.IcImageBox6.Location = New System.Drawing.Point(275, 363)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(19, 12)
        Me.IcImageBox6.TabIndex = 0
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        '
        'IcImageBox5
        '
        Me.IcImageBox5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.IcImageBox5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox5.Image = My.Resources.Resources.moveR
        Me.IcImageBox5.Location = New System.Drawing.Point(518, 180)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(12, 19)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox1.Image = My.Resources.Resources.arrowdown1
        Me.IcImageBox1.Location = New System.Drawing.Point(500, 362)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox2.Image = My.Resources.Resources.arrowup1
        Me.IcImageBox2.Location = New System.Drawing.Point(500, 362)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        Me.IcImageBox2.Visible = False
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox3.Image = My.Resources.Resources.arrowup2
        Me.IcImageBox3.Location = New System.Drawing.Point(500, 0)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox4.Image = My.Resources.Resources.arrowdown2
        Me.IcImageBox4.Location = New System.Drawing.Point(500, 0)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        Me.IcImageBox4.Visible = False
        '
        'fMap
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(532, 398)
        Me.Controls.Add(Me.IcImageBox10)
        Me.Controls.Add(Me.IcImageBox9)
        Me.Controls.Add(Me.IcImageBox8)
        Me.Controls.Add(Me.IcImageBox7)
        Me.Controls.Add(Me.IcImageBox6)
        Me.Controls.Add(Me.IcImageBox5)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tooltiplabel)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox4)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle2 = telmevia.fSkin.FormStyle.SIZEABLE
        Me.IsDPIAware = True
        Me.MinimumSize = New System.Drawing.Size(360, 360)
        Me.Name = "fMap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fMap"
        CType(Me.AxMap1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.AxMap2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AxMap1 As AxMapObjects2.AxMap
    Friend WithEvents UcPanelButton1_0 As atscontrols2.ucPanelButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UcPanelButton1_49 As atscontrols2.ucPanelButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents UcPanelButton1_1 As atscontrols2.ucPanelButton
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UcCaption1 As lanradex.ucCaption
    Friend WithEvents UcPanelButton1_2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1_3 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1_10 As atscontrols2.ucPanelButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents AxMap2 As AxMapObjects2.AxMap
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tooltiplabel As System.Windows.Forms.Label
    Friend WithEvents tiptimer As System.Windows.Forms.Timer
    Friend WithEvents UcLiveViewer21 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer22 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer23 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer24 As atscontrols2.ucLiveViewer2
    Friend WithEvents UcLiveViewer25 As atscontrols2.ucLiveViewer2
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1_11 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1_21 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1_20 As atscontrols2.ucPanelButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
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
End Class
