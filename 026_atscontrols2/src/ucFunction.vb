''' <summary>
''' A row of toggle buttons for a camera's special functions (auto-tracking, patrol ...). The
''' functions are gathered with AddFunction and shown by UpdateFunctions; switching one raises
''' FunctionEvent with its id and new state.
''' </summary>
Public Class ucFunction
    Inherits UserControl

    Public Event FunctionEvent(ByVal id As Integer, ByVal state As Boolean)

    Private Class cFunction
        Public id As Integer
        Public image As Image
        Public tip As String
    End Class

    Private ReadOnly functions As New List(Of cFunction)
    Private ReadOnly buttons As New List(Of ucPanelButton)

    Public Sub AddFunction(ByVal id As Integer, ByVal image As Image, ByVal tip As String)
        functions.Add(New cFunction With {.id = id, .image = image, .tip = tip})
    End Sub

    ''' <summary>Puts one button per added function from the left, each as wide as the control is high.</summary>
    Public Sub UpdateFunctions()
        removebuttons()
        For Each item In functions
            Dim button As New ucPanelButton With {.Image = item.image, .Text = item.tip, .Tag = item.id, .CheckBoxStyle = True,
                .BackColor = BackColor, .Bounds = New Rectangle(buttons.Count * Height, 0, Height, Height)}
            AddHandler button.CheckedChanged, AddressOf checkedchangedhandler
            buttons.Add(button)
            Controls.Add(button)
        Next
    End Sub

    ''' <summary>Forgets the functions and takes their buttons away.</summary>
    Public Sub ResetFunctions()
        functions.Clear()
        removebuttons()
    End Sub

    Private Sub removebuttons()
        For Each button In buttons
            RemoveHandler button.CheckedChanged, AddressOf checkedchangedhandler
            Controls.Remove(button)
            button.Dispose()
        Next
        buttons.Clear()
    End Sub

    Private Sub checkedchangedhandler(ByVal sender As Object)
        Dim button As ucPanelButton = CType(sender, ucPanelButton)
        RaiseEvent FunctionEvent(CInt(button.Tag), button.Checked)
    End Sub

End Class
