<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fVideoWall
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fVideoWall))
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SButton2 = New telmevia.sButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SPanel1 = New telmevia.sPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UcVideoWall1 = New atscontrols2.ucVideoWall()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.UcDeviceViewer1 = New lanradex.ucDeviceViewer()
        Me.SListBox1 = New telmevia.sListBox()
        Me.SComboBox1 = New telmevia.sComboBox()
        Me.SButton3 = New telmevia.sButton()
        Me.SButton4 = New telmevia.sButton()
        Me.SButton5 = New telmevia.sButton()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.SButton6 = New telmevia.sButton()
        Me.SButton1 = New telmevia.sButton()
        Me.UcPanelButton4 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton3 = New atscontrols2.ucPanelButton()
        Me.SPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 584)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(804, 16)
        Me.SFrameLabel3.TabIndex = 5
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|3"
        Me.SButton2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(740, 604)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 50
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|7"
        Me.Label3.AutoEllipsis = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(496, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|2"
        Me.SFrameLabel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(804, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SPanel1
        '
        Me.SPanel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(92, 96, 107)
        Me.SPanel1.Controls.Add(Me.Panel1)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(12, 60)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(594, 330)
        Me.SPanel1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.UcVideoWall1)
        Me.Panel1.Location = New System.Drawing.Point(4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(586, 322)
        Me.Panel1.TabIndex = 1
        '
        'UcVideoWall1
        '
        Me.UcVideoWall1.AutoScroll = True
        Me.UcVideoWall1.BackColor = System.Drawing.Color.FromArgb(92, 96, 107)
        Me.UcVideoWall1.ForeColor = System.Drawing.Color.LightGray
        Me.UcVideoWall1.Location = New System.Drawing.Point(4, 4)
        Me.UcVideoWall1.Mode = atscontrols2.ucVideoWall.ModeEnum.Edit
        Me.UcVideoWall1.Name = "UcVideoWall1"
        Me.UcVideoWall1.Ratio = 2
        Me.UcVideoWall1.Size = New System.Drawing.Size(38, 28)
        Me.UcVideoWall1.TabIndex = 0
        '
        'Label49
        '
        Me.Label49.AccessibleDescription = "text|266"
        Me.Label49.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.Label49.BackColor = System.Drawing.Color.Gray
        Me.Label49.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label49.Location = New System.Drawing.Point(614, 56)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(1, 528)
        Me.Label49.TabIndex = 5
        '
        'UcDeviceViewer1
        '
        Me.UcDeviceViewer1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.UcDeviceViewer1.BackColor = System.Drawing.Color.DimGray
        Me.UcDeviceViewer1.EnableAutoFill = False
        Me.UcDeviceViewer1.Location = New System.Drawing.Point(108, 396)
        Me.UcDeviceViewer1.Name = "UcDeviceViewer1"
        Me.UcDeviceViewer1.SelectionMode = 0
        Me.UcDeviceViewer1.Size = New System.Drawing.Size(401, 190)
        Me.UcDeviceViewer1.TabIndex = 3
        Me.UcDeviceViewer1.ViewMode = lanradex.ucDeviceViewer.DisplayModeEnum.COMPACT
        '
        'SListBox1
        '
        Me.SListBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SListBox1.BackColor = System.Drawing.Color.LightGray
        Me.SListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox1.IntegralHeight = False
        Me.SListBox1.Location = New System.Drawing.Point(652, 60)
        Me.SListBox1.Name = "SListBox1"
        Me.SListBox1.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox1.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox1.Size = New System.Drawing.Size(160, 329)
        Me.SListBox1.TabIndex = 20
        '
        'SComboBox1
        '
        Me.SComboBox1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(652, 416)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(160, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 31
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|17"
        Me.SButton3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 1
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.Enabled = False
        Me.SButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(736, 444)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 33
        Me.SButton3.Tag = ""
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SButton4
        '
        Me.SButton4.AccessibleDescription = "text|18"
        Me.SButton4.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(656, 476)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(72, 24)
        Me.SButton4.TabIndex = 34
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'SButton5
        '
        Me.SButton5.AccessibleDescription = "text|19"
        Me.SButton5.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton5.Frozen = False
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.Location = New System.Drawing.Point(736, 476)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(72, 24)
        Me.SButton5.TabIndex = 35
        Me.SButton5.Text = "SButton5"
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|15"
        Me.SFrameLabel2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SFrameLabel2.Location = New System.Drawing.Point(620, 396)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(192, 16)
        Me.SFrameLabel2.TabIndex = 30
        Me.SFrameLabel2.Text = "SFrameLabel2"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.IcImageBox2.Image = My.Resources.Resources.datetime
        Me.IcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox2.Location = New System.Drawing.Point(620, 414)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'SButton6
        '
        Me.SButton6.AccessibleDescription = "text|20"
        Me.SButton6.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = 0
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton6.Frozen = False
        Me.SButton6.Image = My.Resources.Resources.delete_result
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(656, 508)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(72, 24)
        Me.SButton6.TabIndex = 36
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|16"
        Me.SButton1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.Image = My.Resources.Resources.greenarrow_result
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(656, 444)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 32
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'UcPanelButton4
        '
        Me.UcPanelButton4.AccessibleDescription = "text|9"
        Me.UcPanelButton4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.UcPanelButton4.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton4.CheckBoxStyle = False
        Me.UcPanelButton4.CheckBoxStyleEx = False
        Me.UcPanelButton4.Checked = False
        Me.UcPanelButton4.CheckedEx = 0
        Me.UcPanelButton4.DisabledImage = Nothing
        Me.UcPanelButton4.Image = My.Resources.Resources.delete
        Me.UcPanelButton4.ImageEx = Nothing
        Me.UcPanelButton4.ImageRatio = 1.25!
        Me.UcPanelButton4.Location = New System.Drawing.Point(512, 396)
        Me.UcPanelButton4.Name = "UcPanelButton4"
        Me.UcPanelButton4.OptionStyle = False
        Me.UcPanelButton4.Size = New System.Drawing.Size(24, 20)
        Me.UcPanelButton4.TabIndex = 4
        '
        'UcPanelButton2
        '
        Me.UcPanelButton2.AccessibleDescription = "text|5"
        Me.UcPanelButton2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.UcPanelButton2.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton2.CheckBoxStyle = False
        Me.UcPanelButton2.CheckBoxStyleEx = False
        Me.UcPanelButton2.Checked = False
        Me.UcPanelButton2.CheckedEx = 0
        Me.UcPanelButton2.DisabledImage = Nothing
        Me.UcPanelButton2.Image = My.Resources.Resources.greenarrowright
        Me.UcPanelButton2.ImageEx = Nothing
        Me.UcPanelButton2.ImageRatio = 1.5!
        Me.UcPanelButton2.Location = New System.Drawing.Point(618, 212)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton2.TabIndex = 11
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.AccessibleDescription = "text|4"
        Me.UcPanelButton1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = My.Resources.Resources.greenarrowleft
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(618, 184)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 10
        '
        'UcPanelButton3
        '
        Me.UcPanelButton3.AccessibleDescription = "text|6"
        Me.UcPanelButton3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.UcPanelButton3.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton3.CheckBoxStyle = False
        Me.UcPanelButton3.CheckBoxStyleEx = False
        Me.UcPanelButton3.Checked = False
        Me.UcPanelButton3.CheckedEx = 0
        Me.UcPanelButton3.DisabledImage = Nothing
        Me.UcPanelButton3.Image = My.Resources.Resources.delete
        Me.UcPanelButton3.ImageEx = Nothing
        Me.UcPanelButton3.ImageRatio = 1.5!
        Me.UcPanelButton3.Location = New System.Drawing.Point(618, 240)
        Me.UcPanelButton3.Name = "UcPanelButton3"
        Me.UcPanelButton3.OptionStyle = False
        Me.UcPanelButton3.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton3.TabIndex = 12
        '
        'fVideoWall
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(824, 636)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.SButton6)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SButton5)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SComboBox1)
        Me.Controls.Add(Me.UcPanelButton4)
        Me.Controls.Add(Me.UcPanelButton2)
        Me.Controls.Add(Me.UcPanelButton1)
        Me.Controls.Add(Me.UcPanelButton3)
        Me.Controls.Add(Me.SListBox1)
        Me.Controls.Add(Me.Label49)
        Me.Controls.Add(Me.SPanel1)
        Me.Controls.Add(Me.UcDeviceViewer1)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fVideoWall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fVideoWall"
        Me.SPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UcDeviceViewer1 As lanradex.ucDeviceViewer
    Friend WithEvents SPanel1 As telmevia.sPanel
    Friend WithEvents UcVideoWall1 As atscontrols2.ucVideoWall
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents SListBox1 As telmevia.sListBox
    Friend WithEvents UcPanelButton3 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton4 As atscontrols2.ucPanelButton
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents SButton6 As telmevia.sButton
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
End Class
