<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fAutoMode
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SComboBox2 = New telmevia.sComboBox()
        Me.SComboBox1 = New telmevia.sComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SListBox2 = New telmevia.sListBox()
        Me.SComboBox3 = New telmevia.sComboBox()
        Me.SButton2 = New telmevia.sButton()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SButton1 = New telmevia.sButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SPanel1 = New telmevia.sPanel()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.UcPanelButton4 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton3 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SComboBox2
        '
        Me.SComboBox2.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox2.Location = New System.Drawing.Point(52, 8)
        Me.SComboBox2.Name = "SComboBox2"
        Me.SComboBox2.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox2.SuspendEvents = False
        Me.SComboBox2.TabIndex = 1
        '
        'SComboBox1
        '
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(256, 8)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(420, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.LightGray
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.DimGray
        Me.NumericUpDown1.Location = New System.Drawing.Point(272, 36)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.ReadOnly = True
        Me.NumericUpDown1.Size = New System.Drawing.Size(42, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericUpDown1.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(452, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(8, 212)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(452, 16)
        Me.SFrameLabel2.TabIndex = 5
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label6.Location = New System.Drawing.Point(212, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 16)
        Me.Label6.TabIndex = 4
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
        Me.SListBox2.Size = New System.Drawing.Size(412, 147)
        Me.SListBox2.TabIndex = 1
        '
        'SComboBox3
        '
        Me.SComboBox3.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox3.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox3.Location = New System.Drawing.Point(324, 36)
        Me.SComboBox3.Name = "SComboBox3"
        Me.SComboBox3.Size = New System.Drawing.Size(84, 21)
        Me.SComboBox3.SuspendEvents = False
        Me.SComboBox3.TabIndex = 6
        '
        'SButton2
        '
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(388, 316)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 51
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 296)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(452, 16)
        Me.SFrameLabel3.TabIndex = 40
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton1
        '
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(308, 316)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 50
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(4, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(212, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Label2"
        '
        'SPanel1
        '
        Me.SPanel1.BackColor = System.Drawing.Color.FromArgb(92, 96, 107)
        Me.SPanel1.Controls.Add(Me.Label1)
        Me.SPanel1.Controls.Add(Me.SComboBox1)
        Me.SPanel1.Controls.Add(Me.SComboBox3)
        Me.SPanel1.Controls.Add(Me.SComboBox2)
        Me.SPanel1.Controls.Add(Me.Label6)
        Me.SPanel1.Controls.Add(Me.Label2)
        Me.SPanel1.Controls.Add(Me.NumericUpDown1)
        Me.SPanel1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel1.Location = New System.Drawing.Point(12, 232)
        Me.SPanel1.Name = "SPanel1"
        Me.SPanel1.Size = New System.Drawing.Size(416, 64)
        Me.SPanel1.TabIndex = 6
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.Resources.buttonautomode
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
        Me.UcPanelButton4.Image = My.Resources.Resources.greenarrowup
        Me.UcPanelButton4.ImageEx = Nothing
        Me.UcPanelButton4.ImageRatio = 1.5!
        Me.UcPanelButton4.Location = New System.Drawing.Point(432, 252)
        Me.UcPanelButton4.Name = "UcPanelButton4"
        Me.UcPanelButton4.OptionStyle = False
        Me.UcPanelButton4.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton4.TabIndex = 7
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
        Me.UcPanelButton3.Location = New System.Drawing.Point(432, 120)
        Me.UcPanelButton3.Name = "UcPanelButton3"
        Me.UcPanelButton3.OptionStyle = False
        Me.UcPanelButton3.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton3.TabIndex = 4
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
        Me.UcPanelButton2.Location = New System.Drawing.Point(432, 92)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton2.TabIndex = 3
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
        Me.UcPanelButton1.Location = New System.Drawing.Point(432, 64)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 2
        '
        'fAutoMode
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(472, 348)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.SPanel1)
        Me.Controls.Add(Me.UcPanelButton4)
        Me.Controls.Add(Me.UcPanelButton3)
        Me.Controls.Add(Me.UcPanelButton2)
        Me.Controls.Add(Me.UcPanelButton1)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SListBox2)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fAutoMode"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fAutoMode"
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SComboBox2 As telmevia.sComboBox
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SListBox2 As telmevia.sListBox
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SComboBox3 As telmevia.sComboBox
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
    Friend WithEvents UcPanelButton3 As atscontrols2.ucPanelButton
    Friend WithEvents SPanel1 As telmevia.sPanel
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents UcPanelButton4 As atscontrols2.ucPanelButton
End Class
