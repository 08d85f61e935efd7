''' <summary>
''' A TextBox that refuses paste, so a value must be typed key by key and its KeyPress checks see
''' every character: WM_PASTE (the context menu's Paste) is dropped, and so are Ctrl+V and
''' Shift+Insert.
''' </summary>
Public Class icNoPasteTextBox
    Inherits System.Windows.Forms.TextBox

    Private Const WM_PASTE As Integer = &H302

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_PASTE Then Exit Sub
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = (Keys.Control Or Keys.V) Or keyData = (Keys.Shift Or Keys.Insert) Then Return True
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
