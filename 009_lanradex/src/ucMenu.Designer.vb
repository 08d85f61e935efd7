<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucMenu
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

    Friend WithEvents holder As lanradex.ucMenuItem
    Friend WithEvents Panel1 As lanradex.icOPanel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New lanradex.icOPanel
        Me.holder = New lanradex.ucMenuItem
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(172, 148)
        Me.Panel1.TabIndex = 0
        '
        'holder
        '
        Me.holder.BackColor = System.Drawing.Color.DimGray
        Me.holder.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.holder.Location = New System.Drawing.Point(0, 0)
        Me.holder.Name = "holder"
        Me.holder.Size = New System.Drawing.Size(87, 24)
        Me.holder.TabIndex = 0
        Me.holder.Visible = False
        '
        'ucMenu
        '
        Me.BackColor = System.Drawing.Color.DimGray
        Me.Controls.Add(Me.holder)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ucMenu"
        Me.Size = New System.Drawing.Size(172, 148)
        Me.ResumeLayout(False)

    End Sub
End Class
