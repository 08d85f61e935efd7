''' <summary>
''' The administration window: shows the section of the administration menu chosen and the
''' licence, and lists every server answer that the program hands it, one row per answer.
''' </summary>
Public Class fAdministration
    Inherits telmevia.fSkin

    ''' <summary>
    ''' MapOpen and OpenSpyForm are raised by the Map and Log buttons below; what they open is up to
    ''' the subscriber.
    ''' </summary>
    Public Event Disconnect(ByVal servercontext As Short)
    Public Event MapOpen()
    Public Event MapFunction(ByVal index As Integer, ByVal enable As Boolean)
    Public Event MapSynchroEvent(ByVal eventtag As String)
    Public Event OpenSpyForm()

    ''' <summary>
    ''' Label1 shows the section title and Label2 the edition; ListView1 has one row per answer
    ''' (time, answer, server, values); Button1 is Map and Button2 is Log.
    ''' </summary>
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ListView1 As ListView
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button

    ''' <summary>True while the window holds changes that must not be lost by closing it.</summary>
    Public formlocked As Boolean

    ' The sub-windows of the sections, with their open flags. The plain window opens none of them,
    ' so their flags stay False and the program hands their answers to no one.
    Public setupbasicform As Object
    Public setupbasicformopen As Boolean
    Public setupmotionform As Object
    Public setupmotionformopen As Boolean
    Public setupeventsform As Object
    Public setupeventsformopen As Boolean
    Public clusterform As Object
    Public clusterformopen As Boolean
    Public notificationform As Object
    Public notificationformopen As Boolean
    Public licenseplatelistform As Object
    Public licenseplatelistformopen As Boolean
    Public storestatsdialog As Object
    Public storestatsdialogopen As Boolean
    Public searchdevicesdialog As Object
    Public searchdevicesdialogopen As Boolean

    Public Sub New()
        InitializeComponent()
        afterinitialize()
        ' UpdateLicense runs in the constructor, so ats.admin must already be set when the window
        ' is created, or reading its edition throws.
        UpdateLicense()
    End Sub

    ''' <summary>
    ''' Shows the section of the administration menu item (e.g. "madminusers") by the item's text
    ''' in the main window's menu.
    ''' </summary>
    Public Sub SwitchContents(ByVal itemname As String)
        ' The raw item name is shown first so that it stays when no menu has the item; a match
        ' replaces it with the menu text, and when several open forms have a matching menu the
        ' last one scanned wins.
        Label1.Text = itemname
        For Each form As Form In Application.OpenForms
            ' Controls.Find with True searches every nesting level, so a control named "mainmenu"
            ' is found inside panels too; OfType keeps only the ucMenu ones.
            For Each menu As lanradex.ucMenu In form.Controls.Find("mainmenu", True).OfType(Of lanradex.ucMenu)()
                Dim item As lanradex.ucMenu.cMenuItem = finditem(menu.rootmenu, itemname)
                ' The found item's control must hold a child named LinkLabel1: the string indexer
                ' of a ControlCollection gives Nothing for a missing name, and reading Text then
                ' throws.
                If item IsNot Nothing Then Label1.Text = item.control.Controls("LinkLabel1").Text
            Next
        Next
    End Sub

    ''' <summary>
    ''' Depth first: each item is tested before its submenu, so the first match in menu order is
    ''' returned; every submenu must be a Collection, not Nothing, or For Each throws.
    ''' </summary>
    Private Shared Function finditem(ByVal items As Collection, ByVal itemname As String) As lanradex.ucMenu.cMenuItem
        For Each item As lanradex.ucMenu.cMenuItem In items
            If item.control.itemname = itemname Then Return item
            Dim found As lanradex.ucMenu.cMenuItem = finditem(item.submenu, itemname)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' A server (-1: the administrator server) has been disconnected.
    ''' </summary>
    Public Sub DisconnectedHandler(ByVal servercontext As Short)
        ' The -1 of the administrator server leaves the Server column empty in showanswer.
        showanswer("Disconnected", servercontext)
    End Sub

    Public Sub UpdateLicense()
        Label2.Text = "Edition: " + ats.admin.edition
    End Sub

    ''' <summary>
    ''' The log statistics (ats.logstats) have been replaced.
    ''' </summary>
    Public Sub RefreshLogStats()
        ' Only the keys of ats.logstats are listed, separated by spaces; their values are not
        ' shown.
        showanswer("Log statistics", -1, String.Join(" ", ats.logstats.Keys))
    End Sub

    ''' <summary>
    ''' A state of a server changed; for RECORDINGSTATES its recording states (index=state).
    ''' </summary>
    Public Sub RefreshCallback(ByVal kind As String, ByVal servercontext As Short, ByVal id As Integer)
        ' For RECORDINGSTATES the id is not shown; each recordingstates entry becomes Key=Value,
        ' joined by spaces (entries 1→a and 2→b give "1=a 2=b"). servercontext indexes ats.servers
        ' directly, so here it must be a real server, not -1.
        If kind = "RECORDINGSTATES" Then
            showanswer(kind, servercontext, String.Join(" ", ats.servers(servercontext).recordingstates.Select(Function(p) p.Key & "=" & p.Value)))
        Else
            ' Every other kind shows just the id.
            showanswer(kind, servercontext, id)
        End If
    End Sub

    Public Sub MapSymbolLocatedCallback(ByVal levelid As Integer, ByVal coorx As Double, ByVal coory As Double)
        ' A map symbol belongs to no server, hence -1 and an empty Server column.
        showanswer("Map symbol", -1, levelid, coorx, coory)
    End Sub

    Public Sub StorageCallback(ByVal servercontext As Short, ByVal drivesdata As String)
        showanswer("Storage", servercontext, drivesdata)
    End Sub

    Public Sub DetectCallback(ByVal result As String, ByVal typeid As Integer, ByVal dynamicid As Long, ByVal dynamictypename As String)
        showanswer("Detect", -1, result, typeid, dynamicid, dynamictypename)
    End Sub

    Public Sub DeviceCallback(ByVal servercontext As Short, ByVal action As String, ByVal deviceids As String, ByVal result As String)
        showanswer("Device", servercontext, action, deviceids, result)
    End Sub

    Public Sub RuleCallback(ByVal servercontext As Short, ByVal action As String, ByVal rulename As String, ByVal result As String)
        showanswer("Rule", servercontext, action, rulename, result)
    End Sub

    Public Sub MediaStoreCallback(ByVal servercontext As Short, ByVal action As String, ByVal result As Integer)
        showanswer("Media store", servercontext, action, result)
    End Sub

    Public Sub ServerCallback(ByVal action As String, ByVal userid As Integer, ByVal result As String)
        showanswer("Server", -1, action, userid, result)
    End Sub

    Public Sub RestrictCallback(ByVal servercontext As Short, ByVal userid As Integer, ByVal userinternalid As Integer, ByVal result As String)
        showanswer("Restrict", servercontext, userid, userinternalid, result)
    End Sub

    Public Sub PingCallback(ByVal servercontext As Short)
        showanswer("Ping", servercontext)
    End Sub

    Public Sub ViewsCallback2(ByVal action As String, ByVal result As String)
        showanswer("Views", -1, action, result)
    End Sub

    Public Sub UserCallback(ByVal action As String, ByVal result As String)
        showanswer("User", -1, action, result)
    End Sub

    Public Sub DeviceEventSourceCallback(ByVal action As String, ByVal result As String)
        showanswer("Device event source", -1, action, result)
    End Sub

    Public Sub EventChannelCallback(ByVal action As String, ByVal result As String, ByVal channeltype As Integer)
        showanswer("Event channel", -1, action, result, channeltype)
    End Sub

    Public Sub EventChannelFilterCallback(ByVal action As String, ByVal result As String)
        showanswer("Event channel filter", -1, action, result)
    End Sub

    Public Sub ObjectCallback(ByVal action As String, ByVal id As Integer, ByVal result As String)
        showanswer("Object", -1, action, id, result)
    End Sub

    Public Sub ObjectElementCallback(ByVal action As String, ByVal objectid As Integer, ByVal elementid As Integer, ByVal result As String)
        showanswer("Object element", -1, action, objectid, elementid, result)
    End Sub

    Public Sub TimeSourceCallback(ByVal servercontext As Short, ByVal action As String, ByVal id As Integer, ByVal result As String)
        showanswer("Time source", servercontext, action, id, result)
    End Sub

    Public Sub LPRReadConfigurationCallback(ByVal servercontext As Short, ByVal license As Integer, ByVal threshold As Integer, ByVal badchars As Integer, ByVal selections As Integer, ByVal squareplates As Integer, ByVal blackbackground As Integer, ByVal systems As String, ByVal grammarfilter As Integer)
        ' All eight settings are joined in argument order into the values column.
        showanswer("LPR configuration", servercontext, license, threshold, badchars, selections, squareplates, blackbackground, systems, grammarfilter)
    End Sub

    Public Sub LPRSaveConfigurationCallback(ByVal servercontext As Short, ByVal result As String)
        ' A save shares the "LPR configuration" label with a read; the leading SAVE value tells
        ' the two apart.
        showanswer("LPR configuration", servercontext, "SAVE", result)
    End Sub

    Public Sub LPRDeviceCallback(ByVal servercontext As Short, ByVal action As String, ByVal result As String)
        showanswer("LPR device", servercontext, action, result)
    End Sub

    Public Sub LPRPlateCallback(ByVal servercontext As Short, ByVal action As String, ByVal plate As String, ByVal result As String)
        showanswer("LPR plate", servercontext, action, plate, result)
    End Sub

    ''' <summary>
    ''' Two overloads: this one has no server and leaves the Server column empty, while the next one
    ''' shows its servercontext.
    ''' </summary>
    Public Sub System2Callback(ByVal variable As String, ByVal result As String)
        showanswer("System", -1, variable, result)
    End Sub

    Public Sub System2Callback(ByVal servercontext As Short, ByVal variable As String, ByVal result As String)
        showanswer("System", servercontext, variable, result)
    End Sub

    Public Sub SystemLogCallback(ByVal sessionid As Long, ByVal logdata As String)
        ' sessionid is not shown; the row holds only logdata.
        showanswer("System log", -1, logdata)
    End Sub

    Public Sub VideoWallCallback(ByVal action As String, ByVal result As String, ByVal monitor As Integer)
        showanswer("Video wall", -1, action, result, monitor)
    End Sub

    Public Sub NotificationCallback(ByVal servercontext As Short, ByVal action As String, ByVal result As String)
        showanswer("Notification", servercontext, action, result)
    End Sub

    Public Sub CustomButtonCallback(ByVal action As String, ByVal id As Integer, ByVal result As String)
        showanswer("Custom button", -1, action, id, result)
    End Sub

    Public Sub PolicyCallback(ByVal section As String, ByVal action As String, ByVal result As String)
        showanswer("Policy", -1, section, action, result)
    End Sub

    Public Sub BackupTaskCallback(ByVal servercontext As Short, ByVal action As String, ByVal result As String)
        showanswer("Backup task", servercontext, action, result)
    End Sub

    ''' <summary>
    ''' Adds a row: the answer, its server (1-based; none for -1) and its values.
    ''' </summary>
    Private Sub showanswer(ByVal answer As String, ByVal servercontext As Integer, ByVal ParamArray values() As Object)
        ' The row starts with the local time of day in 24-hour form; no date is kept, so rows from
        ' different days cannot be told apart.
        Dim row As New ListViewItem(Format(Now, "HH:mm:ss"))
        row.SubItems.Add(answer)
        ' Contexts are 0-based and shown 1-based: 0 shows "1" and 2 shows "3"; any negative
        ' context shows nothing.
        row.SubItems.Add(If(servercontext < 0, "", cConvert.ToString(servercontext + 1)))
        ' The ParamArray values are joined with ", "; e.g. DeviceCallback(0, "ADD", "4;5", "OK")
        ' gives Server "1" and values "ADD, 4;5, OK". A call with no values leaves the column
        ' empty.
        row.SubItems.Add(String.Join(", ", values))
        ListView1.Items.Add(row)
        ' Rows are added at the bottom, so EnsureVisible scrolls the list to keep the newest
        ' answer in view.
        row.EnsureVisible()
    End Sub

    ''' <summary>
    ''' Map and Log only raise events; opening the windows is left to the subscribers.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        RaiseEvent MapOpen()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        RaiseEvent OpenSpyForm()
    End Sub

    Private Sub InitializeComponent()
        Label1 = New Label With {.Location = New Point(8, 8), .Size = New Size(380, 20)}
        Label2 = New Label With {.Location = New Point(392, 8), .Size = New Size(400, 20), .TextAlign = ContentAlignment.TopRight, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
        ListView1 = New ListView With {.View = View.Details, .FullRowSelect = True, .Location = New Point(8, 32), .Size = New Size(784, 488), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        ListView1.Columns.Add("Time", 70)
        ListView1.Columns.Add("Answer", 140)
        ListView1.Columns.Add("Server", 50)
        ListView1.Columns.Add("", 500)
        Button1 = New Button With {.Location = New Point(8, 528), .Size = New Size(120, 26), .Text = "Map", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        Button2 = New Button With {.Location = New Point(134, 528), .Size = New Size(120, 26), .Text = "Log", .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
        SuspendLayout()
        StartPosition = FormStartPosition.Manual
        ClientSize = New Size(800, 562)
        Text = "Administration"
        Controls.AddRange(New Control() {Label1, Label2, ListView1, Button1, Button2})
        ResumeLayout(False)
    End Sub

End Class
