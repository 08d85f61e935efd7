Imports System.Math
Imports System.Security.AccessControl
Imports Microsoft.Win32
Imports System.Environment
Imports System.Threading
Imports System.Windows.Forms
Imports pelverex
Imports atsjoystick2

Partial Public Class fObserver
    Inherits telmevia.fSkin

    'Required by the Windows Form Designer

#Region "private variables"

    ''' <summary>
    ''' Handlers with a Handles clause follow whatever form is assigned here, so replacing a live
    ''' view moves its events to the new one.
    ''' </summary>
    Private WithEvents liveform1 As talriro.fLiveView
    ''' <summary>
    ''' Each slot pairs with the liveformopen flag of the same number; callers test that flag before
    ''' any call into the slot's form. The AutoPTZLock, OpenDownloadManager and MediaDownload
    ''' handlers list all four slots.
    ''' </summary>
    Private WithEvents liveform2 As talriro.fLiveView
    Private WithEvents liveform3 As talriro.fLiveView
    Private WithEvents liveform4 As talriro.fLiveView

#End Region

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fObserver))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.mainmenu = New lanradex.ucMenu()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.UcLogin1 = New lanradex.ucLogin()
        Me.UcMsgTextBox1 = New lanradex.ucMsgTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.demotimer = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.workspacetimer = New System.Windows.Forms.Timer(Me.components)
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.autotimer = New System.Windows.Forms.Timer(Me.components)
        Me.adminwatchdog = New System.Windows.Forms.Timer(Me.components)
        Me.versiontimer = New System.Windows.Forms.Timer(Me.components)
        Me.offlinetimer = New System.Windows.Forms.Timer(Me.components)
        Me.systemlocktimer = New System.Windows.Forms.Timer(Me.components)
        Me.videowalltimer = New System.Windows.Forms.Timer(Me.components)
        Me.IcImageBox4 = New ixleza.icImageBox()
        Me.IcImageBox3 = New ixleza.icImageBox()
        Me.IcImageBox2 = New ixleza.icImageBox()
        Me.IcImageBox1 = New ixleza.icImageBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.mainmenu)
        Me.Panel1.Location = New System.Drawing.Point(4, 90)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(210, 246)
        Me.Panel1.TabIndex = 0
        '
        'mainmenu
        '
        Me.mainmenu.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mainmenu.BackColor = System.Drawing.Color.DimGray
        Me.mainmenu.Images = Nothing
        Me.mainmenu.Location = New System.Drawing.Point(0, 4)
        Me.mainmenu.Name = "mainmenu"
        Me.mainmenu.Size = New System.Drawing.Size(210, 242)
        Me.mainmenu.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.DimGray
        Me.Panel2.Controls.Add(Me.UcLogin1)
        Me.Panel2.Controls.Add(Me.UcMsgTextBox1)
        Me.Panel2.Location = New System.Drawing.Point(4, 90)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(210, 246)
        Me.Panel2.TabIndex = 0
        Me.Panel2.Visible = False
        '
        'UcLogin1
        '
        Me.UcLogin1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcLogin1.BackColor = System.Drawing.Color.DimGray
        Me.UcLogin1.Location = New System.Drawing.Point(0, 4)
        Me.UcLogin1.LoginEnabled = True
        Me.UcLogin1.Name = "UcLogin1"
        Me.UcLogin1.Size = New System.Drawing.Size(210, 136)
        Me.UcLogin1.TabIndex = 0
        '
        'UcMsgTextBox1
        '
        Me.UcMsgTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcMsgTextBox1.BackColor = System.Drawing.Color.DimGray
        Me.UcMsgTextBox1.Location = New System.Drawing.Point(0, 144)
        Me.UcMsgTextBox1.Name = "UcMsgTextBox1"
        Me.UcMsgTextBox1.Size = New System.Drawing.Size(206, 40)
        Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.NONE
        Me.UcMsgTextBox1.TabIndex = 0
        Me.UcMsgTextBox1.Visible = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.DimGray
        Me.Label1.ForeColor = System.Drawing.Color.DarkGray
        Me.Label1.Location = New System.Drawing.Point(20, 342)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 16)
        Me.Label1.TabIndex = 15
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(238, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Gray
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "PBAN"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'workspacetimer
        '
        Me.workspacetimer.Interval = 3000
        '
        'EventLog1
        '
        Me.EventLog1.Log = "NORTEVIO"
        Me.EventLog1.Source = "NORTEVIO Observer client"
        Me.EventLog1.SynchronizingObject = Me
        '
        'systemlocktimer
        '
        Me.systemlocktimer.Interval = 10000
        '
        'videowalltimer
        '
        Me.videowalltimer.Interval = 3000
        '
        'IcImageBox4
        '
        Me.IcImageBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox4.Image = CType(resources.GetObject("IcImageBox4.Image"), System.Drawing.Image)
        Me.IcImageBox4.Location = New System.Drawing.Point(196, 342)
        Me.IcImageBox4.Name = "IcImageBox4"
        Me.IcImageBox4.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox4.TabIndex = 0
        Me.IcImageBox4.TabStop = False
        Me.IcImageBox4.Text = "IcImageBox4"
        '
        'IcImageBox3
        '
        Me.IcImageBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox3.Image = CType(resources.GetObject("IcImageBox3.Image"), System.Drawing.Image)
        Me.IcImageBox3.Location = New System.Drawing.Point(2, 342)
        Me.IcImageBox3.Name = "IcImageBox3"
        Me.IcImageBox3.Size = New System.Drawing.Size(16, 16)
        Me.IcImageBox3.TabIndex = 0
        Me.IcImageBox3.TabStop = False
        Me.IcImageBox3.Text = "IcImageBox3"
        '
        'IcImageBox2
        '
        Me.IcImageBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IcImageBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.IcImageBox2.Image = CType(resources.GetObject("IcImageBox2.Image"), System.Drawing.Image)
        Me.IcImageBox2.Location = New System.Drawing.Point(132, 4)
        Me.IcImageBox2.Name = "IcImageBox2"
        Me.IcImageBox2.Size = New System.Drawing.Size(76, 76)
        Me.IcImageBox2.TabIndex = 0
        Me.IcImageBox2.TabStop = False
        Me.IcImageBox2.Text = "IcImageBox2"
        '
        'IcImageBox1
        '
        Me.IcImageBox1.Image = CType(resources.GetObject("IcImageBox1.Image"), System.Drawing.Image)
        Me.IcImageBox1.Location = New System.Drawing.Point(0, 56)
        Me.IcImageBox1.Name = "IcImageBox1"
        Me.IcImageBox1.Size = New System.Drawing.Size(40, 12)
        Me.IcImageBox1.TabIndex = 0
        Me.IcImageBox1.TabStop = False
        Me.IcImageBox1.Text = "IcImageBox1"
        '
        'fObserver
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.ClientSize = New System.Drawing.Size(214, 360)
        Me.Controls.Add(Me.IcImageBox4)
        Me.Controls.Add(Me.IcImageBox3)
        Me.Controls.Add(Me.IcImageBox2)
        Me.Controls.Add(Me.IcImageBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle2 = telmevia.fSkin.FormStyle.FIXED
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.Name = "fObserver"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "NORTEVIO"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
