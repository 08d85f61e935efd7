<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTour
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SFrameLabel10 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SListBox1 As telmevia.sListBox
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents SButton4 As telmevia.sButton
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fTour))
        Me.Label5 = New System.Windows.Forms.Label
        Me.SButton1 = New telmevia.sButton
        Me.SButton2 = New telmevia.sButton
        Me.SFrameLabel10 = New telmevia.sFrameLabel
        Me.SFrameLabel1 = New telmevia.sFrameLabel
        Me.SListBox1 = New telmevia.sListBox
        Me.SButton5 = New telmevia.sButton
        Me.SButton3 = New telmevia.sButton
        Me.SButton4 = New telmevia.sButton
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = "text|1"
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(40, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(204, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|5"
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(92, 244)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 11
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|6"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(172, 244)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 12
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SFrameLabel10
        '
        Me.SFrameLabel10.AccessibleDescription = "text|11"
        Me.SFrameLabel10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel10.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel10.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel10.Name = "SFrameLabel10"
        Me.SFrameLabel10.Size = New System.Drawing.Size(236, 16)
        Me.SFrameLabel10.TabIndex = 1
        Me.SFrameLabel10.Text = "SFrameLabel10"
        Me.SFrameLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 224)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(236, 16)
        Me.SFrameLabel1.TabIndex = 10
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SListBox1
        '
        Me.SListBox1.BackColor = System.Drawing.Color.LightGray
        Me.SListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox1.IntegralHeight = False
        Me.SListBox1.Location = New System.Drawing.Point(16, 60)
        Me.SListBox1.Name = "SListBox1"
        Me.SListBox1.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox1.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox1.Size = New System.Drawing.Size(148, 160)
        Me.SListBox1.TabIndex = 2
        '
        'SButton5
        '
        Me.SButton5.AccessibleDescription = "text|4"
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton5.Frozen = False
        Me.SButton5.Image = My.Resources.Resources.delete_result
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.SButton5.Location = New System.Drawing.Point(172, 120)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(72, 24)
        Me.SButton5.TabIndex = 5
        Me.SButton5.Text = "SButton5"
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|2"
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 0
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(172, 64)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 3
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SButton4
        '
        Me.SButton4.AccessibleDescription = "text|3"
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(172, 92)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(72, 24)
        Me.SButton4.TabIndex = 4
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = CType(resources.GetObject("UcPanelButton1.Image"), System.Drawing.Image)
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(172, 196)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 6
        Me.UcPanelButton1.Tag = ""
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
        'fTour
        '
        Me.AcceptButton = Me.SButton1
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton2
        Me.ClientSize = New System.Drawing.Size(256, 276)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.UcPanelButton1)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.SButton5)
        Me.Controls.Add(Me.SListBox1)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.SFrameLabel10)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Label5)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fTour"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fTour"
        Me.ResumeLayout(False)

    End Sub

End Class
