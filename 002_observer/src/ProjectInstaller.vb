Imports Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Configuration.Install

''' <summary>
''' RunInstaller(True) lets installer tools find this class; it registers the "NORTEVIO Observer
''' client" source in the "NORTEVIO" log.
''' </summary>
<RunInstaller(True)> Public Class ProjectInstaller
    Inherits Installer

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add initialization code after the call to InitializeComponent
    End Sub

    'Installer overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs even if disposing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.EventLogInstaller1 = New System.Diagnostics.EventLogInstaller
        '
        'EventLogInstaller1
        '
        Me.EventLogInstaller1.CategoryCount = 0
        Me.EventLogInstaller1.CategoryResourceFile = Nothing
        Me.EventLogInstaller1.Log = "NORTEVIO"
        Me.EventLogInstaller1.MessageResourceFile = Nothing
        Me.EventLogInstaller1.ParameterResourceFile = Nothing
        Me.EventLogInstaller1.Source = "NORTEVIO Observer client"
        Me.EventLogInstaller1.UninstallAction = System.Configuration.Install.UninstallAction.NoAction
        '
        'Installers
        '
        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.EventLogInstaller1})

    End Sub
    ''' <summary>
    ''' Uninstall leaves the log and source in place, because UninstallAction is NoAction.
    ''' </summary>
    Friend WithEvents EventLogInstaller1 As System.Diagnostics.EventLogInstaller

End Class
