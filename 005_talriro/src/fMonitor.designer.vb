<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fMonitor
    Inherits telmevia.fSkin

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


    Friend WithEvents UcLiveViewer21 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer22 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer23 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer24 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer25 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer26 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer27 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer28 As atscontrols2.ucLiveViewer2

    Friend WithEvents UcLiveViewer29 As atscontrols2.ucLiveViewer2
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.  
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fMonitor))
        Me.UcLiveViewer21 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer22 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer23 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer24 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer25 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer26 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer27 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer28 = New atscontrols2.ucLiveViewer2()
        Me.UcLiveViewer29 = New atscontrols2.ucLiveViewer2()
        Me.SuspendLayout()
        '
        'UcLiveViewer21
        '
        Me.UcLiveViewer21.AdoptSizeToVideo = False
        Me.UcLiveViewer21.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer21.CaptionVisible = False
        Me.UcLiveViewer21.DrawCanEdit = False
        Me.UcLiveViewer21.DrawRelativeRange = 0
        Me.UcLiveViewer21.FooterVisible = False
        Me.UcLiveViewer21.Location = New System.Drawing.Point(8, 8)
        Me.UcLiveViewer21.Name = "UcLiveViewer21"
        Me.UcLiveViewer21.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer21.TabIndex = 0
        Me.UcLiveViewer21.Tag = "0"
        Me.UcLiveViewer21.Visible = False
        '
        'UcLiveViewer22
        '
        Me.UcLiveViewer22.AdoptSizeToVideo = False
        Me.UcLiveViewer22.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer22.CaptionVisible = False
        Me.UcLiveViewer22.DrawCanEdit = False
        Me.UcLiveViewer22.DrawRelativeRange = 0
        Me.UcLiveViewer22.FooterVisible = False
        Me.UcLiveViewer22.Location = New System.Drawing.Point(84, 8)
        Me.UcLiveViewer22.Name = "UcLiveViewer22"
        Me.UcLiveViewer22.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer22.TabIndex = 1
        Me.UcLiveViewer22.Tag = "1"
        Me.UcLiveViewer22.Visible = False
        '
        'UcLiveViewer23
        '
        Me.UcLiveViewer23.AdoptSizeToVideo = False
        Me.UcLiveViewer23.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer23.CaptionVisible = False
        Me.UcLiveViewer23.DrawCanEdit = False
        Me.UcLiveViewer23.DrawRelativeRange = 0
        Me.UcLiveViewer23.FooterVisible = False
        Me.UcLiveViewer23.Location = New System.Drawing.Point(160, 8)
        Me.UcLiveViewer23.Name = "UcLiveViewer23"
        Me.UcLiveViewer23.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer23.TabIndex = 2
        Me.UcLiveViewer23.Tag = "2"
        Me.UcLiveViewer23.Visible = False
        '
        'UcLiveViewer24
        '
        Me.UcLiveViewer24.AdoptSizeToVideo = False
        Me.UcLiveViewer24.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer24.CaptionVisible = False
        Me.UcLiveViewer24.DrawCanEdit = False
        Me.UcLiveViewer24.DrawRelativeRange = 0
        Me.UcLiveViewer24.FooterVisible = False
        Me.UcLiveViewer24.Location = New System.Drawing.Point(8, 84)
        Me.UcLiveViewer24.Name = "UcLiveViewer24"
        Me.UcLiveViewer24.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer24.TabIndex = 3
        Me.UcLiveViewer24.Tag = "3"
        Me.UcLiveViewer24.Visible = False
        '
        'UcLiveViewer25
        '
        Me.UcLiveViewer25.AdoptSizeToVideo = False
        Me.UcLiveViewer25.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer25.CaptionVisible = False
        Me.UcLiveViewer25.DrawCanEdit = False
        Me.UcLiveViewer25.DrawRelativeRange = 0
        Me.UcLiveViewer25.FooterVisible = False
        Me.UcLiveViewer25.Location = New System.Drawing.Point(84, 84)
        Me.UcLiveViewer25.Name = "UcLiveViewer25"
        Me.UcLiveViewer25.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer25.TabIndex = 4
        Me.UcLiveViewer25.Tag = "4"
        Me.UcLiveViewer25.Visible = False
        '
        'UcLiveViewer26
        '
        Me.UcLiveViewer26.AdoptSizeToVideo = False
        Me.UcLiveViewer26.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer26.CaptionVisible = False
        Me.UcLiveViewer26.DrawCanEdit = False
        Me.UcLiveViewer26.DrawRelativeRange = 0
        Me.UcLiveViewer26.FooterVisible = False
        Me.UcLiveViewer26.Location = New System.Drawing.Point(160, 84)
        Me.UcLiveViewer26.Name = "UcLiveViewer26"
        Me.UcLiveViewer26.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer26.TabIndex = 5
        Me.UcLiveViewer26.Tag = "5"
        Me.UcLiveViewer26.Visible = False
        '
        'UcLiveViewer27
        '
        Me.UcLiveViewer27.AdoptSizeToVideo = False
        Me.UcLiveViewer27.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer27.CaptionVisible = False
        Me.UcLiveViewer27.DrawCanEdit = False
        Me.UcLiveViewer27.DrawRelativeRange = 0
        Me.UcLiveViewer27.FooterVisible = False
        Me.UcLiveViewer27.Location = New System.Drawing.Point(8, 160)
        Me.UcLiveViewer27.Name = "UcLiveViewer27"
        Me.UcLiveViewer27.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer27.TabIndex = 6
        Me.UcLiveViewer27.Tag = "6"
        Me.UcLiveViewer27.Visible = False
        '
        'UcLiveViewer28
        '
        Me.UcLiveViewer28.AdoptSizeToVideo = False
        Me.UcLiveViewer28.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer28.CaptionVisible = False
        Me.UcLiveViewer28.DrawCanEdit = False
        Me.UcLiveViewer28.DrawRelativeRange = 0
        Me.UcLiveViewer28.FooterVisible = False
        Me.UcLiveViewer28.Location = New System.Drawing.Point(84, 160)
        Me.UcLiveViewer28.Name = "UcLiveViewer28"
        Me.UcLiveViewer28.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer28.TabIndex = 7
        Me.UcLiveViewer28.Tag = "7"
        Me.UcLiveViewer28.Visible = False
        '
        'UcLiveViewer29
        '
        Me.UcLiveViewer29.AdoptSizeToVideo = False
        Me.UcLiveViewer29.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.UcLiveViewer29.CaptionVisible = False
        Me.UcLiveViewer29.DrawCanEdit = False
        Me.UcLiveViewer29.DrawRelativeRange = 0
        Me.UcLiveViewer29.FooterVisible = False
        Me.UcLiveViewer29.Location = New System.Drawing.Point(160, 160)
        Me.UcLiveViewer29.Name = "UcLiveViewer29"
        Me.UcLiveViewer29.Size = New System.Drawing.Size(70, 70)
        Me.UcLiveViewer29.TabIndex = 8
        Me.UcLiveViewer29.Tag = "8"
        Me.UcLiveViewer29.Visible = False
        '
        'fMonitor
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(300, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.UcLiveViewer29)
        Me.Controls.Add(Me.UcLiveViewer28)
        Me.Controls.Add(Me.UcLiveViewer27)
        Me.Controls.Add(Me.UcLiveViewer26)
        Me.Controls.Add(Me.UcLiveViewer25)
        Me.Controls.Add(Me.UcLiveViewer24)
        Me.Controls.Add(Me.UcLiveViewer23)
        Me.Controls.Add(Me.UcLiveViewer22)
        Me.Controls.Add(Me.UcLiveViewer21)
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle2 = telmevia.fSkin.FormStyle.Fixed
        Me.IsDPIAware = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fMonitor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Monitor"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
End Class
