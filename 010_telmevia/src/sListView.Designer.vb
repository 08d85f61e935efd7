<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sListView
    Inherits System.Windows.Forms.ListView

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'sListView
        '
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FullRowSelect = True
        Me.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.HideSelection = False
        Me.LabelWrap = False
        Me.MultiSelect = False
        Me.OwnerDraw = True
        Me.View = System.Windows.Forms.View.Details
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents Timer1 As System.Windows.Forms.Timer
End Class
