Imports System.ComponentModel

Partial Class fGoto
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SDateTimePicker1 As telmevia.sDateTimePicker
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents SButton2 As telmevia.sButton
    'Required by the Windows Form Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.SButton1 = New telmevia.sButton()
        Me.SButton2 = New telmevia.sButton()
        Me.SDateTimePicker1 = New telmevia.sDateTimePicker()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AccessibleDescription = "text|1"
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(40, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Label5"
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.AccessibleDescription = "text|2"
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(156, 16)
        Me.SFrameLabel3.TabIndex = 1
        Me.SFrameLabel3.Text = "SFrameLabel3"
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 80)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(156, 16)
        Me.SFrameLabel1.TabIndex = 10
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|3"
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = telmevia.sButtonCheckStyle.Skin
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.SButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(12, 100)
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
        Me.SButton2.AccessibleDescription = "text|4"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = telmevia.sButtonCheckStyle.Skin
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(92, 100)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 12
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'SDateTimePicker1
        '
        Me.SDateTimePicker1.BackColor = System.Drawing.Color.LightGray
        Me.SDateTimePicker1.CustomFormat = "dd. MM. yyyy HH : mm : ss"
        Me.SDateTimePicker1.ForeColor = System.Drawing.Color.DimGray
        Me.SDateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDateTimePicker1.Location = New System.Drawing.Point(12, 60)
        Me.SDateTimePicker1.MaxDate = New Date(4000, 12, 31, 0, 0, 0, 0)
        Me.SDateTimePicker1.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.SDateTimePicker1.Name = "SDateTimePicker1"
        Me.SDateTimePicker1.ShowUpDown = True
        Me.SDateTimePicker1.Size = New System.Drawing.Size(152, 20)
        Me.SDateTimePicker1.TabIndex = 2
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.Resources.datetime
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fGoto
        '
        Me.AcceptButton = Me.SButton1
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton2
        Me.ClientSize = New System.Drawing.Size(176, 132)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.SDateTimePicker1)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.Label5)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fGoto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "fGoto"
        Me.ResumeLayout(False)

    End Sub

End Class
