<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPresets
    Inherits System.Windows.Forms.UserControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        removehandlers()
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label1_0 As System.Windows.Forms.Label
    Friend WithEvents Label1_1 As System.Windows.Forms.Label
    Friend WithEvents Label1_2 As System.Windows.Forms.Label
    Friend WithEvents Label1_3 As System.Windows.Forms.Label
    Friend WithEvents Label1_4 As System.Windows.Forms.Label
    Friend WithEvents Label1_5 As System.Windows.Forms.Label
    Friend WithEvents Label1_6 As System.Windows.Forms.Label
    Friend WithEvents Label1_7 As System.Windows.Forms.Label
    Friend WithEvents Label1_8 As System.Windows.Forms.Label
    Friend WithEvents Label1_9 As System.Windows.Forms.Label
    Friend WithEvents Label1_10 As System.Windows.Forms.Label
    Friend WithEvents Label1_11 As System.Windows.Forms.Label
    Friend WithEvents Label1_12 As System.Windows.Forms.Label
    Friend WithEvents Label1_13 As System.Windows.Forms.Label
    Friend WithEvents Label1_14 As System.Windows.Forms.Label
    Friend WithEvents Label1_15 As System.Windows.Forms.Label
    Friend WithEvents Label1_16 As System.Windows.Forms.Label
    Friend WithEvents Label1_17 As System.Windows.Forms.Label
    Friend WithEvents Label1_18 As System.Windows.Forms.Label
    Friend WithEvents Label1_19 As System.Windows.Forms.Label
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1_0 = New System.Windows.Forms.Label
        Me.Label1_1 = New System.Windows.Forms.Label
        Me.Label1_2 = New System.Windows.Forms.Label
        Me.Label1_3 = New System.Windows.Forms.Label
        Me.Label1_4 = New System.Windows.Forms.Label
        Me.Label1_5 = New System.Windows.Forms.Label
        Me.Label1_6 = New System.Windows.Forms.Label
        Me.Label1_7 = New System.Windows.Forms.Label
        Me.Label1_8 = New System.Windows.Forms.Label
        Me.Label1_9 = New System.Windows.Forms.Label
        Me.Label1_10 = New System.Windows.Forms.Label
        Me.Label1_11 = New System.Windows.Forms.Label
        Me.Label1_12 = New System.Windows.Forms.Label
        Me.Label1_13 = New System.Windows.Forms.Label
        Me.Label1_14 = New System.Windows.Forms.Label
        Me.Label1_15 = New System.Windows.Forms.Label
        Me.Label1_16 = New System.Windows.Forms.Label
        Me.Label1_17 = New System.Windows.Forms.Label
        Me.Label1_18 = New System.Windows.Forms.Label
        Me.Label1_19 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.IcImageBox1 = New ixleza.icImageBox
        Me.IcImageBox2 = New ixleza.icImageBox
        Me.IcImageBox3 = New ixleza.icImageBox
        Me.SuspendLayout()
        '
        'Label1_0
        '
        Me.Label1_0.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_0.Location = New System.Drawing.Point(0, 0)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.Size = New System.Drawing.Size(24, 20)
        Me.Label1_0.TabIndex = 0
        Me.Label1_0.Tag = "0"
        Me.Label1_0.Text = "1"
        Me.Label1_0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_1
        '
        Me.Label1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_1.Location = New System.Drawing.Point(25, 0)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.Size = New System.Drawing.Size(24, 20)
        Me.Label1_1.TabIndex = 1
        Me.Label1_1.Tag = "1"
        Me.Label1_1.Text = "2"
        Me.Label1_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_2
        '
        Me.Label1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_2.Location = New System.Drawing.Point(50, 0)
        Me.Label1_2.Name = "Label1_2"
        Me.Label1_2.Size = New System.Drawing.Size(24, 20)
        Me.Label1_2.TabIndex = 2
        Me.Label1_2.Tag = "2"
        Me.Label1_2.Text = "3"
        Me.Label1_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_3
        '
        Me.Label1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_3.Location = New System.Drawing.Point(75, 0)
        Me.Label1_3.Name = "Label1_3"
        Me.Label1_3.Size = New System.Drawing.Size(24, 20)
        Me.Label1_3.TabIndex = 3
        Me.Label1_3.Tag = "3"
        Me.Label1_3.Text = "4"
        Me.Label1_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_4
        '
        Me.Label1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_4.Location = New System.Drawing.Point(100, 0)
        Me.Label1_4.Name = "Label1_4"
        Me.Label1_4.Size = New System.Drawing.Size(24, 20)
        Me.Label1_4.TabIndex = 4
        Me.Label1_4.Tag = "4"
        Me.Label1_4.Text = "5"
        Me.Label1_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_5
        '
        Me.Label1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_5.Location = New System.Drawing.Point(125, 0)
        Me.Label1_5.Name = "Label1_5"
        Me.Label1_5.Size = New System.Drawing.Size(24, 20)
        Me.Label1_5.TabIndex = 5
        Me.Label1_5.Tag = "5"
        Me.Label1_5.Text = "6"
        Me.Label1_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_6
        '
        Me.Label1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_6.Location = New System.Drawing.Point(150, 0)
        Me.Label1_6.Name = "Label1_6"
        Me.Label1_6.Size = New System.Drawing.Size(24, 20)
        Me.Label1_6.TabIndex = 6
        Me.Label1_6.Tag = "6"
        Me.Label1_6.Text = "7"
        Me.Label1_6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_7
        '
        Me.Label1_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_7.Location = New System.Drawing.Point(0, 21)
        Me.Label1_7.Name = "Label1_7"
        Me.Label1_7.Size = New System.Drawing.Size(24, 20)
        Me.Label1_7.TabIndex = 7
        Me.Label1_7.Tag = "7"
        Me.Label1_7.Text = "8"
        Me.Label1_7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_8
        '
        Me.Label1_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_8.Location = New System.Drawing.Point(25, 21)
        Me.Label1_8.Name = "Label1_8"
        Me.Label1_8.Size = New System.Drawing.Size(24, 20)
        Me.Label1_8.TabIndex = 8
        Me.Label1_8.Tag = "8"
        Me.Label1_8.Text = "9"
        Me.Label1_8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_9
        '
        Me.Label1_9.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_9.Location = New System.Drawing.Point(50, 21)
        Me.Label1_9.Name = "Label1_9"
        Me.Label1_9.Size = New System.Drawing.Size(24, 20)
        Me.Label1_9.TabIndex = 9
        Me.Label1_9.Tag = "9"
        Me.Label1_9.Text = "10"
        Me.Label1_9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_10
        '
        Me.Label1_10.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_10.Location = New System.Drawing.Point(75, 21)
        Me.Label1_10.Name = "Label1_10"
        Me.Label1_10.Size = New System.Drawing.Size(24, 20)
        Me.Label1_10.TabIndex = 10
        Me.Label1_10.Tag = "10"
        Me.Label1_10.Text = "11"
        Me.Label1_10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_11
        '
        Me.Label1_11.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_11.Location = New System.Drawing.Point(100, 21)
        Me.Label1_11.Name = "Label1_11"
        Me.Label1_11.Size = New System.Drawing.Size(24, 20)
        Me.Label1_11.TabIndex = 11
        Me.Label1_11.Tag = "11"
        Me.Label1_11.Text = "12"
        Me.Label1_11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_12
        '
        Me.Label1_12.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_12.Location = New System.Drawing.Point(125, 21)
        Me.Label1_12.Name = "Label1_12"
        Me.Label1_12.Size = New System.Drawing.Size(24, 20)
        Me.Label1_12.TabIndex = 12
        Me.Label1_12.Tag = "12"
        Me.Label1_12.Text = "13"
        Me.Label1_12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_13
        '
        Me.Label1_13.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_13.Location = New System.Drawing.Point(150, 21)
        Me.Label1_13.Name = "Label1_13"
        Me.Label1_13.Size = New System.Drawing.Size(24, 20)
        Me.Label1_13.TabIndex = 13
        Me.Label1_13.Tag = "13"
        Me.Label1_13.Text = "14"
        Me.Label1_13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_14
        '
        Me.Label1_14.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_14.Location = New System.Drawing.Point(0, 42)
        Me.Label1_14.Name = "Label1_14"
        Me.Label1_14.Size = New System.Drawing.Size(24, 20)
        Me.Label1_14.TabIndex = 14
        Me.Label1_14.Tag = "14"
        Me.Label1_14.Text = "15"
        Me.Label1_14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_15
        '
        Me.Label1_15.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_15.Location = New System.Drawing.Point(25, 42)
        Me.Label1_15.Name = "Label1_15"
        Me.Label1_15.Size = New System.Drawing.Size(24, 20)
        Me.Label1_15.TabIndex = 15
        Me.Label1_15.Tag = "15"
        Me.Label1_15.Text = "16"
        Me.Label1_15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_16
        '
        Me.Label1_16.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_16.Location = New System.Drawing.Point(50, 42)
        Me.Label1_16.Name = "Label1_16"
        Me.Label1_16.Size = New System.Drawing.Size(24, 20)
        Me.Label1_16.TabIndex = 16
        Me.Label1_16.Tag = "16"
        Me.Label1_16.Text = "17"
        Me.Label1_16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_17
        '
        Me.Label1_17.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_17.Location = New System.Drawing.Point(75, 42)
        Me.Label1_17.Name = "Label1_17"
        Me.Label1_17.Size = New System.Drawing.Size(24, 20)
        Me.Label1_17.TabIndex = 17
        Me.Label1_17.Tag = "17"
        Me.Label1_17.Text = "18"
        Me.Label1_17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_18
        '
        Me.Label1_18.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_18.Location = New System.Drawing.Point(100, 42)
        Me.Label1_18.Name = "Label1_18"
        Me.Label1_18.Size = New System.Drawing.Size(24, 20)
        Me.Label1_18.TabIndex = 18
        Me.Label1_18.Tag = "18"
        Me.Label1_18.Text = "19"
        Me.Label1_18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1_19
        '
        Me.Label1_19.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label1_19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1_19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(156, Byte), Integer), CType(CType(160, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Label1_19.Location = New System.Drawing.Point(125, 42)
        Me.Label1_19.Name = "Label1_19"
        Me.Label1_19.Size = New System.Drawing.Size(24, 20)
        Me.Label1_19.TabIndex = 19
        Me.Label1_19.Tag = "19"
        Me.Label1_19.Text = "20"
        Me.Label1_19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.AutoEllipsis = True
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(0, 63)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(156, 20)
        Me.Label21.TabIndex = 20
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'IcImageBox1
        '
        Me.IcImageBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.IcImageBox1.Image = Nothing
        Me.IcImageBox1.Location = New System.Drawing.Point(150, 42)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 20)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.IcImageBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox2.Image = My.Resources.Resources.arrowleftlightmetal
        Me.IcImageBox2.Location = New System.Drawing.Point(157, 63)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(8, 20)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'IcImageBox3
        '
        Me.IcImageBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.IcImageBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox3.Image = My.Resources.Resources.arrowrightlightmetal
        Me.IcImageBox3.Location = New System.Drawing.Point(166, 63)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(8, 20)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'ucPresets
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label1_19)
        Me.Controls.Add(Me.Label1_18)
        Me.Controls.Add(Me.Label1_17)
        Me.Controls.Add(Me.Label1_16)
        Me.Controls.Add(Me.Label1_15)
        Me.Controls.Add(Me.Label1_14)
        Me.Controls.Add(Me.Label1_13)
        Me.Controls.Add(Me.Label1_12)
        Me.Controls.Add(Me.Label1_11)
        Me.Controls.Add(Me.Label1_10)
        Me.Controls.Add(Me.Label1_9)
        Me.Controls.Add(Me.Label1_8)
        Me.Controls.Add(Me.Label1_7)
        Me.Controls.Add(Me.Label1_6)
        Me.Controls.Add(Me.Label1_5)
        Me.Controls.Add(Me.Label1_4)
        Me.Controls.Add(Me.Label1_3)
        Me.Controls.Add(Me.Label1_2)
        Me.Controls.Add(Me.Label1_1)
        Me.Controls.Add(Me.Label1_0)
        Me.Name = "ucPresets"
        Me.Size = New System.Drawing.Size(174, 84)
        Me.ResumeLayout(False)

    End Sub

End Class
