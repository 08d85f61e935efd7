<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fButtons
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

    Friend WithEvents UcCustomButtons1 As atscontrols2.ucCustomButtons
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UcCustomButtons1 = New atscontrols2.ucCustomButtons()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.SButton3 = New telmevia.sButton()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.SuspendLayout()
        '
        'UcCustomButtons1
        '
        Me.UcCustomButtons1.BackColor = System.Drawing.Color.DimGray
        Me.UcCustomButtons1.Location = New System.Drawing.Point(8, 8)
        Me.UcCustomButtons1.Name = "UcCustomButtons1"
        Me.UcCustomButtons1.Size = New System.Drawing.Size(544, 40)
        Me.UcCustomButtons1.TabIndex = 0
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 85)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(540, 16)
        Me.SFrameLabel1.TabIndex = 10
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|5"
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 105)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|3"
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(12, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(84, 64)
        Me.TextBox1.MaxLength = 15
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(60, 20)
        Me.TextBox1.TabIndex = 3
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.Color.LightGray
        Me.TextBox2.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox2.Location = New System.Drawing.Point(152, 64)
        Me.TextBox2.MaxLength = 15
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(60, 20)
        Me.TextBox2.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.BackColor = System.Drawing.Color.LightGray
        Me.TextBox3.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox3.Location = New System.Drawing.Point(220, 64)
        Me.TextBox3.MaxLength = 15
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(60, 20)
        Me.TextBox3.TabIndex = 5
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox4.BackColor = System.Drawing.Color.LightGray
        Me.TextBox4.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox4.Location = New System.Drawing.Point(288, 64)
        Me.TextBox4.MaxLength = 15
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(60, 20)
        Me.TextBox4.TabIndex = 6
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|4"
        Me.SButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = telmevia.sButtonCheckStyle.Skin
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.ForeColor = System.Drawing.Color.White
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(356, 62)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 7
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel2.Location = New System.Drawing.Point(10, 44)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(540, 16)
        Me.SFrameLabel2.TabIndex = 1
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'fButtons
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(560, 128)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.UcCustomButtons1)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fButtons"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fButtons"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
