<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fLanguage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fLanguage))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FrameLabel1 = New telmevia.sFrameLabel()
        Me.FrameLabel2 = New telmevia.sFrameLabel()
        Me.SButton1 = New telmevia.sButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.IcImageBox5 = New ixleza.icImageBox()
        Me.IcImageBox4 = New ixleza.icImageBox()
        Me.IcImageBox3 = New ixleza.icImageBox()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.IcImageBox6 = New ixleza.icImageBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label1.Location = New System.Drawing.Point(40, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(468, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Jazyk / Language / Sprache"
        '
        'FrameLabel1
        '
        Me.FrameLabel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameLabel1.ForeColor = System.Drawing.Color.White
        Me.FrameLabel1.Location = New System.Drawing.Point(8, 36)
        Me.FrameLabel1.Name = "FrameLabel1"
        Me.FrameLabel1.Size = New System.Drawing.Size(496, 16)
        Me.FrameLabel1.TabIndex = 1
        Me.FrameLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrameLabel2
        '
        Me.FrameLabel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameLabel2.ForeColor = System.Drawing.Color.White
        Me.FrameLabel2.Location = New System.Drawing.Point(8, 216)
        Me.FrameLabel2.Name = "FrameLabel2"
        Me.FrameLabel2.Size = New System.Drawing.Size(496, 16)
        Me.FrameLabel2.TabIndex = 100
        Me.FrameLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SButton1
        '
        Me.SButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SButton1.BackColor = System.Drawing.Color.DimGray
        Me.SButton1.CheckBoxStyle = 0
        Me.SButton1.Checked = False
        Me.SButton1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SButton1.ForeColor = System.Drawing.Color.White
        Me.SButton1.Frozen = False
        Me.SButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.Location = New System.Drawing.Point(432, 236)
        Me.SButton1.Name = "SButton1"
        Me.SButton1.Size = New System.Drawing.Size(72, 24)
        Me.SButton1.TabIndex = 101
        Me.SButton1.Text = "OK"
        Me.SButton1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SButton1.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label2.Location = New System.Drawing.Point(16, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(492, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Toto je první spuštění aplikace NORTEVIO Security Observer. Zvolte si, prosím, Váš jazyk:"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label3.Location = New System.Drawing.Point(16, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(492, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "This is the first launch of the NORTEVIO Security Observer application. Please, select your language:"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton1.Location = New System.Drawing.Point(44, 120)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(140, 16)
        Me.RadioButton1.TabIndex = 5
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Česky"
        '
        'RadioButton2
        '
        Me.RadioButton2.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton2.Location = New System.Drawing.Point(44, 140)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(140, 16)
        Me.RadioButton2.TabIndex = 6
        Me.RadioButton2.Text = "English"
        '
        'RadioButton3
        '
        Me.RadioButton3.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton3.Location = New System.Drawing.Point(44, 160)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(140, 16)
        Me.RadioButton3.TabIndex = 7
        Me.RadioButton3.Text = "Deutsch"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label4.Location = New System.Drawing.Point(16, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(492, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Sie starten das NORTEVIO Observer Programm zum ersten Mal. Wählen Sie bitte Ihre Sprache:"
        '
        'RadioButton4
        '
        Me.RadioButton4.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton4.Location = New System.Drawing.Point(44, 180)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(140, 16)
        Me.RadioButton4.TabIndex = 8
        Me.RadioButton4.Text = "Türkçe"
        '
        'IcImageBox5
        '
        Me.IcImageBox5.Image = CType(resources.GetObject("IcImageBox5.Image"), System.Drawing.Image)
        Me.IcImageBox5.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox5.Location = New System.Drawing.Point(16, 180)
        Me.IcImageBox5.Name = "IcImageBox5"
        Me.IcImageBox5.Size = New System.Drawing.Size(24, 16)
        Me.IcImageBox5.TabIndex = 0
        Me.IcImageBox5.TabStop = False
        Me.IcImageBox5.Text = "IcImageBox5"
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Image = CType(resources.GetObject("IcImageBox4.Image"), System.Drawing.Image)
        Me.IcImageBox4.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox4.Location = New System.Drawing.Point(16, 160)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(24, 16)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Image = CType(resources.GetObject("IcImageBox3.Image"), System.Drawing.Image)
        Me.IcImageBox3.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox3.Location = New System.Drawing.Point(16, 140)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(24, 16)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Image = CType(resources.GetObject("IcImageBox2.Image"), System.Drawing.Image)
        Me.IcImageBox2.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox2.Location = New System.Drawing.Point(16, 120)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(24, 16)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox1.Location = New System.Drawing.Point(8, 8)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(24, 24)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'RadioButton5
        '
        Me.RadioButton5.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.RadioButton5.Location = New System.Drawing.Point(44, 200)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(140, 16)
        Me.RadioButton5.TabIndex = 9
        Me.RadioButton5.Text = "Po slovensky"
        '
        'IcImageBox6
        '
        Me.IcImageBox6.Image = CType(resources.GetObject("IcImageBox6.Image"), System.Drawing.Image)
        Me.IcImageBox6.ImageMode = ixleza.icImageBox.ImageModeEnum.Normal
        Me.IcImageBox6.Location = New System.Drawing.Point(16, 200)
        Me.IcImageBox6.Name = "IcImageBox6"
        Me.IcImageBox6.Size = New System.Drawing.Size(24, 16)
        Me.IcImageBox6.TabIndex = 102
        Me.IcImageBox6.TabStop = False
        Me.IcImageBox6.Text = "IcImageBox6"
        '
        'fLanguage
        '
        Me.AcceptButton = Me.SButton1
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(516, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.RadioButton5)
        Me.Controls.Add(Me.IcImageBox6)
        Me.Controls.Add(Me.RadioButton4)
        Me.Controls.Add(Me.IcImageBox5)
        Me.Controls.Add(Me.IcImageBox4)
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.RadioButton3)
        Me.Controls.Add(Me.RadioButton2)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SButton1)
        Me.Controls.Add(Me.FrameLabel2)
        Me.Controls.Add(Me.FrameLabel1)
        Me.Controls.Add(Me.Label1)
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fLanguage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Jazyk / Language"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FrameLabel1 As telmevia.sFrameLabel
    Friend WithEvents FrameLabel2 As telmevia.sFrameLabel
    Friend WithEvents SButton1 As telmevia.sButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents IcImageBox1 As ixleza.icImageBox
    Friend WithEvents IcImageBox2 As ixleza.icImageBox
    Friend WithEvents IcImageBox3 As ixleza.icImageBox
    Friend WithEvents IcImageBox4 As ixleza.icImageBox
    Friend WithEvents IcImageBox5 As ixleza.icImageBox
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents IcImageBox6 As ixleza.icImageBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
End Class
