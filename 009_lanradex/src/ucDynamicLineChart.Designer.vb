Partial Class ucDynamicLineChart
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        normalpen.Dispose()
        linespen.Dispose()
        thresholdpen.Dispose()

        If Not runtimer Is Nothing Then
            runtimer.Dispose()
        End If

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents runtimer As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.runtimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'ucDynamicLineChart
        '
        Me.BackColor = System.Drawing.Color.Black
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ucDynamicLineChart"
        Me.Size = New System.Drawing.Size(368, 100)
        Me.ResumeLayout(False)

    End Sub

End Class
