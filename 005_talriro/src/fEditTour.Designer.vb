<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEditTour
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

    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SListBox2 As telmevia.sListBox
    Friend WithEvents SComboBox3 As telmevia.sComboBox
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton3 As atscontrols2.ucPanelButton
    Friend WithEvents SPanel1 As telmevia.sPanel
    Friend WithEvents SFrameLabel4 As telmevia.sFrameLabel
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents UcPanelButton4 As atscontrols2.ucPanelButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SButton1 = New telmevia.sButton()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SButton2 = New telmevia.sButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SListBox2 = New telmevia.sListBox()
        Me.SComboBox3 = New telmevia.sComboBox()
        Me.SComboBox1 = New telmevia.sComboBox()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SPanel1 = New telmevia.sPanel()
        Me.SFrameLabel4 = New telmevia.sFrameLabel()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.UcPanelButton4 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton3 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPanel1.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|4"
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = False
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(404, 244)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 50
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 224)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(548, 16)
        Me.SFrameLabel3.TabIndex = 30
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|5"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = False
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(484, 244)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 51
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|1"
        Me.Label3.AutoEllipsis = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(516, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(100, 36)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown1.TabIndex = 3
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|2"
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(284, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|3"
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(300, 40)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(256, 16)
        Me.SFrameLabel2.TabIndex = 7
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = "text|8"
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(4, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(92, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Label6"
        '
        'SListBox2
        '
        Me.SListBox2.BackColor = System.Drawing.Color.LightGray
        Me.SListBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox2.IntegralHeight = False
        Me.SListBox2.Location = New System.Drawing.Point(16, 60)
        Me.SListBox2.Name = "SListBox2"
        Me.SListBox2.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox2.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox2.Size = New System.Drawing.Size(248, 147)
        Me.SListBox2.TabIndex = 2
        '
        'SComboBox3
        '
        Me.SComboBox3.AccessibleDescription = "combo|9"
        Me.SComboBox3.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox3.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox3.Location = New System.Drawing.Point(160, 36)
        Me.SComboBox3.Name = "SComboBox3"
        Me.SComboBox3.Size = New System.Drawing.Size(84, 21)
        Me.SComboBox3.SuspendEvents = False
        Me.SComboBox3.TabIndex = 4
        '
        'SComboBox1
        '
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(100, 8)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(144, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 1
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown2.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown2.Location = New System.Drawing.Point(100, 64)
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown2.TabIndex = 6
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown2.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = "text|7"
        Me.Label8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label8.Location = New System.Drawing.Point(4, 68)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(92, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Label8"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "text|6"
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(4, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Label2"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(160, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "(1 - 100)"
        '
        'SPanel1
        '
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel1.Controls.Add(Me.Label2)
        Me.SPanel1.Controls.Add(Me.SComboBox1)
        Me.SPanel1.Controls.Add(Me.SComboBox3)
        Me.SPanel1.Controls.Add(Me.Label6)
        Me.SPanel1.Controls.Add(Me.NumericUpDown1)
        Me.SPanel1.Controls.Add(Me.Label1)
        Me.SPanel1.Controls.Add(Me.NumericUpDown2)
        Me.SPanel1.Controls.Add(Me.Label8)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(304, 60)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(252, 92)
        Me.SPanel1.TabIndex = 8
        '
        'SFrameLabel4
        '
        Me.SFrameLabel4.AccessibleDescription = "text|10"
        Me.SFrameLabel4.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel4.Location = New System.Drawing.Point(300, 156)
        Me.SFrameLabel4.Name = "SFrameLabel4"
        Me.SFrameLabel4.Size = New System.Drawing.Size(256, 16)
        Me.SFrameLabel4.TabIndex = 9
        Me.SFrameLabel4.Text = "SFrameLabel4"
        Me.SFrameLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown3.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown3.Increment = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown3.Location = New System.Drawing.Point(496, 180)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(52, 20)
        Me.NumericUpDown3.TabIndex = 11
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown3.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|15"
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(308, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Label4"
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|16"
        Me.CheckBox1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.CheckBox1.Location = New System.Drawing.Point(16, 212)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(248, 16)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.Resources.buttonguardtour
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'UcPanelButton4
        '
        Me.UcPanelButton4.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton4.CheckBoxStyle = False
        Me.UcPanelButton4.CheckBoxStyleEx = False
        Me.UcPanelButton4.Checked = False
        Me.UcPanelButton4.CheckedEx = 0
        Me.UcPanelButton4.DisabledImage = Nothing
        Me.UcPanelButton4.Image = My.Resources.Resources.greenarrowleft
        Me.UcPanelButton4.ImageEx = Nothing
        Me.UcPanelButton4.ImageRatio = 1.5!
        Me.UcPanelButton4.Location = New System.Drawing.Point(268, 68)
        Me.UcPanelButton4.Name = "UcPanelButton4"
        Me.UcPanelButton4.OptionStyle = False
        Me.UcPanelButton4.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton4.TabIndex = 3
        '
        'UcPanelButton3
        '
        Me.UcPanelButton3.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton3.CheckBoxStyle = False
        Me.UcPanelButton3.CheckBoxStyleEx = False
        Me.UcPanelButton3.Checked = False
        Me.UcPanelButton3.CheckedEx = 0
        Me.UcPanelButton3.DisabledImage = Nothing
        Me.UcPanelButton3.Image = My.Resources.Resources.delete
        Me.UcPanelButton3.ImageEx = Nothing
        Me.UcPanelButton3.ImageRatio = 1.5!
        Me.UcPanelButton3.Location = New System.Drawing.Point(268, 184)
        Me.UcPanelButton3.Name = "UcPanelButton3"
        Me.UcPanelButton3.OptionStyle = False
        Me.UcPanelButton3.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton3.TabIndex = 6
        '
        'UcPanelButton2
        '
        Me.UcPanelButton2.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton2.CheckBoxStyle = False
        Me.UcPanelButton2.CheckBoxStyleEx = False
        Me.UcPanelButton2.Checked = False
        Me.UcPanelButton2.CheckedEx = 0
        Me.UcPanelButton2.DisabledImage = Nothing
        Me.UcPanelButton2.Image = My.Resources.Resources.arrowdowngrey
        Me.UcPanelButton2.ImageEx = Nothing
        Me.UcPanelButton2.ImageRatio = 1.5!
        Me.UcPanelButton2.Location = New System.Drawing.Point(268, 156)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton2.TabIndex = 5
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = My.Resources.Resources.arrowupgrey
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(268, 128)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 4
        '
        'fEditTour
        '
        Me.AcceptButton = Me.SButton1
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton2
        Me.ClientSize = New System.Drawing.Size(568, 276)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.NumericUpDown3)
        Me.Controls.Add(Me.SFrameLabel4)
        Me.Controls.Add(Me.SPanel1)
        Me.Controls.Add(Me.UcPanelButton4)
        Me.Controls.Add(Me.UcPanelButton3)
        Me.Controls.Add(Me.UcPanelButton2)
        Me.Controls.Add(Me.UcPanelButton1)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SListBox2)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fEditTour"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fEditTour"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPanel1.ResumeLayout(False)
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
