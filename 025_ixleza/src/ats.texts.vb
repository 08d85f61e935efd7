Imports System.Reflection

Partial Public Module ats

    ' Texts of the "common" class that many forms share (LoadCommonTexts).
    Public noaccesstext As String = ""
    Public servertext As String = ""
    Public devicetext As String = ""
    ' The month names, separated by "|".
    Public monthstext As String = ""

    Private Const COMMONNOACCESS As Integer = 4
    Private Const COMMONSERVER As Integer = 5
    Private Const COMMONDEVICE As Integer = 6
    Private Const COMMONMONTHS As Integer = 7

    ' TEXTS(class, id, english, czech, german, turkish, slovak): the texts of one language, read
    ' at once and kept until the language or the database changes.
    Private textcache As Dictionary(Of String, String)
    Private textcachelanguage As Integer = -1
    Private textcachedata As pelverex.cASQLData
    Private ReadOnly textsync As New Object

    ''' <summary>The text of a class (a form's name or "common") and id in the language in use; "" when there is none.</summary>
    Public Function GetText(ByVal [class] As String, ByVal id As Integer) As String
        Dim texts = currenttexts()
        Dim text As String = Nothing
        If texts IsNot Nothing AndAlso texts.TryGetValue(textkey([class], id), text) Then Return text
        Return ""
    End Function

    Private Function textkey(ByVal [class] As String, ByVal id As Integer) As String
        Return [class].ToLowerInvariant() & "|" & solrenor.cConvert.ToString(id)
    End Function

    Private Function currenttexts() As Dictionary(Of String, String)
        SyncLock textsync
            Dim data = observerdata
            If data Is Nothing Then Return Nothing
            If textcache IsNot Nothing AndAlso textcachelanguage = atslocal.languageused AndAlso textcachedata Is data Then Return textcache
            Dim texts As New Dictionary(Of String, String)
            ' The language columns follow class and id, in the order of the language indexes.
            Dim column As Integer = atslocal.languageused + 2
            Dim result = data.RunResult("SELECT * FROM TEXTS")
            If column < result.ColumnCount Then
                While result.Read
                    texts(textkey(result.Item(0), solrenor.cConvert.ToInteger(result.Item(1)))) = result.Item(column)
                End While
            End If
            textcache = texts
            textcachelanguage = atslocal.languageused
            textcachedata = data
            Return texts
        End SyncLock
    End Function

    ''' <summary>Reads the texts that many forms share.</summary>
    Public Sub LoadCommonTexts()
        noaccesstext = GetText("common", COMMONNOACCESS)
        servertext = GetText("common", COMMONSERVER)
        devicetext = GetText("common", COMMONDEVICE)
        monthstext = GetText("common", COMMONMONTHS)
    End Sub

    ''' <summary>
    ''' Puts the texts of a form (or user control) on it and its controls, by the tags in their
    ''' AccessibleDescription: text|N (the Text), combo|N (the items, separated by "|"), tip|N
    ''' (the tool tip), listview|N (the column headers, separated by "|"). N is the id under the
    ''' form's name.
    ''' </summary>
    Public Sub LoadTexts(ByVal form As Control)
        Dim tips As ToolTip = Nothing
        loadtextscore(form, form.Name, form, tips)
    End Sub

    Private Sub loadtextscore(ByVal control As Control, ByVal [class] As String, ByVal form As Control, ByRef tips As ToolTip)
        Dim tag As String = control.AccessibleDescription
        If Not String.IsNullOrEmpty(tag) Then
            Dim parts() As String = tag.Split("|"c)
            Dim id As Integer
            If parts.Length = 2 AndAlso Integer.TryParse(parts(1), id) Then
                Dim text As String = GetText([class], id)
                Select Case parts(0)
                    Case "text"
                        control.Text = text
                    Case "combo"
                        Dim combo = TryCast(control, ComboBox)
                        If combo IsNot Nothing Then
                            Dim selected As Integer = combo.SelectedIndex
                            combo.Items.Clear()
                            combo.Items.AddRange(text.Split("|"c))
                            If selected < combo.Items.Count Then combo.SelectedIndex = selected
                        End If
                    Case "tip"
                        If tips Is Nothing Then tips = formtooltip(form)
                        tips.SetToolTip(control, text)
                    Case "listview"
                        Dim list = TryCast(control, ListView)
                        If list IsNot Nothing Then
                            Dim headers() As String = text.Split("|"c)
                            For index As Integer = 0 To Math.Min(headers.Length, list.Columns.Count) - 1
                                list.Columns(index).Text = headers(index)
                            Next
                        End If
                End Select
            End If
        End If
        For Each child As Control In control.Controls
            loadtextscore(child, [class], form, tips)
        Next
    End Sub

    ' The form's own ToolTip component if it has one, else a new one that lives with the form.
    Private Function formtooltip(ByVal form As Control) As ToolTip
        For Each field In form.GetType().GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If GetType(ToolTip).IsAssignableFrom(field.FieldType) Then
                Dim tips = TryCast(field.GetValue(form), ToolTip)
                If tips IsNot Nothing Then Return tips
            End If
        Next
        Dim created As New ToolTip
        AddHandler form.Disposed, Sub() created.Dispose()
        Return created
    End Function

End Module
