<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fVersion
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

    Friend WithEvents FrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents FrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fVersion))
        Me.FrameLabel2 = New telmevia.sFrameLabel
        Me.FrameLabel1 = New telmevia.sFrameLabel
        Me.Label7 = New System.Windows.Forms.Label
        Me.SButton2 = New telmevia.sButton
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.SuspendLayout()
        '
        'FrameLabel2
        '
        Me.FrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameLabel2.ForeColor = System.Drawing.Color.White
        Me.FrameLabel2.Location = New System.Drawing.Point(8, 200)
        Me.FrameLabel2.Name = "FrameLabel2"
        Me.FrameLabel2.Size = New System.Drawing.Size(340, 16)
        Me.FrameLabel2.TabIndex = 100
        Me.FrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameLabel1
        '
        Me.FrameLabel1.AccessibleDescription = "text|2"
        Me.FrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameLabel1.ForeColor = System.Drawing.Color.White
        Me.FrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.FrameLabel1.Name = "FrameLabel1"
        Me.FrameLabel1.Size = New System.Drawing.Size(340, 16)
        Me.FrameLabel1.TabIndex = 1
        Me.FrameLabel1.Text = "FrameLabel1"
        Me.FrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = ""
        Me.Label7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label7.Location = New System.Drawing.Point(40, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(308, 16)
        Me.Label7.TabIndex = 0
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|10"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = telmevia.sButtonCheckStyle.Skin
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(276, 220)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 102
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AccessibleDescription = "text|8"
        Me.LinkLabel2.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel2.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel2.LinkColor = System.Drawing.Color.LightSteelBlue
        Me.LinkLabel2.Location = New System.Drawing.Point(16, 188)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(188, 16)
        Me.LinkLabel2.TabIndex = 7
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "LinkLabel2"
        Me.LinkLabel2.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
        '
        'Label18
        '
        Me.Label18.AccessibleDescription = "text|3"
        Me.Label18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label18.Location = New System.Drawing.Point(16, 64)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(100, 16)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "Label18"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = ""
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(128, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = "text|4"
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(16, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Label2"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = ""
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(128, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Tag = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|9"
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 224)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 101
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|6"
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(16, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(344, 72)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Label4"
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Stretch
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fVersion
        '
        Me.AcceptButton = Me.SButton2
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(360, 252)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.FrameLabel2)
        Me.Controls.Add(Me.FrameLabel1)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fVersion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fVersion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
