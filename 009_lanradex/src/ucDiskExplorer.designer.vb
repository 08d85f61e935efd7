<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDiskExplorer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label1_1 As System.Windows.Forms.Label
    Friend WithEvents Label1_0 As System.Windows.Forms.Label
    Friend WithEvents Label1_23 As System.Windows.Forms.Label
    Friend WithEvents Label1_22 As System.Windows.Forms.Label
    Friend WithEvents Label1_21 As System.Windows.Forms.Label
    Friend WithEvents Label1_20 As System.Windows.Forms.Label
    Friend WithEvents Label1_19 As System.Windows.Forms.Label
    Friend WithEvents Label1_18 As System.Windows.Forms.Label
    Friend WithEvents Label1_17 As System.Windows.Forms.Label
    Friend WithEvents Label1_16 As System.Windows.Forms.Label
    Friend WithEvents Label1_15 As System.Windows.Forms.Label
    Friend WithEvents Label1_14 As System.Windows.Forms.Label
    Friend WithEvents Label1_13 As System.Windows.Forms.Label
    Friend WithEvents Label1_12 As System.Windows.Forms.Label
    Friend WithEvents Label1_11 As System.Windows.Forms.Label
    Friend WithEvents Label1_10 As System.Windows.Forms.Label
    Friend WithEvents Label1_9 As System.Windows.Forms.Label
    Friend WithEvents Label1_8 As System.Windows.Forms.Label
    Friend WithEvents Label1_7 As System.Windows.Forms.Label
    Friend WithEvents Label1_6 As System.Windows.Forms.Label
    Friend WithEvents Label1_5 As System.Windows.Forms.Label
    Friend WithEvents Label1_4 As System.Windows.Forms.Label
    Friend WithEvents Label1_3 As System.Windows.Forms.Label
    Friend WithEvents Label1_2 As System.Windows.Forms.Label
    Friend WithEvents Label2_0 As System.Windows.Forms.Label
    Friend WithEvents Label2_1 As System.Windows.Forms.Label
    Friend WithEvents Label2_2 As System.Windows.Forms.Label
    Friend WithEvents Label2_3 As System.Windows.Forms.Label
    Friend WithEvents Label2_4 As System.Windows.Forms.Label
    Friend WithEvents Label2_5 As System.Windows.Forms.Label
    Friend WithEvents Label2_6 As System.Windows.Forms.Label
    Friend WithEvents Label2_7 As System.Windows.Forms.Label
    Friend WithEvents Label2_8 As System.Windows.Forms.Label
    Friend WithEvents Label2_9 As System.Windows.Forms.Label
    Friend WithEvents Label2_10 As System.Windows.Forms.Label
    Friend WithEvents Label2_11 As System.Windows.Forms.Label
    Friend WithEvents Label2_12 As System.Windows.Forms.Label
    Friend WithEvents Label2_13 As System.Windows.Forms.Label
    Friend WithEvents Label2_14 As System.Windows.Forms.Label
    Friend WithEvents Label2_15 As System.Windows.Forms.Label
    Friend WithEvents Label2_16 As System.Windows.Forms.Label
    Friend WithEvents Label2_17 As System.Windows.Forms.Label
    Friend WithEvents Label2_18 As System.Windows.Forms.Label
    Friend WithEvents Label2_19 As System.Windows.Forms.Label
    Friend WithEvents Label2_20 As System.Windows.Forms.Label
    Friend WithEvents Label2_21 As System.Windows.Forms.Label
    Friend WithEvents Label2_22 As System.Windows.Forms.Label
    Friend WithEvents Label2_23 As System.Windows.Forms.Label
    Friend WithEvents ucPieChart1_23 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_22 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_21 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_20 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_19 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_18 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_17 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_16 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_15 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_14 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_13 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_12 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_11 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_10 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_9 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_8 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_7 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_6 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_5 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_4 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_3 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_2 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_1 As lanradex.ucPieChart
    Friend WithEvents ucPieChart1_0 As lanradex.ucPieChart

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label2_0 = New System.Windows.Forms.Label
        Me.Label2_1 = New System.Windows.Forms.Label
        Me.Label2_2 = New System.Windows.Forms.Label
        Me.Label2_3 = New System.Windows.Forms.Label
        Me.Label2_4 = New System.Windows.Forms.Label
        Me.Label2_5 = New System.Windows.Forms.Label
        Me.Label2_6 = New System.Windows.Forms.Label
        Me.Label2_7 = New System.Windows.Forms.Label
        Me.Label2_8 = New System.Windows.Forms.Label
        Me.Label2_9 = New System.Windows.Forms.Label
        Me.Label2_10 = New System.Windows.Forms.Label
        Me.Label2_11 = New System.Windows.Forms.Label
        Me.Label2_12 = New System.Windows.Forms.Label
        Me.Label2_13 = New System.Windows.Forms.Label
        Me.Label2_14 = New System.Windows.Forms.Label
        Me.Label2_15 = New System.Windows.Forms.Label
        Me.Label2_16 = New System.Windows.Forms.Label
        Me.Label2_17 = New System.Windows.Forms.Label
        Me.Label2_18 = New System.Windows.Forms.Label
        Me.Label2_19 = New System.Windows.Forms.Label
        Me.Label2_20 = New System.Windows.Forms.Label
        Me.Label2_21 = New System.Windows.Forms.Label
        Me.Label2_22 = New System.Windows.Forms.Label
        Me.Label2_23 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.ucPieChart1_23 = New lanradex.ucPieChart
        Me.ucPieChart1_22 = New lanradex.ucPieChart
        Me.ucPieChart1_21 = New lanradex.ucPieChart
        Me.ucPieChart1_20 = New lanradex.ucPieChart
        Me.ucPieChart1_19 = New lanradex.ucPieChart
        Me.ucPieChart1_18 = New lanradex.ucPieChart
        Me.ucPieChart1_17 = New lanradex.ucPieChart
        Me.ucPieChart1_16 = New lanradex.ucPieChart
        Me.ucPieChart1_15 = New lanradex.ucPieChart
        Me.ucPieChart1_14 = New lanradex.ucPieChart
        Me.ucPieChart1_13 = New lanradex.ucPieChart
        Me.ucPieChart1_12 = New lanradex.ucPieChart
        Me.ucPieChart1_11 = New lanradex.ucPieChart
        Me.ucPieChart1_10 = New lanradex.ucPieChart
        Me.ucPieChart1_9 = New lanradex.ucPieChart
        Me.ucPieChart1_8 = New lanradex.ucPieChart
        Me.ucPieChart1_7 = New lanradex.ucPieChart
        Me.ucPieChart1_6 = New lanradex.ucPieChart
        Me.ucPieChart1_5 = New lanradex.ucPieChart
        Me.ucPieChart1_4 = New lanradex.ucPieChart
        Me.ucPieChart1_3 = New lanradex.ucPieChart
        Me.ucPieChart1_2 = New lanradex.ucPieChart
        Me.ucPieChart1_1 = New lanradex.ucPieChart
        Me.ucPieChart1_0 = New lanradex.ucPieChart
        Me.Label1_23 = New System.Windows.Forms.Label
        Me.Label1_22 = New System.Windows.Forms.Label
        Me.Label1_21 = New System.Windows.Forms.Label
        Me.Label1_20 = New System.Windows.Forms.Label
        Me.Label1_19 = New System.Windows.Forms.Label
        Me.Label1_18 = New System.Windows.Forms.Label
        Me.Label1_17 = New System.Windows.Forms.Label
        Me.Label1_16 = New System.Windows.Forms.Label
        Me.Label1_15 = New System.Windows.Forms.Label
        Me.Label1_14 = New System.Windows.Forms.Label
        Me.Label1_13 = New System.Windows.Forms.Label
        Me.Label1_12 = New System.Windows.Forms.Label
        Me.Label1_11 = New System.Windows.Forms.Label
        Me.Label1_10 = New System.Windows.Forms.Label
        Me.Label1_9 = New System.Windows.Forms.Label
        Me.Label1_8 = New System.Windows.Forms.Label
        Me.Label1_7 = New System.Windows.Forms.Label
        Me.Label1_6 = New System.Windows.Forms.Label
        Me.Label1_5 = New System.Windows.Forms.Label
        Me.Label1_4 = New System.Windows.Forms.Label
        Me.Label1_3 = New System.Windows.Forms.Label
        Me.Label1_2 = New System.Windows.Forms.Label
        Me.Label1_1 = New System.Windows.Forms.Label
        Me.Label1_0 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Label2_0)
        Me.Panel1.Controls.Add(Me.Label2_1)
        Me.Panel1.Controls.Add(Me.Label2_2)
        Me.Panel1.Controls.Add(Me.Label2_3)
        Me.Panel1.Controls.Add(Me.Label2_4)
        Me.Panel1.Controls.Add(Me.Label2_5)
        Me.Panel1.Controls.Add(Me.Label2_6)
        Me.Panel1.Controls.Add(Me.Label2_7)
        Me.Panel1.Controls.Add(Me.Label2_8)
        Me.Panel1.Controls.Add(Me.Label2_9)
        Me.Panel1.Controls.Add(Me.Label2_10)
        Me.Panel1.Controls.Add(Me.Label2_11)
        Me.Panel1.Controls.Add(Me.Label2_12)
        Me.Panel1.Controls.Add(Me.Label2_13)
        Me.Panel1.Controls.Add(Me.Label2_14)
        Me.Panel1.Controls.Add(Me.Label2_15)
        Me.Panel1.Controls.Add(Me.Label2_16)
        Me.Panel1.Controls.Add(Me.Label2_17)
        Me.Panel1.Controls.Add(Me.Label2_18)
        Me.Panel1.Controls.Add(Me.Label2_19)
        Me.Panel1.Controls.Add(Me.Label2_20)
        Me.Panel1.Controls.Add(Me.Label2_21)
        Me.Panel1.Controls.Add(Me.Label2_22)
        Me.Panel1.Controls.Add(Me.Label2_23)
        Me.Panel1.Controls.Add(Me.Label29)
        Me.Panel1.Controls.Add(Me.Label28)
        Me.Panel1.Controls.Add(Me.Label27)
        Me.Panel1.Controls.Add(Me.Label26)
        Me.Panel1.Controls.Add(Me.ucPieChart1_23)
        Me.Panel1.Controls.Add(Me.ucPieChart1_22)
        Me.Panel1.Controls.Add(Me.ucPieChart1_21)
        Me.Panel1.Controls.Add(Me.ucPieChart1_20)
        Me.Panel1.Controls.Add(Me.ucPieChart1_19)
        Me.Panel1.Controls.Add(Me.ucPieChart1_18)
        Me.Panel1.Controls.Add(Me.ucPieChart1_17)
        Me.Panel1.Controls.Add(Me.ucPieChart1_16)
        Me.Panel1.Controls.Add(Me.ucPieChart1_15)
        Me.Panel1.Controls.Add(Me.ucPieChart1_14)
        Me.Panel1.Controls.Add(Me.ucPieChart1_13)
        Me.Panel1.Controls.Add(Me.ucPieChart1_12)
        Me.Panel1.Controls.Add(Me.ucPieChart1_11)
        Me.Panel1.Controls.Add(Me.ucPieChart1_10)
        Me.Panel1.Controls.Add(Me.ucPieChart1_9)
        Me.Panel1.Controls.Add(Me.ucPieChart1_8)
        Me.Panel1.Controls.Add(Me.ucPieChart1_7)
        Me.Panel1.Controls.Add(Me.ucPieChart1_6)
        Me.Panel1.Controls.Add(Me.ucPieChart1_5)
        Me.Panel1.Controls.Add(Me.ucPieChart1_4)
        Me.Panel1.Controls.Add(Me.ucPieChart1_3)
        Me.Panel1.Controls.Add(Me.ucPieChart1_2)
        Me.Panel1.Controls.Add(Me.ucPieChart1_1)
        Me.Panel1.Controls.Add(Me.ucPieChart1_0)
        Me.Panel1.Controls.Add(Me.Label1_23)
        Me.Panel1.Controls.Add(Me.Label1_22)
        Me.Panel1.Controls.Add(Me.Label1_21)
        Me.Panel1.Controls.Add(Me.Label1_20)
        Me.Panel1.Controls.Add(Me.Label1_19)
        Me.Panel1.Controls.Add(Me.Label1_18)
        Me.Panel1.Controls.Add(Me.Label1_17)
        Me.Panel1.Controls.Add(Me.Label1_16)
        Me.Panel1.Controls.Add(Me.Label1_15)
        Me.Panel1.Controls.Add(Me.Label1_14)
        Me.Panel1.Controls.Add(Me.Label1_13)
        Me.Panel1.Controls.Add(Me.Label1_12)
        Me.Panel1.Controls.Add(Me.Label1_11)
        Me.Panel1.Controls.Add(Me.Label1_10)
        Me.Panel1.Controls.Add(Me.Label1_9)
        Me.Panel1.Controls.Add(Me.Label1_8)
        Me.Panel1.Controls.Add(Me.Label1_7)
        Me.Panel1.Controls.Add(Me.Label1_6)
        Me.Panel1.Controls.Add(Me.Label1_5)
        Me.Panel1.Controls.Add(Me.Label1_4)
        Me.Panel1.Controls.Add(Me.Label1_3)
        Me.Panel1.Controls.Add(Me.Label1_2)
        Me.Panel1.Controls.Add(Me.Label1_1)
        Me.Panel1.Controls.Add(Me.Label1_0)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(336, 214)
        Me.Panel1.TabIndex = 0
        '
        'Label2_0
        '
        Me.Label2_0.BackColor = System.Drawing.Color.DimGray
        Me.Label2_0.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_0.Location = New System.Drawing.Point(68, 24)
        Me.Label2_0.Name = "Label2_0"
        Me.Label2_0.Size = New System.Drawing.Size(60, 39)
        Me.Label2_0.TabIndex = 50
        Me.Label2_0.Text = "Label30"
        Me.Label2_0.Visible = False
        '
        'Label2_1
        '
        Me.Label2_1.BackColor = System.Drawing.Color.DimGray
        Me.Label2_1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_1.Location = New System.Drawing.Point(68, 24)
        Me.Label2_1.Name = "Label2_1"
        Me.Label2_1.Size = New System.Drawing.Size(60, 39)
        Me.Label2_1.TabIndex = 50
        Me.Label2_1.Text = "Label31"
        Me.Label2_1.Visible = False
        '
        'Label2_2
        '
        Me.Label2_2.BackColor = System.Drawing.Color.DimGray
        Me.Label2_2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_2.Location = New System.Drawing.Point(68, 24)
        Me.Label2_2.Name = "Label2_2"
        Me.Label2_2.Size = New System.Drawing.Size(60, 39)
        Me.Label2_2.TabIndex = 50
        Me.Label2_2.Text = "Label32"
        Me.Label2_2.Visible = False
        '
        'Label2_3
        '
        Me.Label2_3.BackColor = System.Drawing.Color.DimGray
        Me.Label2_3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_3.Location = New System.Drawing.Point(68, 24)
        Me.Label2_3.Name = "Label2_3"
        Me.Label2_3.Size = New System.Drawing.Size(60, 39)
        Me.Label2_3.TabIndex = 50
        Me.Label2_3.Text = "Label33"
        Me.Label2_3.Visible = False
        '
        'Label2_4
        '
        Me.Label2_4.BackColor = System.Drawing.Color.DimGray
        Me.Label2_4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_4.Location = New System.Drawing.Point(68, 24)
        Me.Label2_4.Name = "Label2_4"
        Me.Label2_4.Size = New System.Drawing.Size(60, 39)
        Me.Label2_4.TabIndex = 50
        Me.Label2_4.Text = "Label34"
        Me.Label2_4.Visible = False
        '
        'Label2_5
        '
        Me.Label2_5.BackColor = System.Drawing.Color.DimGray
        Me.Label2_5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_5.Location = New System.Drawing.Point(68, 24)
        Me.Label2_5.Name = "Label2_5"
        Me.Label2_5.Size = New System.Drawing.Size(60, 39)
        Me.Label2_5.TabIndex = 50
        Me.Label2_5.Text = "Label35"
        Me.Label2_5.Visible = False
        '
        'Label2_6
        '
        Me.Label2_6.BackColor = System.Drawing.Color.DimGray
        Me.Label2_6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_6.Location = New System.Drawing.Point(68, 24)
        Me.Label2_6.Name = "Label2_6"
        Me.Label2_6.Size = New System.Drawing.Size(60, 39)
        Me.Label2_6.TabIndex = 50
        Me.Label2_6.Text = "Label36"
        Me.Label2_6.Visible = False
        '
        'Label2_7
        '
        Me.Label2_7.BackColor = System.Drawing.Color.DimGray
        Me.Label2_7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_7.Location = New System.Drawing.Point(68, 24)
        Me.Label2_7.Name = "Label2_7"
        Me.Label2_7.Size = New System.Drawing.Size(60, 39)
        Me.Label2_7.TabIndex = 50
        Me.Label2_7.Text = "Label37"
        Me.Label2_7.Visible = False
        '
        'Label2_8
        '
        Me.Label2_8.BackColor = System.Drawing.Color.DimGray
        Me.Label2_8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_8.Location = New System.Drawing.Point(68, 24)
        Me.Label2_8.Name = "Label2_8"
        Me.Label2_8.Size = New System.Drawing.Size(60, 39)
        Me.Label2_8.TabIndex = 50
        Me.Label2_8.Text = "Label38"
        Me.Label2_8.Visible = False
        '
        'Label2_9
        '
        Me.Label2_9.BackColor = System.Drawing.Color.DimGray
        Me.Label2_9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_9.Location = New System.Drawing.Point(68, 24)
        Me.Label2_9.Name = "Label2_9"
        Me.Label2_9.Size = New System.Drawing.Size(60, 39)
        Me.Label2_9.TabIndex = 50
        Me.Label2_9.Text = "Label39"
        Me.Label2_9.Visible = False
        '
        'Label2_10
        '
        Me.Label2_10.BackColor = System.Drawing.Color.DimGray
        Me.Label2_10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_10.Location = New System.Drawing.Point(68, 24)
        Me.Label2_10.Name = "Label2_10"
        Me.Label2_10.Size = New System.Drawing.Size(60, 39)
        Me.Label2_10.TabIndex = 50
        Me.Label2_10.Text = "Label40"
        Me.Label2_10.Visible = False
        '
        'Label2_11
        '
        Me.Label2_11.BackColor = System.Drawing.Color.DimGray
        Me.Label2_11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_11.Location = New System.Drawing.Point(68, 24)
        Me.Label2_11.Name = "Label2_11"
        Me.Label2_11.Size = New System.Drawing.Size(60, 39)
        Me.Label2_11.TabIndex = 50
        Me.Label2_11.Text = "Label41"
        Me.Label2_11.Visible = False
        '
        'Label2_12
        '
        Me.Label2_12.BackColor = System.Drawing.Color.DimGray
        Me.Label2_12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_12.Location = New System.Drawing.Point(68, 24)
        Me.Label2_12.Name = "Label2_12"
        Me.Label2_12.Size = New System.Drawing.Size(60, 39)
        Me.Label2_12.TabIndex = 50
        Me.Label2_12.Text = "Label42"
        Me.Label2_12.Visible = False
        '
        'Label2_13
        '
        Me.Label2_13.BackColor = System.Drawing.Color.DimGray
        Me.Label2_13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_13.Location = New System.Drawing.Point(68, 24)
        Me.Label2_13.Name = "Label2_13"
        Me.Label2_13.Size = New System.Drawing.Size(60, 39)
        Me.Label2_13.TabIndex = 50
        Me.Label2_13.Text = "Label43"
        Me.Label2_13.Visible = False
        '
        'Label2_14
        '
        Me.Label2_14.BackColor = System.Drawing.Color.DimGray
        Me.Label2_14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_14.Location = New System.Drawing.Point(68, 24)
        Me.Label2_14.Name = "Label2_14"
        Me.Label2_14.Size = New System.Drawing.Size(60, 39)
        Me.Label2_14.TabIndex = 50
        Me.Label2_14.Text = "Label44"
        Me.Label2_14.Visible = False
        '
        'Label2_15
        '
        Me.Label2_15.BackColor = System.Drawing.Color.DimGray
        Me.Label2_15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_15.Location = New System.Drawing.Point(68, 24)
        Me.Label2_15.Name = "Label2_15"
        Me.Label2_15.Size = New System.Drawing.Size(60, 39)
        Me.Label2_15.TabIndex = 50
        Me.Label2_15.Text = "Label45"
        Me.Label2_15.Visible = False
        '
        'Label2_16
        '
        Me.Label2_16.BackColor = System.Drawing.Color.DimGray
        Me.Label2_16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_16.Location = New System.Drawing.Point(68, 24)
        Me.Label2_16.Name = "Label2_16"
        Me.Label2_16.Size = New System.Drawing.Size(60, 39)
        Me.Label2_16.TabIndex = 50
        Me.Label2_16.Text = "Label46"
        Me.Label2_16.Visible = False
        '
        'Label2_17
        '
        Me.Label2_17.BackColor = System.Drawing.Color.DimGray
        Me.Label2_17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_17.Location = New System.Drawing.Point(68, 24)
        Me.Label2_17.Name = "Label2_17"
        Me.Label2_17.Size = New System.Drawing.Size(60, 39)
        Me.Label2_17.TabIndex = 50
        Me.Label2_17.Text = "Label47"
        Me.Label2_17.Visible = False
        '
        'Label2_18
        '
        Me.Label2_18.BackColor = System.Drawing.Color.DimGray
        Me.Label2_18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_18.Location = New System.Drawing.Point(68, 24)
        Me.Label2_18.Name = "Label2_18"
        Me.Label2_18.Size = New System.Drawing.Size(60, 39)
        Me.Label2_18.TabIndex = 50
        Me.Label2_18.Text = "Label48"
        Me.Label2_18.Visible = False
        '
        'Label2_19
        '
        Me.Label2_19.BackColor = System.Drawing.Color.DimGray
        Me.Label2_19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_19.Location = New System.Drawing.Point(68, 24)
        Me.Label2_19.Name = "Label2_19"
        Me.Label2_19.Size = New System.Drawing.Size(60, 39)
        Me.Label2_19.TabIndex = 50
        Me.Label2_19.Text = "Label49"
        Me.Label2_19.Visible = False
        '
        'Label2_20
        '
        Me.Label2_20.BackColor = System.Drawing.Color.DimGray
        Me.Label2_20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_20.Location = New System.Drawing.Point(68, 24)
        Me.Label2_20.Name = "Label2_20"
        Me.Label2_20.Size = New System.Drawing.Size(60, 39)
        Me.Label2_20.TabIndex = 50
        Me.Label2_20.Text = "Label50"
        Me.Label2_20.Visible = False
        '
        'Label2_21
        '
        Me.Label2_21.BackColor = System.Drawing.Color.DimGray
        Me.Label2_21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_21.Location = New System.Drawing.Point(68, 24)
        Me.Label2_21.Name = "Label2_21"
        Me.Label2_21.Size = New System.Drawing.Size(60, 39)
        Me.Label2_21.TabIndex = 50
        Me.Label2_21.Text = "Label51"
        Me.Label2_21.Visible = False
        '
        'Label2_22
        '
        Me.Label2_22.BackColor = System.Drawing.Color.DimGray
        Me.Label2_22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_22.Location = New System.Drawing.Point(68, 24)
        Me.Label2_22.Name = "Label2_22"
        Me.Label2_22.Size = New System.Drawing.Size(60, 39)
        Me.Label2_22.TabIndex = 50
        Me.Label2_22.Text = "Label52"
        Me.Label2_22.Visible = False
        '
        'Label2_23
        '
        Me.Label2_23.BackColor = System.Drawing.Color.DimGray
        Me.Label2_23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2_23.Location = New System.Drawing.Point(68, 24)
        Me.Label2_23.Name = "Label2_23"
        Me.Label2_23.Size = New System.Drawing.Size(60, 39)
        Me.Label2_23.TabIndex = 50
        Me.Label2_23.Text = "Label53"
        Me.Label2_23.Visible = False
        '
        'Label29
        '
        Me.Label29.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label29.Location = New System.Drawing.Point(124, 4)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 16)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Label29"
        '
        'Label28
        '
        Me.Label28.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label28.Location = New System.Drawing.Point(20, 4)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(84, 16)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Label28"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label27.Location = New System.Drawing.Point(108, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(12, 12)
        Me.Label27.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.SteelBlue
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label26.Location = New System.Drawing.Point(4, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(12, 12)
        Me.Label26.TabIndex = 0
        '
        'ucPieChart1_23
        '
        Me.ucPieChart1_23.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_23.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_23.Name = "ucPieChart1_23"
        Me.ucPieChart1_23.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_23.TabIndex = 100
        Me.ucPieChart1_23.Visible = False
        '
        'ucPieChart1_22
        '
        Me.ucPieChart1_22.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_22.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_22.Name = "ucPieChart1_22"
        Me.ucPieChart1_22.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_22.TabIndex = 100
        Me.ucPieChart1_22.Visible = False
        '
        'ucPieChart1_21
        '
        Me.ucPieChart1_21.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_21.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_21.Name = "ucPieChart1_21"
        Me.ucPieChart1_21.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_21.TabIndex = 100
        Me.ucPieChart1_21.Visible = False
        '
        'ucPieChart1_20
        '
        Me.ucPieChart1_20.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_20.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_20.Name = "ucPieChart1_20"
        Me.ucPieChart1_20.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_20.TabIndex = 100
        Me.ucPieChart1_20.Visible = False
        '
        'ucPieChart1_19
        '
        Me.ucPieChart1_19.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_19.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_19.Name = "ucPieChart1_19"
        Me.ucPieChart1_19.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_19.TabIndex = 100
        Me.ucPieChart1_19.Visible = False
        '
        'ucPieChart1_18
        '
        Me.ucPieChart1_18.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_18.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_18.Name = "ucPieChart1_18"
        Me.ucPieChart1_18.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_18.TabIndex = 100
        Me.ucPieChart1_18.Visible = False
        '
        'ucPieChart1_17
        '
        Me.ucPieChart1_17.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_17.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_17.Name = "ucPieChart1_17"
        Me.ucPieChart1_17.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_17.TabIndex = 100
        Me.ucPieChart1_17.Visible = False
        '
        'ucPieChart1_16
        '
        Me.ucPieChart1_16.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_16.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_16.Name = "ucPieChart1_16"
        Me.ucPieChart1_16.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_16.TabIndex = 100
        Me.ucPieChart1_16.Visible = False
        '
        'ucPieChart1_15
        '
        Me.ucPieChart1_15.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_15.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_15.Name = "ucPieChart1_15"
        Me.ucPieChart1_15.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_15.TabIndex = 100
        Me.ucPieChart1_15.Visible = False
        '
        'ucPieChart1_14
        '
        Me.ucPieChart1_14.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_14.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_14.Name = "ucPieChart1_14"
        Me.ucPieChart1_14.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_14.TabIndex = 100
        Me.ucPieChart1_14.Visible = False
        '
        'ucPieChart1_13
        '
        Me.ucPieChart1_13.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_13.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_13.Name = "ucPieChart1_13"
        Me.ucPieChart1_13.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_13.TabIndex = 100
        Me.ucPieChart1_13.Visible = False
        '
        'ucPieChart1_12
        '
        Me.ucPieChart1_12.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_12.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_12.Name = "ucPieChart1_12"
        Me.ucPieChart1_12.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_12.TabIndex = 100
        Me.ucPieChart1_12.Visible = False
        '
        'ucPieChart1_11
        '
        Me.ucPieChart1_11.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_11.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_11.Name = "ucPieChart1_11"
        Me.ucPieChart1_11.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_11.TabIndex = 100
        Me.ucPieChart1_11.Visible = False
        '
        'ucPieChart1_10
        '
        Me.ucPieChart1_10.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_10.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_10.Name = "ucPieChart1_10"
        Me.ucPieChart1_10.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_10.TabIndex = 100
        Me.ucPieChart1_10.Visible = False
        '
        'ucPieChart1_9
        '
        Me.ucPieChart1_9.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_9.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_9.Name = "ucPieChart1_9"
        Me.ucPieChart1_9.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_9.TabIndex = 100
        Me.ucPieChart1_9.Visible = False
        '
        'ucPieChart1_8
        '
        Me.ucPieChart1_8.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_8.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_8.Name = "ucPieChart1_8"
        Me.ucPieChart1_8.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_8.TabIndex = 100
        Me.ucPieChart1_8.Visible = False
        '
        'ucPieChart1_7
        '
        Me.ucPieChart1_7.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_7.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_7.Name = "ucPieChart1_7"
        Me.ucPieChart1_7.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_7.TabIndex = 100
        Me.ucPieChart1_7.Visible = False
        '
        'ucPieChart1_6
        '
        Me.ucPieChart1_6.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_6.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_6.Name = "ucPieChart1_6"
        Me.ucPieChart1_6.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_6.TabIndex = 100
        Me.ucPieChart1_6.Visible = False
        '
        'ucPieChart1_5
        '
        Me.ucPieChart1_5.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_5.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_5.Name = "ucPieChart1_5"
        Me.ucPieChart1_5.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_5.TabIndex = 100
        Me.ucPieChart1_5.Visible = False
        '
        'ucPieChart1_4
        '
        Me.ucPieChart1_4.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_4.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_4.Name = "ucPieChart1_4"
        Me.ucPieChart1_4.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_4.TabIndex = 100
        Me.ucPieChart1_4.Visible = False
        '
        'ucPieChart1_3
        '
        Me.ucPieChart1_3.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_3.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_3.Name = "ucPieChart1_3"
        Me.ucPieChart1_3.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_3.TabIndex = 100
        Me.ucPieChart1_3.Visible = False
        '
        'ucPieChart1_2
        '
        Me.ucPieChart1_2.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_2.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_2.Name = "ucPieChart1_2"
        Me.ucPieChart1_2.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_2.TabIndex = 100
        Me.ucPieChart1_2.Visible = False
        '
        'ucPieChart1_1
        '
        Me.ucPieChart1_1.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_1.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_1.Name = "ucPieChart1_1"
        Me.ucPieChart1_1.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_1.TabIndex = 100
        Me.ucPieChart1_1.Visible = False
        '
        'ucPieChart1_0
        '
        Me.ucPieChart1_0.BackColor = System.Drawing.Color.DimGray
        Me.ucPieChart1_0.Location = New System.Drawing.Point(4, 24)
        Me.ucPieChart1_0.Name = "ucPieChart1_0"
        Me.ucPieChart1_0.Size = New System.Drawing.Size(124, 128)
        Me.ucPieChart1_0.TabIndex = 100
        Me.ucPieChart1_0.Visible = False
        '
        'Label1_23
        '
        Me.Label1_23.BackColor = System.Drawing.Color.DimGray
        Me.Label1_23.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_23.Location = New System.Drawing.Point(4, 24)
        Me.Label1_23.Name = "Label1_23"
        Me.Label1_23.Size = New System.Drawing.Size(64, 39)
        Me.Label1_23.TabIndex = 10
        Me.Label1_23.Text = "Label24"
        Me.Label1_23.Visible = False
        '
        'Label1_22
        '
        Me.Label1_22.BackColor = System.Drawing.Color.DimGray
        Me.Label1_22.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_22.Location = New System.Drawing.Point(4, 24)
        Me.Label1_22.Name = "Label1_22"
        Me.Label1_22.Size = New System.Drawing.Size(64, 39)
        Me.Label1_22.TabIndex = 10
        Me.Label1_22.Text = "Label23"
        Me.Label1_22.Visible = False
        '
        'Label1_21
        '
        Me.Label1_21.BackColor = System.Drawing.Color.DimGray
        Me.Label1_21.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_21.Location = New System.Drawing.Point(4, 24)
        Me.Label1_21.Name = "Label1_21"
        Me.Label1_21.Size = New System.Drawing.Size(64, 39)
        Me.Label1_21.TabIndex = 10
        Me.Label1_21.Text = "Label22"
        Me.Label1_21.Visible = False
        '
        'Label1_20
        '
        Me.Label1_20.BackColor = System.Drawing.Color.DimGray
        Me.Label1_20.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_20.Location = New System.Drawing.Point(4, 24)
        Me.Label1_20.Name = "Label1_20"
        Me.Label1_20.Size = New System.Drawing.Size(64, 39)
        Me.Label1_20.TabIndex = 10
        Me.Label1_20.Text = "Label21"
        Me.Label1_20.Visible = False
        '
        'Label1_19
        '
        Me.Label1_19.BackColor = System.Drawing.Color.DimGray
        Me.Label1_19.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_19.Location = New System.Drawing.Point(4, 24)
        Me.Label1_19.Name = "Label1_19"
        Me.Label1_19.Size = New System.Drawing.Size(64, 39)
        Me.Label1_19.TabIndex = 10
        Me.Label1_19.Text = "Label20"
        Me.Label1_19.Visible = False
        '
        'Label1_18
        '
        Me.Label1_18.BackColor = System.Drawing.Color.DimGray
        Me.Label1_18.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_18.Location = New System.Drawing.Point(4, 24)
        Me.Label1_18.Name = "Label1_18"
        Me.Label1_18.Size = New System.Drawing.Size(64, 39)
        Me.Label1_18.TabIndex = 10
        Me.Label1_18.Text = "Label19"
        Me.Label1_18.Visible = False
        '
        'Label1_17
        '
        Me.Label1_17.BackColor = System.Drawing.Color.DimGray
        Me.Label1_17.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_17.Location = New System.Drawing.Point(4, 24)
        Me.Label1_17.Name = "Label1_17"
        Me.Label1_17.Size = New System.Drawing.Size(64, 39)
        Me.Label1_17.TabIndex = 10
        Me.Label1_17.Text = "Label18"
        Me.Label1_17.Visible = False
        '
        'Label1_16
        '
        Me.Label1_16.BackColor = System.Drawing.Color.DimGray
        Me.Label1_16.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_16.Location = New System.Drawing.Point(4, 24)
        Me.Label1_16.Name = "Label1_16"
        Me.Label1_16.Size = New System.Drawing.Size(64, 39)
        Me.Label1_16.TabIndex = 10
        Me.Label1_16.Text = "Label17"
        Me.Label1_16.Visible = False
        '
        'Label1_15
        '
        Me.Label1_15.BackColor = System.Drawing.Color.DimGray
        Me.Label1_15.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_15.Location = New System.Drawing.Point(4, 24)
        Me.Label1_15.Name = "Label1_15"
        Me.Label1_15.Size = New System.Drawing.Size(64, 39)
        Me.Label1_15.TabIndex = 10
        Me.Label1_15.Text = "Label16"
        Me.Label1_15.Visible = False
        '
        'Label1_14
        '
        Me.Label1_14.BackColor = System.Drawing.Color.DimGray
        Me.Label1_14.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_14.Location = New System.Drawing.Point(4, 24)
        Me.Label1_14.Name = "Label1_14"
        Me.Label1_14.Size = New System.Drawing.Size(64, 39)
        Me.Label1_14.TabIndex = 10
        Me.Label1_14.Text = "Label15"
        Me.Label1_14.Visible = False
        '
        'Label1_13
        '
        Me.Label1_13.BackColor = System.Drawing.Color.DimGray
        Me.Label1_13.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_13.Location = New System.Drawing.Point(4, 24)
        Me.Label1_13.Name = "Label1_13"
        Me.Label1_13.Size = New System.Drawing.Size(64, 39)
        Me.Label1_13.TabIndex = 10
        Me.Label1_13.Text = "Label14"
        Me.Label1_13.Visible = False
        '
        'Label1_12
        '
        Me.Label1_12.BackColor = System.Drawing.Color.DimGray
        Me.Label1_12.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_12.Location = New System.Drawing.Point(4, 24)
        Me.Label1_12.Name = "Label1_12"
        Me.Label1_12.Size = New System.Drawing.Size(64, 39)
        Me.Label1_12.TabIndex = 10
        Me.Label1_12.Text = "Label13"
        Me.Label1_12.Visible = False
        '
        'Label1_11
        '
        Me.Label1_11.BackColor = System.Drawing.Color.DimGray
        Me.Label1_11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_11.Location = New System.Drawing.Point(4, 24)
        Me.Label1_11.Name = "Label1_11"
        Me.Label1_11.Size = New System.Drawing.Size(64, 39)
        Me.Label1_11.TabIndex = 10
        Me.Label1_11.Text = "Label12"
        Me.Label1_11.Visible = False
        '
        'Label1_10
        '
        Me.Label1_10.BackColor = System.Drawing.Color.DimGray
        Me.Label1_10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_10.Location = New System.Drawing.Point(4, 24)
        Me.Label1_10.Name = "Label1_10"
        Me.Label1_10.Size = New System.Drawing.Size(64, 39)
        Me.Label1_10.TabIndex = 10
        Me.Label1_10.Text = "Label11"
        Me.Label1_10.Visible = False
        '
        'Label1_9
        '
        Me.Label1_9.BackColor = System.Drawing.Color.DimGray
        Me.Label1_9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_9.Location = New System.Drawing.Point(4, 24)
        Me.Label1_9.Name = "Label1_9"
        Me.Label1_9.Size = New System.Drawing.Size(64, 39)
        Me.Label1_9.TabIndex = 10
        Me.Label1_9.Text = "Label10"
        Me.Label1_9.Visible = False
        '
        'Label1_8
        '
        Me.Label1_8.BackColor = System.Drawing.Color.DimGray
        Me.Label1_8.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_8.Location = New System.Drawing.Point(4, 24)
        Me.Label1_8.Name = "Label1_8"
        Me.Label1_8.Size = New System.Drawing.Size(64, 39)
        Me.Label1_8.TabIndex = 10
        Me.Label1_8.Text = "Label9"
        Me.Label1_8.Visible = False
        '
        'Label1_7
        '
        Me.Label1_7.BackColor = System.Drawing.Color.DimGray
        Me.Label1_7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_7.Location = New System.Drawing.Point(4, 24)
        Me.Label1_7.Name = "Label1_7"
        Me.Label1_7.Size = New System.Drawing.Size(64, 39)
        Me.Label1_7.TabIndex = 10
        Me.Label1_7.Text = "Label8"
        Me.Label1_7.Visible = False
        '
        'Label1_6
        '
        Me.Label1_6.BackColor = System.Drawing.Color.DimGray
        Me.Label1_6.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_6.Location = New System.Drawing.Point(4, 24)
        Me.Label1_6.Name = "Label1_6"
        Me.Label1_6.Size = New System.Drawing.Size(64, 39)
        Me.Label1_6.TabIndex = 10
        Me.Label1_6.Text = "Label7"
        Me.Label1_6.Visible = False
        '
        'Label1_5
        '
        Me.Label1_5.BackColor = System.Drawing.Color.DimGray
        Me.Label1_5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_5.Location = New System.Drawing.Point(4, 24)
        Me.Label1_5.Name = "Label1_5"
        Me.Label1_5.Size = New System.Drawing.Size(64, 39)
        Me.Label1_5.TabIndex = 10
        Me.Label1_5.Text = "Label6"
        Me.Label1_5.Visible = False
        '
        'Label1_4
        '
        Me.Label1_4.BackColor = System.Drawing.Color.DimGray
        Me.Label1_4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_4.Location = New System.Drawing.Point(4, 24)
        Me.Label1_4.Name = "Label1_4"
        Me.Label1_4.Size = New System.Drawing.Size(64, 39)
        Me.Label1_4.TabIndex = 10
        Me.Label1_4.Text = "Label5"
        Me.Label1_4.Visible = False
        '
        'Label1_3
        '
        Me.Label1_3.BackColor = System.Drawing.Color.DimGray
        Me.Label1_3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_3.Location = New System.Drawing.Point(4, 24)
        Me.Label1_3.Name = "Label1_3"
        Me.Label1_3.Size = New System.Drawing.Size(64, 39)
        Me.Label1_3.TabIndex = 10
        Me.Label1_3.Text = "Label4"
        Me.Label1_3.Visible = False
        '
        'Label1_2
        '
        Me.Label1_2.BackColor = System.Drawing.Color.DimGray
        Me.Label1_2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_2.Location = New System.Drawing.Point(4, 24)
        Me.Label1_2.Name = "Label1_2"
        Me.Label1_2.Size = New System.Drawing.Size(64, 39)
        Me.Label1_2.TabIndex = 10
        Me.Label1_2.Text = "Label3"
        Me.Label1_2.Visible = False
        '
        'Label1_1
        '
        Me.Label1_1.BackColor = System.Drawing.Color.DimGray
        Me.Label1_1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_1.Location = New System.Drawing.Point(4, 24)
        Me.Label1_1.Name = "Label1_1"
        Me.Label1_1.Size = New System.Drawing.Size(64, 39)
        Me.Label1_1.TabIndex = 10
        Me.Label1_1.Text = "Label2"
        Me.Label1_1.Visible = False
        '
        'Label1_0
        '
        Me.Label1_0.BackColor = System.Drawing.Color.DimGray
        Me.Label1_0.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1_0.Location = New System.Drawing.Point(4, 24)
        Me.Label1_0.Name = "Label1_0"
        Me.Label1_0.Size = New System.Drawing.Size(64, 39)
        Me.Label1_0.TabIndex = 10
        Me.Label1_0.Text = "Label1"
        Me.Label1_0.Visible = False
        '
        'ucDiskExplorer
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucDiskExplorer"
        Me.Size = New System.Drawing.Size(336, 214)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
