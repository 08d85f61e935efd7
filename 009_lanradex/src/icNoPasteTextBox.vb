''' <summary>
''' A TextBox that refuses paste, so a value must be typed key by key and its KeyPress checks see
''' every character: WM_PASTE is dropped, and so are Ctrl+V and Shift+Insert, the default context
''' menu (an empty one stands in its place) and the middle button (X11 pastes its selection so).
''' </summary>
Public Class icNoPasteTextBox
    Inherits System.Windows.Forms.TextBox

    Private Const WM_PASTE As Integer = &H302

    Public Sub New()
        ContextMenu = New ContextMenu
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_PASTE Then Exit Sub
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = (Keys.Control Or Keys.V) Or keyData = (Keys.Shift Or Keys.Insert) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Middle Then Exit Sub
        MyBase.OnMouseDown(e)
    End Sub
End Class
