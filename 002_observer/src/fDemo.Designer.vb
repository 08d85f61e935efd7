Partial Class fDemo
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

    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents FrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents UcMsgTextBox1 As lanradex.ucMsgTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.SButton1 = New telmevia.sButton
    Me.FrameLabel2 = New telmevia.sFrameLabel
    Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.Label2 = New System.Windows.Forms.Label
    Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
    Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
    Me.IcImageBox1 = New ixleza.icImageBox
    Me.SuspendLayout()
    '
    'SButton1
    '
    Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SButton1.BackColor = System.Drawing.Color.DimGray
    Me.SButton1.CheckBoxStyle = 2
    Me.SButton1.Checked = False
    Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
    Me.SButton1.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.SButton1.ForeColor = System.Drawing.Color.White
    Me.SButton1.Frozen = False
    Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.SButton1.Location = New System.Drawing.Point(426, 128)
    Me.SButton1.Name = "SButton1"
    Me.SButton1.Size = New System.Drawing.Size(72, 24)
    Me.SButton1.TabIndex = 11
    Me.SButton1.Text = "SButton1"
    Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.SButton1.UseVisualStyleBackColor = False
    '
    'FrameLabel2
    '
    Me.FrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.FrameLabel2.ForeColor = System.Drawing.Color.White
    Me.FrameLabel2.Location = New System.Drawing.Point(8, 108)
    Me.FrameLabel2.Name = "FrameLabel2"
    Me.FrameLabel2.Size = New System.Drawing.Size(490, 16)
    Me.FrameLabel2.TabIndex = 10
    Me.FrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'UcMsgTextBox1
    '
    Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
    Me.UcMsgTextBox1.Location = New System.Drawing.Point(8, 8)
    Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
    Me.UcMsgTextBox1.Size = New System.Drawing.Size(324, 76)
    Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.NONE
    Me.UcMsgTextBox1.TabIndex = 0
    '
    'Label1
    '
    Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
    Me.Label1.Location = New System.Drawing.Point(8, 88)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(88, 16)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "Label1"
    '
    'Label2
    '
    Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
    Me.Label2.Location = New System.Drawing.Point(220, 88)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(48, 16)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Label2"
    '
    'LinkLabel1
    '
    Me.LinkLabel1.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel1.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
    Me.LinkLabel1.LinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel1.Location = New System.Drawing.Point(100, 88)
    Me.LinkLabel1.Name = "LinkLabel1"
    Me.LinkLabel1.Size = New System.Drawing.Size(108, 16)
    Me.LinkLabel1.TabIndex = 2
    Me.LinkLabel1.TabStop = True
    Me.LinkLabel1.Text = "www.vendor.example"
    Me.LinkLabel1.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
    '
    'LinkLabel2
    '
    Me.LinkLabel2.ActiveLinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel2.DisabledLinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
    Me.LinkLabel2.LinkColor = System.Drawing.Color.LightSteelBlue
    Me.LinkLabel2.Location = New System.Drawing.Point(268, 88)
    Me.LinkLabel2.Name = "LinkLabel2"
    Me.LinkLabel2.Size = New System.Drawing.Size(108, 16)
    Me.LinkLabel2.TabIndex = 4
    Me.LinkLabel2.TabStop = True
    Me.LinkLabel2.Text = "info@vendor.example"
    Me.LinkLabel2.VisitedLinkColor = System.Drawing.Color.LightSteelBlue
    '
    'IcImageBox1
    '
    Me.IcImageBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.IcImageBox1.Image = My.Resources.Resources.logonone
    Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Zoom
    Me.IcImageBox1.Location = New System.Drawing.Point(424, 4)
    Me.IcImageBox1.Name = "IcImageBox1"
    Me.IcImageBox1.Size = New System.Drawing.Size(80, 80)
    Me.IcImageBox1.TabIndex = 0
    Me.IcImageBox1.TabStop = False
    Me.IcImageBox1.Text = "IcImageBox1"
    '
    'fDemo
    '
    Me.BackColor = System.Drawing.Color.DimGray
    Me.ClientSize = New System.Drawing.Size(508, 160)
    Me.Controls.Add(Me.IcImageBox1)
    Me.Controls.Add(Me.LinkLabel2)
    Me.Controls.Add(Me.LinkLabel1)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.UcMsgTextBox1)
    Me.Controls.Add(Me.FrameLabel2)
    Me.Controls.Add(Me.SButton1)
    Me.Controls.Add(Me.Label2)
    Me.IsDPIAware = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "fDemo"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "fDemo"
    Me.ResumeLayout(False)

  End Sub

End Class
