Imports System.Reflection

' Reaching the controls of the forms under test, and answering their dialogs.
Friend Module FormHelpers

    Friend Function find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Friend Iterator Function allcontrols(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In allcontrols(child)
                Yield grandchild
            Next
        Next
    End Function

    ' Does something to the first open form of type T once it is up (from the dialog's own loop).
    Friend Function whenopen(Of T As Form)(ByVal action As Action(Of T)) As Timer
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim form = Application.OpenForms.OfType(Of T).FirstOrDefault()
                If form Is Nothing OrElse Not form.Visible Then Return
                timer.Stop()
                action(form)
            End Sub
        timer.Start()
        Return timer
    End Function

    ' Answers the message box with the button given, keeping its text in texts.
    Friend Function answer(ByVal result As MsgBoxResult, Optional ByVal texts As List(Of String) = Nothing) As Timer
        Return whenopen(Of ats.fMsg)(
            Sub(box)
                If texts IsNot Nothing Then texts.Add(String.Join("|", allcontrols(box).OfType(Of Label).Select(Function(l) l.Text)))
                allcontrols(box).OfType(Of Button).First(Function(b) Equals(b.Tag, result)).PerformClick()
            End Sub)
    End Function

    ' A protected On... event raiser of a control, as the user's input calls it.
    Friend Sub raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

End Module
