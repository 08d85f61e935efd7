' Dialog that downloads a file and shows the megabytes received so far. SetupDownload must run
' before the form loads, because it creates the updater that Load starts. A timer then polls the
' downloaded total until the Downloaded event stops it. On result 0 the dialog closes with OK, and
' any other result shows an error text. Closing the form stops the timer and cancels the download.
Imports ixleza.ats

Public Class fDownload
  Inherits telmevia.fSkin

  ''' <summary>
  ''' Timer period in milliseconds.
  ''' </summary>
  Private REFRESHINTERVAL As Integer = 250

  Private WithEvents updater As jalderex.cUpdate
  Private updatetext As String
  Private updateurl As String
  Private updatepath As String

  Private WithEvents progresstimer As System.Timers.Timer

#Region " Constructies / destructies "
  Public Sub New()
    MyBase.New()
    Call InitializeComponent()
    Call afterinitialize()
  End Sub
#End Region

#Region " Downloaden setup"
  ''' <summary>
  ''' Call this before showing the form, or updater is Nothing when Load calls DownloadUpdate.
  ''' </summary>
  Public Sub SetupDownload(ByVal url As String, ByVal localpath As String)
    Me.updateurl = url
    Me.updatepath = localpath
    '
    Me.updater = New jalderex.cUpdate()
  End Sub
#End Region

#Region " Form events "
  Private Sub fDownload_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    ' Stop the timer before disposing it, so no further ticks read the updater.
    Me.progresstimer.Enabled = False
    Me.progresstimer.Dispose()
    If Me.updater IsNot Nothing Then
      Me.updater.DownloadCancel()
    End If
  End Sub

  Private Sub fDownload_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Call loadtexts()
    Me.updater.DownloadUpdate(Me.updateurl, Me.updatepath)
    '
    Me.progresstimer = New System.Timers.Timer
    ' With SynchronizingObject set to the form, Elapsed runs on the UI thread, so the handler can
    ' update controls directly.
    Me.progresstimer.SynchronizingObject = Me
    Me.progresstimer.Interval = REFRESHINTERVAL
    Me.progresstimer.AutoReset = True
    Me.progresstimer.Enabled = True
  End Sub

  Private Sub loadtexts()
    Me.Text = GetText(Me.Name, 1)
    Me.updatetext = GetText(Me.Name, 2)
    Me.UcMsgTextBox1.Text = Me.updatetext
    Me.SButton1.Text = GetText(Me.Name, 3)
  End Sub

  Private Sub updater_Downloaded(ByVal result As Integer) Handles updater.Downloaded
    ' BeginInvoke queues safedownloaded on the form's thread without blocking whichever thread
    ' raised Downloaded.
    Me.BeginInvoke(New ixleza.ats.IntegerEventHandler(AddressOf safedownloaded), New Object() {result})
  End Sub

  Private Sub safedownloaded(ByVal result As Integer)
    Me.progresstimer.Enabled = False
    ' Bytes are shown as megabytes. For example, 3670016 / 1048576 gives "3.50 MB".
    Me.UcMsgTextBox1.Text = Me.updatetext & " " & Format(Me.updater.DownloadedTotal / (1024 * 1024), "0.00") & " MB"
    Me.UcMsgTextBox1.Refresh()
    If result = 0 Then
      ' Setting DialogResult on a modal form closes it, which runs FormClosing.
      Me.DialogResult = Windows.Forms.DialogResult.OK
    Else
      Me.UcMsgTextBox1.Style = lanradex.ucMsgTextBox.StyleEnum.Error_
      Me.UcMsgTextBox1.Text = GetText(Me.Name, 4)
    End If
  End Sub

  Private Sub progresstimer_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles progresstimer.Elapsed
    Me.UcMsgTextBox1.Text = Me.updatetext & " " & Format(Me.updater.DownloadedTotal / (1024 * 1024), "0.00") & " MB"
    Me.UcMsgTextBox1.Refresh()
  End Sub
#End Region

End Class
