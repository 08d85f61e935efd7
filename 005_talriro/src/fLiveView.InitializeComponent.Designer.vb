Imports System.ComponentModel
Imports System.Windows.Forms

Imports solreNorLib
Imports System.Runtime.InteropServices
Imports ixleza
Imports pelveRex
Imports solrenor
Imports solrenoron.modGlobal
Imports solrenoron.modUtilities
Imports atssharedDB
Imports lanradex
Imports atscontrols2
Imports telmevia
Imports pelbera
Imports dalbemex
Imports System.Drawing.Drawing2D
Imports ixleZa.enumerations

Partial Public Class fLiveView
    Inherits telmevia.fSkin

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLiveView))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UcMenuBar1 = New atscontrols2.ucMenuBar()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.IcPanel2 = New lanradex.icPanel()
        Me.UcPanelButton29 = New atscontrols2.ucPanelButton()
        Me.SListView1 = New telmevia.sListView()
        Me.C1 = CType(New System.Windows.Forms.ColumnHeader("(none)"), System.Windows.Forms.ColumnHeader)
        Me.C2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.UcPanelButton22 = New atscontrols2.ucPanelButton()
        Me.IcPanel3 = New lanradex.icPanel()
        Me.UcPanelButton28 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton27 = New atscontrols2.ucPanelButton()
        Me.SPanel7 = New telmevia.sPanel()
        Me.IcImageBox11 = New ixleza.icImageBox()
        Me.IcImageBox10 = New ixleza.icImageBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UcRecStatViewer1 = New atscontrols2.ucRecStatViewer()
        Me.UcReplayController1 = New atscontrols2.ucReplayController()
        Me.IcPanel1 = New lanradex.icPanel()
        Me.SButton2 = New telmevia.sButton()
        Me.UcPanelButton18 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton11 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton20 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton19 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton13 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton12 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton6 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton10 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton9 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton7 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton3 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton2 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton1 = New atscontrols2.ucPanelButton()
        Me.ucDeviceViewer1 = New lanradex.ucDeviceViewer()
        Me.SSlider1 = New telmevia.sSlider()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.UcMapHolder1 = New atscontrols2.ucMapHolder()
        Me.UcLiveViewer271 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer272 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer273 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer274 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer275 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer276 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer277 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer278 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer279 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer280 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer281 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer282 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer283 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer284 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer285 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer286 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer287 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer288 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer289 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer290 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer291 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer292 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer293 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer294 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer295 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer296 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer297 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer298 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer299 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer2100 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer269 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer270 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer265 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer266 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer267 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer268 = New atscontrols2.ucLiveViewer2()
        Me.ucMsgTextBox1 = New lanradex.ucMsgTextBox()
        Me.UcLiveViewer264 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer263 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer262 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer261 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer260 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer259 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer258 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer257 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer256 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer255 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer254 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer253 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer252 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer251 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer250 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer249 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer248 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer247 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer246 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer245 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer244 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer243 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer242 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer241 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer234 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer233 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer232 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer231 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer235 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer236 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer237 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer238 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer239 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer240 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer221 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer222 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer223 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer224 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer225 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer226 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer227 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer228 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer229 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer230 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer211 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer212 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer213 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer214 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer215 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer216 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer217 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer218 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer219 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer220 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer210 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer29 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer28 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer27 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer26 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer25 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer24 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer23 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer22 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer21 = New atscontrols2.ucLiveViewer2()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.IcImageBox8 = New ixleza.icImageBox()
        Me.SPanel4 = New telmevia.sPanel()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.UcPanelButton14 = New atscontrols2.ucPanelButton()
        Me.UcOutputs1 = New lanradex.ucOutputs()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SPanel3 = New telmevia.sPanel()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.UcPresets1 = New lanradex.ucPresets()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SPanel1 = New telmevia.sPanel()
        Me.IcImageBox3 = New ixleza.icImageBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UcPanelButton21 = New atscontrols2.ucPanelButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.UcPanelButton8 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton5 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton4 = New atscontrols2.ucPanelButton()
        Me.SPanel5 = New telmevia.sPanel()
        Me.IcImageBox4 = New ixleza.icImageBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.UcPanelButton24 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton23 = New atscontrols2.ucPanelButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SPanel2 = New telmevia.sPanel()
        Me.IcImageBox7 = New ixleza.icImageBox()
        Me.UcPanelButton26 = New atscontrols2.ucPanelButton()
        Me.SButton1 = New telmevia.sButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UcPanelButton16 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton15 = New atscontrols2.ucPanelButton()
        Me.UcPanelButton17 = New atscontrols2.ucPanelButton()
        Me.SPanel6 = New telmevia.sPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.UcPanelButton25 = New atscontrols2.ucPanelButton()
        Me.UcFunction1 = New atscontrols2.ucFunction()
        Me.UcPTZ1 = New lanradex.ucPTZ()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.IcImageBox5 = New ixleza.icImageBox()
        Me.IcImageBox6 = New ixleza.icImageBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.seektimer = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.eventtimer = New System.Windows.Forms.Timer(Me.components)
        Me.hotimage = New ixleza.icImageBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.IcPanel2.SuspendLayout()
        Me.IcPanel3.SuspendLayout()
        Me.SPanel7.SuspendLayout()
        Me.IcPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SPanel4.SuspendLayout()
        Me.SPanel3.SuspendLayout()
        Me.SPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPanel5.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SPanel2.SuspendLayout()
        Me.SPanel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.UcMenuBar1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.IcPanel2)
        Me.Panel1.Controls.Add(Me.IcPanel3)
        Me.Panel1.Controls.Add(Me.IcPanel1)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(0, 600)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1026, 152)
        Me.Panel1.TabIndex = 3
        '
        'UcMenuBar1
        '
        Me.UcMenuBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMenuBar1.BackColor = System.Drawing.Color.DimGray
        Me.UcMenuBar1.Location = New System.Drawing.Point(4, 8)
        Me.UcMenuBar1.Name = "UcMenuBar1"
        Me.UcMenuBar1.Size = New System.Drawing.Size(1004, 16)
        Me.UcMenuBar1.TabIndex = 0
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(1026, 4)
        Me.PictureBox2.TabIndex = 47
        Me.PictureBox2.TabStop = False
        '
        'IcPanel2
        '
        Me.IcPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcPanel2.BackColor = System.Drawing.Color.DimGray
        Me.IcPanel2.Controls.Add(Me.UcPanelButton29)
        Me.IcPanel2.Controls.Add(Me.SListView1)
        Me.IcPanel2.Controls.Add(Me.UcPanelButton22)
        Me.IcPanel2.Location = New System.Drawing.Point(8, 28)
        Me.IcPanel2.Name = "IcPanel2"
        Me.IcPanel2.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.IcPanel2.Size = New System.Drawing.Size(1008, 120)
        Me.IcPanel2.TabIndex = 64
        Me.IcPanel2.Visible = False
        '
        'UcPanelButton29
        '
        Me.UcPanelButton29.AccessibleDescription = "text|110"
        Me.UcPanelButton29.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton29.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton29.CheckBoxStyle = False
        Me.UcPanelButton29.CheckBoxStyleEx = False
        Me.UcPanelButton29.Checked = False
        Me.UcPanelButton29.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton29.DisabledImage = Nothing
        Me.UcPanelButton29.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton29.Image = My.Resources.Resources.listalarmclosedicon
        Me.UcPanelButton29.ImageEx = Nothing
        Me.UcPanelButton29.ImageRatio = 1.25!
        Me.UcPanelButton29.Location = New System.Drawing.Point(916, 44)
        Me.UcPanelButton29.Name = "UcPanelButton29"
        Me.UcPanelButton29.OptionStyle = False
        Me.UcPanelButton29.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton29.TabIndex = 2
        Me.UcPanelButton29.TabStop = False
        '
        'SListView1
        '
        Me.SListView1.AdaptColumn = 0
        Me.SListView1.AdaptColumnMinimum = 256
        Me.SListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SListView1.BackColor = System.Drawing.Color.LightGray
        Me.SListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.C1, Me.C2, Me.C3, Me.C4, Me.C5, Me.C6})
        Me.SListView1.CustomSorting = False
        Me.SListView1.CustomSortingTypes = Nothing
        Me.SListView1.ForeColor = System.Drawing.Color.DimGray
        Me.SListView1.FullRowSelect = True
        Me.SListView1.GridLines = True
        Me.SListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.SListView1.HideSelection = False
        Me.SListView1.LabelWrap = False
        Me.SListView1.Location = New System.Drawing.Point(8, 8)
        Me.SListView1.MultiSelect = False
        Me.SListView1.Name = "SListView1"
        Me.SListView1.OwnerDraw = True
        Me.SListView1.ResetSelection = False
        Me.SListView1.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SListView1.SelectionForeColor = System.Drawing.Color.DimGray
        Me.SListView1.Size = New System.Drawing.Size(900, 104)
        Me.SListView1.TabIndex = 0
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
        '
        'C3
        '
        Me.C3.Text = "C3"
        Me.C3.Width = 300
        '
        'C4
        '
        Me.C4.Text = "C4"
        Me.C4.Width = 136
        '
        'C5
        '
        Me.C5.Text = "C5"
        Me.C5.Width = 100
        '
        'C6
        '
        Me.C6.Text = "C6"
        Me.C6.Width = 256
        '
        'UcPanelButton22
        '
        Me.UcPanelButton22.AccessibleDescription = "text|27"
        Me.UcPanelButton22.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton22.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton22.CheckBoxStyle = True
        Me.UcPanelButton22.CheckBoxStyleEx = False
        Me.UcPanelButton22.Checked = False
        Me.UcPanelButton22.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton22.DisabledImage = Nothing
        Me.UcPanelButton22.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton22.Image = My.Resources.Resources.lock
        Me.UcPanelButton22.ImageEx = Nothing
        Me.UcPanelButton22.ImageRatio = 1.4!
        Me.UcPanelButton22.Location = New System.Drawing.Point(916, 8)
        Me.UcPanelButton22.Name = "UcPanelButton22"
        Me.UcPanelButton22.OptionStyle = False
        Me.UcPanelButton22.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton22.TabIndex = 1
        Me.UcPanelButton22.TabStop = False
        '
        'IcPanel3
        '
        Me.IcPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcPanel3.BackColor = System.Drawing.Color.DimGray
        Me.IcPanel3.Controls.Add(Me.UcPanelButton28)
        Me.IcPanel3.Controls.Add(Me.UcPanelButton27)
        Me.IcPanel3.Controls.Add(Me.SPanel7)
        Me.IcPanel3.Controls.Add(Me.UcRecStatViewer1)
        Me.IcPanel3.Controls.Add(Me.UcReplayController1)
        Me.IcPanel3.Location = New System.Drawing.Point(8, 28)
        Me.IcPanel3.Name = "IcPanel3"
        Me.IcPanel3.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.IcPanel3.Size = New System.Drawing.Size(1008, 120)
        Me.IcPanel3.TabIndex = 0
        Me.IcPanel3.Visible = False
        '
        'UcPanelButton28
        '
        Me.UcPanelButton28.AccessibleDescription = "text|106"
        Me.UcPanelButton28.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton28.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton28.CheckBoxStyle = True
        Me.UcPanelButton28.CheckBoxStyleEx = False
        Me.UcPanelButton28.Checked = False
        Me.UcPanelButton28.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton28.DisabledImage = Nothing
        Me.UcPanelButton28.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton28.Image = CType(resources.GetObject("UcPanelButton28.Image"), System.Drawing.Image)
        Me.UcPanelButton28.ImageEx = Nothing
        Me.UcPanelButton28.ImageRatio = 1.5!
        Me.UcPanelButton28.Location = New System.Drawing.Point(704, 40)
        Me.UcPanelButton28.Name = "UcPanelButton28"
        Me.UcPanelButton28.OptionStyle = True
        Me.UcPanelButton28.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton28.TabIndex = 11
        Me.UcPanelButton28.TabStop = False
        '
        'UcPanelButton27
        '
        Me.UcPanelButton27.AccessibleDescription = "text|105"
        Me.UcPanelButton27.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton27.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton27.CheckBoxStyle = True
        Me.UcPanelButton27.CheckBoxStyleEx = False
        Me.UcPanelButton27.Checked = False
        Me.UcPanelButton27.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton27.DisabledImage = Nothing
        Me.UcPanelButton27.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton27.Image = CType(resources.GetObject("UcPanelButton27.Image"), System.Drawing.Image)
        Me.UcPanelButton27.ImageEx = Nothing
        Me.UcPanelButton27.ImageRatio = 1.5!
        Me.UcPanelButton27.Location = New System.Drawing.Point(704, 12)
        Me.UcPanelButton27.Name = "UcPanelButton27"
        Me.UcPanelButton27.OptionStyle = True
        Me.UcPanelButton27.Size = New System.Drawing.Size(28, 24)
        Me.UcPanelButton27.TabIndex = 10
        Me.UcPanelButton27.TabStop = False
        '
        'SPanel7
        '
        Me.SPanel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SPanel7.Controls.Add(Me.IcImageBox11)
        Me.SPanel7.Controls.Add(Me.IcImageBox10)
        Me.SPanel7.Controls.Add(Me.Label10)
        Me.SPanel7.Controls.Add(Me.Label11)
        Me.SPanel7.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SPanel7.Location = New System.Drawing.Point(8, 22)
        Me.SPanel7.Name = "SPanel7"
        Me.SPanel7.Size = New System.Drawing.Size(136, 76)
        Me.SPanel7.TabIndex = 0
        '
        'IcImageBox11
        '
        Me.IcImageBox11.Image = CType(resources.GetObject("IcImageBox11.Image"), System.Drawing.Image)
        Me.IcImageBox11.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox11.Location = New System.Drawing.Point(8, 44)
        Me.IcImageBox11.Name = "IcImageBox11"
        Me.IcImageBox11.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox11.TabIndex = 0
        Me.IcImageBox11.TabStop = False
        Me.IcImageBox11.Text = "IcImageBox11"
        '
        'IcImageBox10
        '
        Me.IcImageBox10.Image = CType(resources.GetObject("IcImageBox10.Image"), System.Drawing.Image)
        Me.IcImageBox10.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox10.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox10.Name = "IcImageBox10"
        Me.IcImageBox10.Size = New System.Drawing.Size(20, 20)
        Me.IcImageBox10.TabIndex = 0
        Me.IcImageBox10.TabStop = False
        Me.IcImageBox10.Text = "IcImageBox10"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(32, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Label11.Location = New System.Drawing.Point(28, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 20)
        Me.Label11.TabIndex = 0
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'UcRecStatViewer1
        '
        Me.UcRecStatViewer1.AbsoluteTime = New Date(2010, 1, 1, 0, 0, 0, 0)
        Me.UcRecStatViewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcRecStatViewer1.BackColor = System.Drawing.Color.Black
        Me.UcRecStatViewer1.BaseColor = System.Drawing.Color.SteelBlue
        Me.UcRecStatViewer1.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.UcRecStatViewer1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.UcRecStatViewer1.Location = New System.Drawing.Point(168, 10)
        Me.UcRecStatViewer1.Name = "UcRecStatViewer1"
        Me.UcRecStatViewer1.Size = New System.Drawing.Size(532, 100)
        Me.UcRecStatViewer1.TabIndex = 1
        '
        'UcReplayController1
        '
        Me.UcReplayController1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcReplayController1.BackColor = System.Drawing.Color.DimGray
        Me.UcReplayController1.Location = New System.Drawing.Point(744, 40)
        Me.UcReplayController1.Name = "UcReplayController1"
        Me.UcReplayController1.Size = New System.Drawing.Size(252, 48)
        Me.UcReplayController1.TabIndex = 20
        '
        'IcPanel1
        '
        Me.IcPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcPanel1.BackColor = System.Drawing.Color.DimGray
        Me.IcPanel1.Controls.Add(Me.SButton2)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton18)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton11)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton20)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton19)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton13)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton12)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton6)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton10)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton9)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton7)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton3)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton2)
        Me.IcPanel1.Controls.Add(Me.UcPanelButton1)
        Me.IcPanel1.Controls.Add(Me.ucDeviceViewer1)
        Me.IcPanel1.Location = New System.Drawing.Point(8, 28)
        Me.IcPanel1.Name = "IcPanel1"
        Me.IcPanel1.PanelEffect = lanradex.icPanel.enumPanelEffect.RAISEDUP
        Me.IcPanel1.Size = New System.Drawing.Size(1008, 120)
        Me.IcPanel1.TabIndex = 60
        Me.IcPanel1.Visible = False
        '
        'SButton2
        '
        Me.SButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton2.BackColor = System.Drawing.Color.DimGray
        Me.SButton2.CheckBoxStyle = 0
        Me.SButton2.Checked = False
        Me.SButton2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton2.Enabled = False
        Me.SButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.SButton2.Frozen = True
        Me.SButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.Location = New System.Drawing.Point(974, 12)
        Me.SButton2.Name = "SButton2"
        Me.SButton2.Size = New System.Drawing.Size(20, 20)
        Me.SButton2.TabIndex = 0
        Me.SButton2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton2.UseVisualStyleBackColor = True
        '
        'UcPanelButton18
        '
        Me.UcPanelButton18.AccessibleDescription = "text|100"
        Me.UcPanelButton18.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton18.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton18.CheckBoxStyle = False
        Me.UcPanelButton18.CheckBoxStyleEx = False
        Me.UcPanelButton18.Checked = False
        Me.UcPanelButton18.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton18.DisabledImage = Nothing
        Me.UcPanelButton18.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton18.Image = Nothing
        Me.UcPanelButton18.ImageEx = Nothing
        Me.UcPanelButton18.ImageRatio = 1.0!
        Me.UcPanelButton18.Location = New System.Drawing.Point(968, 8)
        Me.UcPanelButton18.Name = "UcPanelButton18"
        Me.UcPanelButton18.OptionStyle = False
        Me.UcPanelButton18.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton18.TabIndex = 14
        Me.UcPanelButton18.TabStop = False
        '
        'UcPanelButton11
        '
        Me.UcPanelButton11.AccessibleDescription = "text|55"
        Me.UcPanelButton11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton11.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton11.CheckBoxStyle = False
        Me.UcPanelButton11.CheckBoxStyleEx = False
        Me.UcPanelButton11.Checked = False
        Me.UcPanelButton11.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton11.DisabledImage = Nothing
        Me.UcPanelButton11.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton11.Image = CType(resources.GetObject("UcPanelButton11.Image"), System.Drawing.Image)
        Me.UcPanelButton11.ImageEx = Nothing
        Me.UcPanelButton11.ImageRatio = 1.4!
        Me.UcPanelButton11.Location = New System.Drawing.Point(840, 44)
        Me.UcPanelButton11.Name = "UcPanelButton11"
        Me.UcPanelButton11.OptionStyle = False
        Me.UcPanelButton11.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton11.TabIndex = 15
        Me.UcPanelButton11.TabStop = False
        '
        'UcPanelButton20
        '
        Me.UcPanelButton20.AccessibleDescription = "text|21"
        Me.UcPanelButton20.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton20.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton20.CheckBoxStyle = False
        Me.UcPanelButton20.CheckBoxStyleEx = False
        Me.UcPanelButton20.Checked = False
        Me.UcPanelButton20.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton20.DisabledImage = Nothing
        Me.UcPanelButton20.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton20.Image = CType(resources.GetObject("UcPanelButton20.Image"), System.Drawing.Image)
        Me.UcPanelButton20.ImageEx = Nothing
        Me.UcPanelButton20.ImageRatio = 1.4!
        Me.UcPanelButton20.Location = New System.Drawing.Point(936, 44)
        Me.UcPanelButton20.Name = "UcPanelButton20"
        Me.UcPanelButton20.OptionStyle = False
        Me.UcPanelButton20.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton20.TabIndex = 18
        Me.UcPanelButton20.TabStop = False
        Me.UcPanelButton20.Tag = "4"
        '
        'UcPanelButton19
        '
        Me.UcPanelButton19.AccessibleDescription = "text|21"
        Me.UcPanelButton19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton19.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton19.CheckBoxStyle = False
        Me.UcPanelButton19.CheckBoxStyleEx = False
        Me.UcPanelButton19.Checked = False
        Me.UcPanelButton19.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton19.DisabledImage = Nothing
        Me.UcPanelButton19.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton19.Image = CType(resources.GetObject("UcPanelButton19.Image"), System.Drawing.Image)
        Me.UcPanelButton19.ImageEx = Nothing
        Me.UcPanelButton19.ImageRatio = 1.4!
        Me.UcPanelButton19.Location = New System.Drawing.Point(904, 44)
        Me.UcPanelButton19.Name = "UcPanelButton19"
        Me.UcPanelButton19.OptionStyle = False
        Me.UcPanelButton19.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton19.TabIndex = 17
        Me.UcPanelButton19.TabStop = False
        Me.UcPanelButton19.Tag = "3"
        '
        'UcPanelButton13
        '
        Me.UcPanelButton13.AccessibleDescription = "text|16"
        Me.UcPanelButton13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton13.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton13.CheckBoxStyle = False
        Me.UcPanelButton13.CheckBoxStyleEx = False
        Me.UcPanelButton13.Checked = False
        Me.UcPanelButton13.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton13.DisabledImage = Nothing
        Me.UcPanelButton13.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton13.Image = CType(resources.GetObject("UcPanelButton13.Image"), System.Drawing.Image)
        Me.UcPanelButton13.ImageEx = Nothing
        Me.UcPanelButton13.ImageRatio = 1.4!
        Me.UcPanelButton13.Location = New System.Drawing.Point(936, 80)
        Me.UcPanelButton13.Name = "UcPanelButton13"
        Me.UcPanelButton13.OptionStyle = False
        Me.UcPanelButton13.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton13.TabIndex = 21
        Me.UcPanelButton13.TabStop = False
        '
        'UcPanelButton12
        '
        Me.UcPanelButton12.AccessibleDescription = "text|26"
        Me.UcPanelButton12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton12.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton12.CheckBoxStyle = False
        Me.UcPanelButton12.CheckBoxStyleEx = False
        Me.UcPanelButton12.Checked = False
        Me.UcPanelButton12.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton12.DisabledImage = Nothing
        Me.UcPanelButton12.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton12.Image = My.Resources.Resources.buttongroups
        Me.UcPanelButton12.ImageEx = Nothing
        Me.UcPanelButton12.ImageRatio = 1.4!
        Me.UcPanelButton12.Location = New System.Drawing.Point(936, 8)
        Me.UcPanelButton12.Name = "UcPanelButton12"
        Me.UcPanelButton12.OptionStyle = False
        Me.UcPanelButton12.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton12.TabIndex = 13
        Me.UcPanelButton12.TabStop = False
        '
        'UcPanelButton6
        '
        Me.UcPanelButton6.AccessibleDescription = "text|14"
        Me.UcPanelButton6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton6.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton6.CheckBoxStyle = False
        Me.UcPanelButton6.CheckBoxStyleEx = False
        Me.UcPanelButton6.Checked = False
        Me.UcPanelButton6.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton6.DisabledImage = Nothing
        Me.UcPanelButton6.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton6.Image = CType(resources.GetObject("UcPanelButton6.Image"), System.Drawing.Image)
        Me.UcPanelButton6.ImageEx = Nothing
        Me.UcPanelButton6.ImageRatio = 1.4!
        Me.UcPanelButton6.Location = New System.Drawing.Point(872, 80)
        Me.UcPanelButton6.Name = "UcPanelButton6"
        Me.UcPanelButton6.OptionStyle = False
        Me.UcPanelButton6.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton6.TabIndex = 19
        Me.UcPanelButton6.TabStop = False
        '
        'UcPanelButton10
        '
        Me.UcPanelButton10.AccessibleDescription = "text|13"
        Me.UcPanelButton10.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton10.CheckBoxStyle = False
        Me.UcPanelButton10.CheckBoxStyleEx = False
        Me.UcPanelButton10.Checked = False
        Me.UcPanelButton10.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton10.DisabledImage = Nothing
        Me.UcPanelButton10.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton10.Image = My.Resources.Resources.delete
        Me.UcPanelButton10.ImageEx = Nothing
        Me.UcPanelButton10.ImageRatio = 1.25!
        Me.UcPanelButton10.Location = New System.Drawing.Point(812, 8)
        Me.UcPanelButton10.Name = "UcPanelButton10"
        Me.UcPanelButton10.OptionStyle = False
        Me.UcPanelButton10.Size = New System.Drawing.Size(24, 20)
        Me.UcPanelButton10.TabIndex = 1
        Me.UcPanelButton10.TabStop = False
        '
        'UcPanelButton9
        '
        Me.UcPanelButton9.AccessibleDescription = "text|17"
        Me.UcPanelButton9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton9.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton9.CheckBoxStyle = False
        Me.UcPanelButton9.CheckBoxStyleEx = False
        Me.UcPanelButton9.Checked = False
        Me.UcPanelButton9.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton9.DisabledImage = Nothing
        Me.UcPanelButton9.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton9.Image = My.Resources.Resources.buttonguardtour
        Me.UcPanelButton9.ImageEx = Nothing
        Me.UcPanelButton9.ImageRatio = 1.4!
        Me.UcPanelButton9.Location = New System.Drawing.Point(904, 80)
        Me.UcPanelButton9.Name = "UcPanelButton9"
        Me.UcPanelButton9.OptionStyle = False
        Me.UcPanelButton9.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton9.TabIndex = 20
        Me.UcPanelButton9.TabStop = False
        '
        'UcPanelButton7
        '
        Me.UcPanelButton7.AccessibleDescription = "text|21"
        Me.UcPanelButton7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton7.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton7.CheckBoxStyle = False
        Me.UcPanelButton7.CheckBoxStyleEx = False
        Me.UcPanelButton7.Checked = False
        Me.UcPanelButton7.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton7.DisabledImage = Nothing
        Me.UcPanelButton7.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton7.Image = CType(resources.GetObject("UcPanelButton7.Image"), System.Drawing.Image)
        Me.UcPanelButton7.ImageEx = Nothing
        Me.UcPanelButton7.ImageRatio = 1.4!
        Me.UcPanelButton7.Location = New System.Drawing.Point(872, 44)
        Me.UcPanelButton7.Name = "UcPanelButton7"
        Me.UcPanelButton7.OptionStyle = False
        Me.UcPanelButton7.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton7.TabIndex = 16
        Me.UcPanelButton7.TabStop = False
        Me.UcPanelButton7.Tag = "2"
        '
        'UcPanelButton3
        '
        Me.UcPanelButton3.AccessibleDescription = "text|4"
        Me.UcPanelButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton3.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton3.CheckBoxStyle = False
        Me.UcPanelButton3.CheckBoxStyleEx = False
        Me.UcPanelButton3.Checked = False
        Me.UcPanelButton3.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton3.DisabledImage = Nothing
        Me.UcPanelButton3.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton3.Image = CType(resources.GetObject("UcPanelButton3.Image"), System.Drawing.Image)
        Me.UcPanelButton3.ImageEx = Nothing
        Me.UcPanelButton3.ImageRatio = 1.4!
        Me.UcPanelButton3.Location = New System.Drawing.Point(904, 8)
        Me.UcPanelButton3.Name = "UcPanelButton3"
        Me.UcPanelButton3.OptionStyle = False
        Me.UcPanelButton3.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton3.TabIndex = 12
        Me.UcPanelButton3.TabStop = False
        '
        'UcPanelButton2
        '
        Me.UcPanelButton2.AccessibleDescription = "text|5"
        Me.UcPanelButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton2.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton2.CheckBoxStyle = False
        Me.UcPanelButton2.CheckBoxStyleEx = False
        Me.UcPanelButton2.Checked = False
        Me.UcPanelButton2.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton2.DisabledImage = Nothing
        Me.UcPanelButton2.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton2.Image = CType(resources.GetObject("UcPanelButton2.Image"), System.Drawing.Image)
        Me.UcPanelButton2.ImageEx = Nothing
        Me.UcPanelButton2.ImageRatio = 1.4!
        Me.UcPanelButton2.Location = New System.Drawing.Point(872, 8)
        Me.UcPanelButton2.Name = "UcPanelButton2"
        Me.UcPanelButton2.OptionStyle = False
        Me.UcPanelButton2.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton2.TabIndex = 11
        Me.UcPanelButton2.TabStop = False
        '
        'UcPanelButton1
        '
        Me.UcPanelButton1.AccessibleDescription = "text|3"
        Me.UcPanelButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcPanelButton1.BackColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.CheckBoxStyle = False
        Me.UcPanelButton1.CheckBoxStyleEx = False
        Me.UcPanelButton1.Checked = False
        Me.UcPanelButton1.CheckedEx = atscontrols2.ucPanelButton.CheckedExEnum.Notchecked
        Me.UcPanelButton1.DisabledImage = Nothing
        Me.UcPanelButton1.ForeColor = System.Drawing.Color.DimGray
        Me.UcPanelButton1.Image = My.Resources.Resources.buttonview
        Me.UcPanelButton1.ImageEx = Nothing
        Me.UcPanelButton1.ImageRatio = 1.4!
        Me.UcPanelButton1.Location = New System.Drawing.Point(840, 8)
        Me.UcPanelButton1.Name = "UcPanelButton1"
        Me.UcPanelButton1.OptionStyle = False
        Me.UcPanelButton1.Size = New System.Drawing.Size(32, 28)
        Me.UcPanelButton1.TabIndex = 10
        Me.UcPanelButton1.TabStop = False
        '
        'ucDeviceViewer1
        '
        Me.ucDeviceViewer1.BackColor = System.Drawing.Color.DimGray
        Me.ucDeviceViewer1.EnableAutoFill = True
        Me.ucDeviceViewer1.Location = New System.Drawing.Point(8, 8)
        Me.ucDeviceViewer1.Name = "ucDeviceViewer1"
        Me.ucDeviceViewer1.SelectionMode = lanradex.enumerations.SelectionModeEnum.Multiple
        Me.ucDeviceViewer1.Size = New System.Drawing.Size(801, 106)
        Me.ucDeviceViewer1.TabIndex = 0
        Me.ucDeviceViewer1.ViewMode = lanradex.ucDeviceViewer.DisplayModeEnum.LARGE
        '
        'SSlider1
        '
        Me.SSlider1.BackColor = System.Drawing.Color.DimGray
        Me.SSlider1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SSlider1.Location = New System.Drawing.Point(48, 24)
        Me.SSlider1.Maximum = MAXAUDIOVOLUMELEVEL
        Me.SSlider1.MaximumSize = New System.Drawing.Size(1000, 20)
        Me.SSlider1.MetalLook = True
        Me.SSlider1.Minimum = 0
        Me.SSlider1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.SSlider1.Name = "SSlider1"
        Me.SSlider1.Size = New System.Drawing.Size(128, 20)
        Me.SSlider1.TabIndex = 162
        Me.SSlider1.TickFrequency = 0
        Me.SSlider1.Value = 0
        '
        'Label18
        '
        Me.Label18.AccessibleDescription = "text|45"
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(115, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.Label18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(202, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(4, 60)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(140, 20)
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

#End Region
End Class
