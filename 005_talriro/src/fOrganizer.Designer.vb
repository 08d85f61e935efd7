<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fOrganizer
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SButton2 = New telmevia.sButton()
        Me.SListBox2 = New telmevia.sListBox()
        Me.SListBox1 = New telmevia.sListBox()
        Me.SListBox3 = New telmevia.sListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SButton1 = New telmevia.sButton()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.SButton3 = New telmevia.sButton()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(464, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(496, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 256)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(496, 16)
        Me.SFrameLabel3.TabIndex = 50
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.SButton2.Location = New System.Drawing.Point(432, 276)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 51
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SListBox2
        '
        Me.SListBox2.BackColor = System.Drawing.Color.LightGray
        Me.SListBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox2.IntegralHeight = False
        Me.SListBox2.Location = New System.Drawing.Point(172, 76)
        Me.SListBox2.Name = "SListBox2"
        Me.SListBox2.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox2.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox2.Size = New System.Drawing.Size(148, 147)
        Me.SListBox2.TabIndex = 7
        '
        'SListBox1
        '
        Me.SListBox1.BackColor = System.Drawing.Color.LightGray
        Me.SListBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox1.IntegralHeight = False
        Me.SListBox1.Location = New System.Drawing.Point(16, 76)
        Me.SListBox1.Name = "SListBox1"
        Me.SListBox1.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox1.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox1.Size = New System.Drawing.Size(148, 147)
        Me.SListBox1.TabIndex = 3
        '
        'SListBox3
        '
        Me.SListBox3.BackColor = System.Drawing.Color.LightGray
        Me.SListBox3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SListBox3.ForeColor = System.Drawing.Color.DimGray
        Me.SListBox3.IntegralHeight = False
        Me.SListBox3.Location = New System.Drawing.Point(356, 76)
        Me.SListBox3.Name = "SListBox3"
        Me.SListBox3.SelectionBackColor = System.Drawing.Color.SteelBlue
        Me.SListBox3.SelectionForeColor = System.Drawing.Color.White
        Me.SListBox3.Size = New System.Drawing.Size(148, 147)
        Me.SListBox3.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(172, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Label2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(356, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Label4"
        '
        'SButton1
        '
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(16, 228)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 4
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.buttongroups
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'UcPanelButton2
        '
        Me.UcPanelButton2.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton2.CheckBoxStyle = False
        Me.UcPanelButton2.CheckBoxStyleEx = False
        Me.UcPanelButton2.Checked = False
        Me.UcPanelButton2.CheckedEx = 0
        Me.UcPanelButton2.DisabledImage = Nothing
        Me.UcPanelButton2.Image = My.Resources.arrowleftgrey
        Me.UcPanelButton2.ImageEx = Nothing
        Me.UcPanelButton2.ImageRatio = 1.5!
        Me.UcPanelButton2.Location = New System.Drawing.Point(324, 152)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton2.TabIndex = 9
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = My.Resources.arrowrightgrey
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(324, 124)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 8
        '
        'SButton3
        '
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 0
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton3.Frozen = False
        Me.SButton3.Image = My.Resources.delete_result
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.SButton3.Location = New System.Drawing.Point(92, 228)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 5
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'fOrganizer
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(516, 308)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.UcPanelButton2)
        Me.Controls.Add(Me.UcPanelButton1)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SListBox3)
        Me.Controls.Add(Me.SListBox1)
        Me.Controls.Add(Me.SListBox2)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.Label3)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fOrganizer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fOrganizer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents SListBox2 As telmevia.sListBox
    Friend WithEvents SListBox1 As telmevia.sListBox
    Friend WithEvents SListBox3 As telmevia.sListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents UcPanelButton2 As atscontrols2.ucPanelButton
End Class
