Imports System.Reflection

''' <summary>A user's click or mouse press on a control, as its window delivers it (the control's own OnClick / OnMouseDown).</summary>
Friend Module Ui

    Public Sub click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Sub press(ByVal c As Control, ByVal button As MouseButtons)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {New MouseEventArgs(button, 1, 2, 2, 0)})
        Application.DoEvents()
    End Sub

    Public Function find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

End Module
