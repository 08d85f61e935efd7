<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fDownloadManager
    Inherits telmevia.fSkin

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fDownloadManager))
        Me.SButton1 = New telmevia.sButton()
        Me.SFrameLabel3 = New telmevia.sFrameLabel()
        Me.SFrameLabel1 = New telmevia.sFrameLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.SListView1 = New telmevia.sListView()
        Me.C1 = New System.Windows.Forms.ColumnHeader("(none)")
        Me.C2 = New System.Windows.Forms.ColumnHeader()
        Me.C3 = New System.Windows.Forms.ColumnHeader()
        Me.C4 = New System.Windows.Forms.ColumnHeader()
        Me.C5 = New System.Windows.Forms.ColumnHeader()
        Me.C6 = New System.Windows.Forms.ColumnHeader()
        Me.C7 = New System.Windows.Forms.ColumnHeader()
        Me.C8 = New System.Windows.Forms.ColumnHeader()
        Me.C9 = New System.Windows.Forms.ColumnHeader()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SButton3 = New telmevia.sButton()
        Me.SButton4 = New telmevia.sButton()
        Me.SFrameLabel2 = New telmevia.sFrameLabel()
        Me.SComboBox1 = New telmevia.sComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SDateTimePicker1 = New telmevia.sDateTimePicker()
        Me.SButton7 = New telmevia.sButton()
        Me.SDateTimePicker2 = New telmevia.sDateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.SDateTimePicker4 = New telmevia.sDateTimePicker()
        Me.SButton5 = New telmevia.sButton()
        Me.SDateTimePicker3 = New telmevia.sDateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.IcImageBox6 = New ixleza.icImageBox()
        Me.IcImageBox5 = New ixleza.icImageBox()
        Me.IcImageBox4 = New ixleza.icImageBox()
        Me.IcImageBox3 = New ixleza.icImageBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SComboBox3 = New telmevia.sComboBox()
        Me.SButton11 = New telmevia.sButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.UcTimeSpanPicker1 = New atscontrols2.ucTimeSpanPicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.IcImageBox8 = New ixleza.icImageBox()
        Me.IcImageBox7 = New ixleza.icImageBox()
        Me.SComboBox2 = New telmevia.sComboBox()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.SButton2 = New telmevia.sButton()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.SFrameLabel4 = New telmevia.sFrameLabel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.SButton10 = New telmevia.sButton()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SButton9 = New telmevia.sButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.SButton8 = New telmevia.sButton()
        Me.SButton6 = New telmevia.sButton()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SButton1
        '
        Me.SButton1.AccessibleDescription = "text|22"
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(668, 456)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 32
        Me.SButton1.Text = "SButton1"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'SFrameLabel3
        '
        Me.SFrameLabel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel3.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel3.Location = New System.Drawing.Point(8, 436)
        Me.SFrameLabel3.Name = "SFrameLabel3"
        Me.SFrameLabel3.Size = New System.Drawing.Size(732, 16)
        Me.SFrameLabel3.TabIndex = 30
        Me.SFrameLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SFrameLabel1
        '
        Me.SFrameLabel1.AccessibleDescription = "text|3"
        Me.SFrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel1.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel1.Location = New System.Drawing.Point(8, 40)
        Me.SFrameLabel1.Name = "SFrameLabel1"
        Me.SFrameLabel1.Size = New System.Drawing.Size(732, 16)
        Me.SFrameLabel1.TabIndex = 1
        Me.SFrameLabel1.Text = "SFrameLabel1"
        Me.SFrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = "text|2"
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(40, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(700, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Label3"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = "text|5"
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(16, 232)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Label4"
        '
        'CheckBox1
        '
        Me.CheckBox1.AccessibleDescription = "text|21"
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 460)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(152, 16)
        Me.CheckBox1.TabIndex = 31
        Me.CheckBox1.Text = "CheckBox1"
        '
        'SListView1
        '
        Me.SListView1.AccessibleDescription = "listview|4"
        Me.SListView1.AccessibleName = ""
        Me.SListView1.AdaptColumn = 0
        Me.SListView1.AdaptColumnMinimum = 100
        Me.SListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SListView1.BackColor = System.Drawing.Color.LightGray
        Me.SListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.C1, Me.C2, Me.C3, Me.C4, Me.C5, Me.C6, Me.C7, Me.C8, Me.C9})
        Me.SListView1.CustomSorting = True
        Me.SListView1.CustomSortingTypes = "IDITITDTI"
        Me.SListView1.ForeColor = System.Drawing.Color.DimGray
        Me.SListView1.FullRowSelect = True
        Me.SListView1.GridLines = True
        Me.SListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.SListView1.HideSelection = False
        Me.SListView1.LabelWrap = False
        Me.SListView1.Location = New System.Drawing.Point(16, 64)
        Me.SListView1.MultiSelect = False
        Me.SListView1.Name = "SListView1"
        Me.SListView1.OwnerDraw = True
        Me.SListView1.ResetSelection = False
        Me.SListView1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SListView1.SelectionForeColor = System.Drawing.Color.DimGray
        Me.SListView1.Size = New System.Drawing.Size(724, 164)
        Me.SListView1.TabIndex = 2
        Me.SListView1.UseCompatibleStateImageBehavior = False
        Me.SListView1.View = System.Windows.Forms.View.Details
        '
        'C1
        '
        Me.C1.Text = ""
        Me.C1.Width = 20
        '
        'C2
        '
        Me.C2.Text = "C2"
        Me.C2.Width = 122
        '
        'C3
        '
        Me.C3.Text = "C3"
        Me.C3.Width = 36
        '
        'C4
        '
        Me.C4.Text = "C4"
        Me.C4.Width = 100
        '
        'C5
        '
        Me.C5.Text = "C5"
        Me.C5.Width = 36
        '
        'C6
        '
        Me.C6.Text = "C6"
        Me.C6.Width = 100
        '
        'C7
        '
        Me.C7.Text = "C7"
        Me.C7.Width = 122
        '
        'C8
        '
        Me.C8.Text = "C8"
        '
        'C9
        '
        Me.C9.Text = "C9"
        Me.C9.Width = 100
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth24Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'SButton3
        '
        Me.SButton3.AccessibleDescription = "text|8"
        Me.SButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton3.BackColor = System.Drawing.Color.DimGray
        Me.SButton3.CheckBoxStyle = 0
        Me.SButton3.Checked = False
        Me.SButton3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton3.ForeColor = System.Drawing.Color.White
        Me.SButton3.Frozen = False
        Me.SButton3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.Location = New System.Drawing.Point(508, 236)
        Me.SButton3.Name = "SButton3"
        Me.SButton3.Size = New System.Drawing.Size(72, 24)
        Me.SButton3.TabIndex = 11
        Me.SButton3.Text = "SButton3"
        Me.SButton3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton3.UseVisualStyleBackColor = False
        '
        'SButton4
        '
        Me.SButton4.AccessibleDescription = "text|10"
        Me.SButton4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton4.BackColor = System.Drawing.Color.DimGray
        Me.SButton4.CheckBoxStyle = 0
        Me.SButton4.Checked = False
        Me.SButton4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton4.ForeColor = System.Drawing.Color.White
        Me.SButton4.Frozen = False
        Me.SButton4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.Location = New System.Drawing.Point(668, 236)
        Me.SButton4.Name = "SButton4"
        Me.SButton4.Size = New System.Drawing.Size(72, 24)
        Me.SButton4.TabIndex = 13
        Me.SButton4.Text = "SButton4"
        Me.SButton4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton4.UseVisualStyleBackColor = False
        '
        'SFrameLabel2
        '
        Me.SFrameLabel2.AccessibleDescription = "text|11"
        Me.SFrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel2.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel2.Location = New System.Drawing.Point(8, 316)
        Me.SFrameLabel2.Name = "SFrameLabel2"
        Me.SFrameLabel2.Size = New System.Drawing.Size(732, 16)
        Me.SFrameLabel2.TabIndex = 20
        Me.SFrameLabel2.Text = "SFrameLabel2"
        Me.SFrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SComboBox1
        '
        Me.SComboBox1.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox1.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox1.Location = New System.Drawing.Point(4, 28)
        Me.SComboBox1.Name = "SComboBox1"
        Me.SComboBox1.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox1.SuspendEvents = False
        Me.SComboBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = "text|12"
        Me.Label1.Location = New System.Drawing.Point(28, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'SDateTimePicker1
        '
        Me.SDateTimePicker1.BackColor = System.Drawing.Color.LightGray
        Me.SDateTimePicker1.CustomFormat = "dd. MM. yyyy"
        Me.SDateTimePicker1.ForeColor = System.Drawing.Color.DimGray
        Me.SDateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDateTimePicker1.Location = New System.Drawing.Point(216, 28)
        Me.SDateTimePicker1.MaxDate = New Date(4000, 12, 31, 0, 0, 0, 0)
        Me.SDateTimePicker1.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.SDateTimePicker1.Name = "SDateTimePicker1"
        Me.SDateTimePicker1.ShowUpDown = True
        Me.SDateTimePicker1.Size = New System.Drawing.Size(92, 20)
        Me.SDateTimePicker1.TabIndex = 12
        '
        'SButton7
        '
        Me.SButton7.BackColor = System.Drawing.Color.DimGray
        Me.SButton7.CheckBoxStyle = 0
        Me.SButton7.Checked = False
        Me.SButton7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton7.Frozen = False
        Me.SButton7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.Location = New System.Drawing.Point(316, 26)
        Me.SButton7.Name = "SButton7"
        Me.SButton7.Size = New System.Drawing.Size(28, 24)
        Me.SButton7.TabIndex = 13
        Me.SButton7.Text = "..."
        Me.SButton7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton7.UseVisualStyleBackColor = False
        '
        'SDateTimePicker2
        '
        Me.SDateTimePicker2.BackColor = System.Drawing.Color.LightGray
        Me.SDateTimePicker2.CustomFormat = "HH:mm:ss"
        Me.SDateTimePicker2.ForeColor = System.Drawing.Color.DimGray
        Me.SDateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDateTimePicker2.Location = New System.Drawing.Point(216, 56)
        Me.SDateTimePicker2.Name = "SDateTimePicker2"
        Me.SDateTimePicker2.ShowUpDown = True
        Me.SDateTimePicker2.Size = New System.Drawing.Size(92, 20)
        Me.SDateTimePicker2.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AccessibleDescription = "text|13"
        Me.Label6.Location = New System.Drawing.Point(188, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(172, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Label6"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = "text|17"
        Me.Label9.Location = New System.Drawing.Point(312, 88)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 16)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Label9"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = "text|18"
        Me.Label8.Location = New System.Drawing.Point(392, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Label8"
        '
        'RadioButton1
        '
        Me.RadioButton1.AccessibleDescription = "text|19"
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(392, 28)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(108, 16)
        Me.RadioButton1.TabIndex = 22
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "RadioButton1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AccessibleDescription = "text|20"
        Me.RadioButton2.Location = New System.Drawing.Point(392, 48)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(108, 16)
        Me.RadioButton2.TabIndex = 23
        Me.RadioButton2.Text = "RadioButton2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'SDateTimePicker4
        '
        Me.SDateTimePicker4.BackColor = System.Drawing.Color.LightGray
        Me.SDateTimePicker4.CustomFormat = "HH:mm:ss"
        Me.SDateTimePicker4.ForeColor = System.Drawing.Color.DimGray
        Me.SDateTimePicker4.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDateTimePicker4.Location = New System.Drawing.Point(28, 32)
        Me.SDateTimePicker4.Name = "SDateTimePicker4"
        Me.SDateTimePicker4.ShowUpDown = True
        Me.SDateTimePicker4.Size = New System.Drawing.Size(92, 20)
        Me.SDateTimePicker4.TabIndex = 2
        '
        'SButton5
        '
        Me.SButton5.BackColor = System.Drawing.Color.DimGray
        Me.SButton5.CheckBoxStyle = 0
        Me.SButton5.Checked = False
        Me.SButton5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton5.Frozen = False
        Me.SButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.Location = New System.Drawing.Point(128, 2)
        Me.SButton5.Name = "SButton5"
        Me.SButton5.Size = New System.Drawing.Size(28, 24)
        Me.SButton5.TabIndex = 1
        Me.SButton5.Text = "..."
        Me.SButton5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton5.UseVisualStyleBackColor = False
        '
        'SDateTimePicker3
        '
        Me.SDateTimePicker3.BackColor = System.Drawing.Color.LightGray
        Me.SDateTimePicker3.CustomFormat = "dd. MM. yyyy"
        Me.SDateTimePicker3.ForeColor = System.Drawing.Color.DimGray
        Me.SDateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.SDateTimePicker3.Location = New System.Drawing.Point(28, 4)
        Me.SDateTimePicker3.MaxDate = New Date(4000, 12, 31, 0, 0, 0, 0)
        Me.SDateTimePicker3.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.SDateTimePicker3.Name = "SDateTimePicker3"
        Me.SDateTimePicker3.ShowUpDown = True
        Me.SDateTimePicker3.Size = New System.Drawing.Size(92, 20)
        Me.SDateTimePicker3.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.IcImageBox6)
        Me.Panel1.Controls.Add(Me.IcImageBox5)
        Me.Panel1.Controls.Add(Me.IcImageBox4)
        Me.Panel1.Controls.Add(Me.IcImageBox3)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.SComboBox3)
        Me.Panel1.Controls.Add(Me.SButton11)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.UcTimeSpanPicker1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.SComboBox1)
        Me.Panel1.Controls.Add(Me.SComboBox2)
        Me.Panel1.Controls.Add(Me.UcPanelButton1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.SDateTimePicker1)
        Me.Panel1.Controls.Add(Me.RadioButton2)
        Me.Panel1.Controls.Add(Me.SButton7)
        Me.Panel1.Controls.Add(Me.SDateTimePicker2)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Location = New System.Drawing.Point(12, 332)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 108)
        Me.Panel1.TabIndex = 21
        '
        'IcImageBox6
        '
        Me.IcImageBox6.Image = My.Resources.clock
        Me.IcImageBox6.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox6.Location = New System.Drawing.Point(188, 84)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox6.TabIndex = 0
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        '
        'IcImageBox5
        '
        Me.IcImageBox5.Image = My.Resources.clock
        Me.IcImageBox5.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox5.Location = New System.Drawing.Point(188, 56)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Image = My.Resources.calendar
        Me.IcImageBox4.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox4.Location = New System.Drawing.Point(188, 28)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Image = My.Resources.menu11
        Me.IcImageBox3.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox3.Location = New System.Drawing.Point(4, 4)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = "text|33"
        Me.Label10.Location = New System.Drawing.Point(4, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(68, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Label10"
        '
        'SComboBox3
        '
        Me.SComboBox3.AccessibleDescription = "combo|34"
        Me.SComboBox3.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox3.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox3.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox3.Location = New System.Drawing.Point(72, 84)
        Me.SComboBox3.Name = "SComboBox3"
        Me.SComboBox3.Size = New System.Drawing.Size(84, 21)
        Me.SComboBox3.SuspendEvents = False
        Me.SComboBox3.TabIndex = 4
        '
        'SButton11
        '
        Me.SButton11.BackColor = System.Drawing.Color.DimGray
        Me.SButton11.CheckBoxStyle = 0
        Me.SButton11.Checked = False
        Me.SButton11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton11.Enabled = False
        Me.SButton11.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton11.Frozen = False
        Me.SButton11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton11.Location = New System.Drawing.Point(628, 84)
        Me.SButton11.Name = "SButton11"
        Me.SButton11.Size = New System.Drawing.Size(28, 24)
        Me.SButton11.TabIndex = 29
        Me.SButton11.Text = "..."
        Me.SButton11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton11.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AccessibleDescription = "text|32"
        Me.CheckBox2.Location = New System.Drawing.Point(392, 88)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(236, 16)
        Me.CheckBox2.TabIndex = 28
        Me.CheckBox2.Text = "CheckBox2"
        '
        'UcTimeSpanPicker1
        '
        Me.UcTimeSpanPicker1.BackColor = System.Drawing.Color.LightGray
        Me.UcTimeSpanPicker1.ForeColor = System.Drawing.Color.LightGray
        Me.UcTimeSpanPicker1.Location = New System.Drawing.Point(216, 84)
        Me.UcTimeSpanPicker1.MaximumDays = 99
        Me.UcTimeSpanPicker1.MinimumSeconds = 5
        Me.UcTimeSpanPicker1.Name = "UcTimeSpanPicker1"
        Me.UcTimeSpanPicker1.Size = New System.Drawing.Size(92, 20)
        Me.UcTimeSpanPicker1.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(376, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(1, 100)
        Me.Label5.TabIndex = 20
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(172, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(1, 100)
        Me.Label2.TabIndex = 10
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.IcImageBox8)
        Me.Panel2.Controls.Add(Me.IcImageBox7)
        Me.Panel2.Controls.Add(Me.SButton5)
        Me.Panel2.Controls.Add(Me.SDateTimePicker3)
        Me.Panel2.Controls.Add(Me.SDateTimePicker4)
        Me.Panel2.Location = New System.Drawing.Point(500, 24)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(160, 56)
        Me.Panel2.TabIndex = 24
        Me.Panel2.Visible = False
        '
        'IcImageBox8
        '
        Me.IcImageBox8.Image = My.Resources.clock
        Me.IcImageBox8.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox8.Location = New System.Drawing.Point(0, 32)
        Me.IcImageBox8.Name = "IcImageBox8"
        Me.IcImageBox8.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox8.TabIndex = 0
        Me.IcImageBox8.TabStop = False
        Me.IcImageBox8.Text = "IcImageBox8"
        '
        'IcImageBox7
        '
        Me.IcImageBox7.Image = My.Resources.calendar
        Me.IcImageBox7.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox7.Location = New System.Drawing.Point(0, 4)
        Me.IcImageBox7.Name = "IcImageBox7"
        Me.IcImageBox7.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox7.TabIndex = 0
        Me.IcImageBox7.TabStop = False
        Me.IcImageBox7.Text = "IcImageBox7"
        '
        'SComboBox2
        '
        Me.SComboBox2.BackColor = System.Drawing.Color.LightGray
        Me.SComboBox2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.SComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SComboBox2.ForeColor = System.Drawing.Color.DimGray
        Me.SComboBox2.Location = New System.Drawing.Point(4, 56)
        Me.SComboBox2.Name = "SComboBox2"
        Me.SComboBox2.Size = New System.Drawing.Size(152, 21)
        Me.SComboBox2.SuspendEvents = False
        Me.SComboBox2.TabIndex = 2
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = 0
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.Image = My.Resources.greenarrowup
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.5!
        Me.UcPanelButton1.Location = New System.Drawing.Point(696, 4)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton1.TabIndex = 30
        '
        'SButton2
        '
        Me.SButton2.AccessibleDescription = "text|9"
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.ForeColor = System.Drawing.Color.White
        Me.SButton2.Frozen = False
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(588, 236)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(72, 24)
        Me.SButton2.TabIndex = 12
        Me.SButton2.Text = "SButton2"
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 4000
        '
        'Label12
        '
        Me.Label12.AccessibleDescription = "text|5"
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label12.Location = New System.Drawing.Point(160, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(144, 16)
        Me.Label12.TabIndex = 4
        '
        'SFrameLabel4
        '
        Me.SFrameLabel4.AccessibleDescription = "text|24"
        Me.SFrameLabel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SFrameLabel4.ForeColor = System.Drawing.Color.White
        Me.SFrameLabel4.Location = New System.Drawing.Point(8, 260)
        Me.SFrameLabel4.Name = "SFrameLabel4"
        Me.SFrameLabel4.Size = New System.Drawing.Size(732, 16)
        Me.SFrameLabel4.TabIndex = 15
        Me.SFrameLabel4.Text = "SFrameLabel4"
        Me.SFrameLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.Controls.Add(Me.IcImageBox2)
        Me.Panel3.Controls.Add(Me.SButton10)
        Me.Panel3.Controls.Add(Me.TextBox1)
        Me.Panel3.Controls.Add(Me.SButton9)
        Me.Panel3.Controls.Add(Me.RadioButton4)
        Me.Panel3.Controls.Add(Me.RadioButton3)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Location = New System.Drawing.Point(12, 276)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(728, 40)
        Me.Panel3.TabIndex = 16
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = CType(resources.GetObject("IcImageBox2.Image"), System.Drawing.Image)
        Me.IcImageBox2.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox2.Location = New System.Drawing.Point(4, 8)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'SButton10
        '
        Me.SButton10.AccessibleDescription = "tip|29"
        Me.SButton10.BackColor = System.Drawing.Color.DimGray
        Me.SButton10.CheckBoxStyle = 0
        Me.SButton10.Checked = False
        Me.SButton10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton10.Enabled = False
        Me.SButton10.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton10.Frozen = False
        Me.SButton10.Image = My.Resources.lockoff_result
        Me.SButton10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton10.Location = New System.Drawing.Point(700, 8)
        Me.SButton10.Name = "SButton10"
        Me.SButton10.Size = New System.Drawing.Size(28, 24)
        Me.SButton10.TabIndex = 5
        Me.SButton10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton10.UseVisualStyleBackColor = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.LightGray
        Me.TextBox1.Enabled = False
        Me.TextBox1.ForeColor = System.Drawing.Color.DimGray
        Me.TextBox1.Location = New System.Drawing.Point(480, 10)
        Me.TextBox1.MaxLength = 1000
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(184, 20)
        Me.TextBox1.TabIndex = 3
        '
        'SButton9
        '
        Me.SButton9.BackColor = System.Drawing.Color.DimGray
        Me.SButton9.CheckBoxStyle = 0
        Me.SButton9.Checked = False
        Me.SButton9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton9.Enabled = False
        Me.SButton9.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton9.Frozen = False
        Me.SButton9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton9.Location = New System.Drawing.Point(668, 8)
        Me.SButton9.Name = "SButton9"
        Me.SButton9.Size = New System.Drawing.Size(28, 24)
        Me.SButton9.TabIndex = 4
        Me.SButton9.Text = "..."
        Me.SButton9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton9.UseVisualStyleBackColor = False
        '
        'RadioButton4
        '
        Me.RadioButton4.AccessibleDescription = "text|27"
        Me.RadioButton4.Location = New System.Drawing.Point(328, 12)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(148, 16)
        Me.RadioButton4.TabIndex = 2
        Me.RadioButton4.Text = "RadioButton4"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AccessibleDescription = "text|26"
        Me.RadioButton3.Checked = True
        Me.RadioButton3.Location = New System.Drawing.Point(172, 12)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(152, 16)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "RadioButton3"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = "text|25"
        Me.Label7.Location = New System.Drawing.Point(28, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 16)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Label7"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 300000
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = My.Resources.download
        Me.IcImageBox1.ImageMode = CType(0, ixleza.icImageBox.ImageModeEnum)
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'SButton8
        '
        Me.SButton8.AccessibleDescription = "text|7"
        Me.SButton8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton8.BackColor = System.Drawing.Color.DimGray
        Me.SButton8.CheckBoxStyle = 0
        Me.SButton8.Checked = False
        Me.SButton8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton8.ForeColor = System.Drawing.Color.White
        Me.SButton8.Frozen = False
        Me.SButton8.Image = CType(resources.GetObject("SButton8.Image"), System.Drawing.Image)
        Me.SButton8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton8.Location = New System.Drawing.Point(428, 236)
        Me.SButton8.Name = "SButton8"
        Me.SButton8.Size = New System.Drawing.Size(72, 24)
        Me.SButton8.TabIndex = 10
        Me.SButton8.Text = "SButton8"
        Me.SButton8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton8.UseVisualStyleBackColor = False
        '
        'SButton6
        '
        Me.SButton6.AccessibleDescription = "text|6"
        Me.SButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton6.BackColor = System.Drawing.Color.DimGray
        Me.SButton6.CheckBoxStyle = 0
        Me.SButton6.Checked = False
        Me.SButton6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton6.ForeColor = System.Drawing.Color.White
        Me.SButton6.Frozen = False
        Me.SButton6.Image = CType(resources.GetObject("SButton6.Image"), System.Drawing.Image)
        Me.SButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.Location = New System.Drawing.Point(428, 236)
        Me.SButton6.Name = "SButton6"
        Me.SButton6.Size = New System.Drawing.Size(72, 24)
        Me.SButton6.TabIndex = 10
        Me.SButton6.Text = "SButton6"
        Me.SButton6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton6.UseVisualStyleBackColor = False
        Me.SButton6.Visible = False
        '
        'fDownloadManager
        '
        Me.AccessibleDescription = "text|1"
        Me.BackColor = System.Drawing.Color.DimGray
        Me.CancelButton = Me.SButton1
        Me.ClientSize = New System.Drawing.Size(752, 488)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.SFrameLabel4)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.SButton2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SFrameLabel2)
        Me.Controls.Add(Me.SButton4)
        Me.Controls.Add(Me.SButton3)
        Me.Controls.Add(Me.SListView1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.SFrameLabel3)
        Me.Controls.Add(Me.SFrameLabel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SButton8)
        Me.Controls.Add(Me.SButton6)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle2 = CType(1, telmevia.fSkin.FormStyle)
        Me.IsDPIAware = True
        Me.Name = "fDownloadManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "fDownloadManager"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents SFrameLabel3 As telmevia.sFrameLabel
    Friend WithEvents SFrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SListView1 As telmevia.sListView
    Friend WithEvents C1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents C9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SButton3 As telmevia.sButton
    Friend WithEvents SButton4 As telmevia.sButton
    Friend WithEvents SFrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents SComboBox1 As telmevia.sComboBox
    Friend WithEvents UcPanelButton1 As atscontrols2.ucPanelButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SDateTimePicker1 As telmevia.sDateTimePicker
    Friend WithEvents SButton7 As telmevia.sButton
    Friend WithEvents SDateTimePicker2 As telmevia.sDateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents SDateTimePicker4 As telmevia.sDateTimePicker
    Friend WithEvents SButton5 As telmevia.sButton
    Friend WithEvents SDateTimePicker3 As telmevia.sDateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents C2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SButton6 As telmevia.sButton
    Friend WithEvents SButton8 As telmevia.sButton
    Friend WithEvents SButton2 As telmevia.sButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SFrameLabel4 As telmevia.sFrameLabel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents SButton9 As telmevia.sButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents UcTimeSpanPicker1 As atscontrols2.ucTimeSpanPicker
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents SButton10 As telmevia.sButton
    Friend WithEvents SButton11 As telmevia.sButton
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SComboBox3 As telmevia.sComboBox
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents IcImageBox6 As ixleza.icImageBox
    Friend WithEvents IcImageBox5 As ixleza.icImageBox
    Friend WithEvents IcImageBox8 As ixleza.icImageBox
    Friend WithEvents IcImageBox7 As ixleza.icImageBox
    Friend WithEvents SComboBox2 As telmevia.sComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
End Class
