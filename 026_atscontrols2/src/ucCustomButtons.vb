''' <summary>
''' Rows of skinned buttons that run the administrator's custom buttons. Each row holds
''' BUTTONSPERROW buttons, numbered from 1 row by row; SetRows makes the control as high as its
''' rows. A button shows the description of its id; one without shows the empty text and can be
''' clicked only in setup mode.
''' </summary>
Public Class ucCustomButtons
    Inherits UserControl

    Public Const BUTTONSPERROW As Integer = 8
    Public Const ROWHEIGHT As Integer = 40

    Public Event ButtonClicked(ByVal id As Integer)

    Private ReadOnly buttons As New List(Of sButton)
    Private descriptions As New Dictionary(Of Integer, String)
    Private setupmode As Boolean
    Private emptytext As String = ""

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>Shows the buttons: all clickable in setup mode, else only those with a description.</summary>
    Public Sub Open(ByVal setup As Boolean, ByVal emptytext As String)
        setupmode = setup
        Me.emptytext = emptytext
        refreshbuttons()
    End Sub

    Public Sub SetRows(ByVal rows As Integer)
        Do While buttons.Count < rows * BUTTONSPERROW
            Dim button As New sButton With {.Tag = buttons.Count + 1}
            AddHandler button.Click, AddressOf clickhandler
            buttons.Add(button)
            Controls.Add(button)
        Loop
        Do While buttons.Count > rows * BUTTONSPERROW
            Dim button As sButton = buttons(buttons.Count - 1)
            buttons.RemoveAt(buttons.Count - 1)
            Controls.Remove(button)
            button.Dispose()
        Loop
        Height = rows * ROWHEIGHT
        layoutbuttons()
        refreshbuttons()
    End Sub

    ''' <summary>The descriptions by button id.</summary>
    Public Sub ResetDescriptions(ByVal descriptions As Dictionary(Of Integer, String))
        Me.descriptions = New Dictionary(Of Integer, String)(descriptions)
        refreshbuttons()
    End Sub

    Private Sub refreshbuttons()
        For Each button In buttons
            Dim description As String = Nothing
            Dim known As Boolean = descriptions.TryGetValue(CInt(button.Tag), description) AndAlso description <> ""
            button.Text = If(known, description, emptytext)
            button.Enabled = known Or setupmode
        Next
    End Sub

    Private Sub layoutbuttons()
        Dim w As Integer = Width \ BUTTONSPERROW
        For i As Integer = 0 To buttons.Count - 1
            buttons(i).SetBounds((i Mod BUTTONSPERROW) * w + 2, (i \ BUTTONSPERROW) * ROWHEIGHT + 2, w - 4, ROWHEIGHT - 4)
        Next
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        layoutbuttons()
    End Sub

    Private Sub clickhandler(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ButtonClicked(CInt(CType(sender, sButton).Tag))
    End Sub

End Class
