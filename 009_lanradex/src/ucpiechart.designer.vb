<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPieChart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        If chartbrushes IsNot Nothing Then
            Dim cnt As Integer
            For cnt = 0 To UBound(chartbrushes)
                chartbrushes(cnt).Dispose()
            Next
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.ForeColor = System.Drawing.Color.WhiteSmoke
		Me.Label1.Location = New System.Drawing.Point(0, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(124, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Label1"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'ucPieChart
		'
		Me.BackColor = System.Drawing.Color.DimGray
		Me.Controls.Add(Me.Label1)
		Me.Name = "ucPieChart"
		Me.Size = New System.Drawing.Size(124, 128)
		Me.ResumeLayout(False)

	End Sub

End Class
