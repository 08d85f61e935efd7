''' <summary>
''' The log window: lists the log items of the system as they arrive, newest first.
''' </summary>
Public Class fSpy
    Inherits telmevia.fSkin

    Friend WithEvents ListView1 As ListView

    Public Sub New()
        InitializeComponent()
        afterinitialize()
    End Sub

    ''' <summary>
    ''' Adds a log item on top: its time (UTC FILETIME), the user (id and session) and the action.
    ''' </summary>
    Public Sub InsertLogItem(ByVal timestamp As Long, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal action As String, ByVal actiondata As String)
        Dim row As New ListViewItem(Format(DateTime.FromFileTimeUtc(timestamp).ToLocalTime, "dd.MM.yyyy HH:mm:ss"))
        row.SubItems.Add(cConvert.ToString(userid) + "/" + cConvert.ToString(userinternalid))
        row.SubItems.Add(action)
        row.SubItems.Add(actiondata)
        ListView1.Items.Insert(0, row)
    End Sub

    Private Sub InitializeComponent()
        ListView1 = New ListView With {.View = View.Details, .FullRowSelect = True, .Dock = DockStyle.Fill}
        ListView1.Columns.Add("Time", 130)
        ListView1.Columns.Add("User", 70)
        ListView1.Columns.Add("Action", 120)
        ListView1.Columns.Add("", 300)
        SuspendLayout()
        ClientSize = New Size(640, 400)
        Text = "Log"
        Controls.Add(ListView1)
        ResumeLayout(False)
    End Sub

End Class
