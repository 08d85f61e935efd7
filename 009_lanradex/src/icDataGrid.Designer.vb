Option Strict On
Option Explicit On 
Option Infer Off


Partial Class icDataGrid
	Inherits System.Windows.Forms.DataGrid

	'UserControl overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required for Windows.Forms Class Composition Designer support
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		SuspendLayout()
		'
		'atsdatagrid
		'
		AllowNavigation = False
		AllowSorting = False
		AlternatingBackColor = Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(235, Byte), Integer))
		BackColor = Color.WhiteSmoke
		BackgroundColor = Color.Gray
		BorderStyle = System.Windows.Forms.BorderStyle.None
		CaptionBackColor = Color.Gray
		CaptionForeColor = Color.White
		CaptionVisible = False
		FlatMode = True
		GridLineColor = Color.LightGray
		HeaderBackColor = Color.Gray
		HeaderForeColor = Color.WhiteSmoke
		[ReadOnly] = True
		RowHeaderWidth = 20
		SelectionBackColor = Color.White	'drops selection fill of background of a row to the width of a column and not the total width of the row (needed for custom drawing for multiselect and custom sort support)
		SelectionForeColor = SystemColors.WindowText	'need to set this as when selection fill is overwritten you get strange colors
		TabStop = False
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
		ResumeLayout(False)

	End Sub

End Class
