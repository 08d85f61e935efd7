Imports System.Reflection

''' <summary>A user's click on a control, as its window delivers it (the control's own OnClick), and a control found by name.</summary>
Friend Module Ui

    Public Sub userclick(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The live window's tile of the index (0 for the first).</summary>
    Public Function viewer(ByVal window As fLiveView, ByVal index As Integer) As atscontrols2.ucLiveViewer2
        Return named(Of atscontrols2.ucLiveViewer2)(window, "UcLiveViewer2" & (index + 1))
    End Function

    ''' <summary>The window's own control of the name (not one inside a user control of it).</summary>
    Public Function named(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(Function(c) own(parent, c)), T)
    End Function

    Private Function own(ByVal parent As Control, ByVal c As Control) As Boolean
        c = c.Parent
        While c IsNot parent
            If TypeOf c Is UserControl Then Return False
            c = c.Parent
        End While
        Return True
    End Function

End Module

''' <summary>Answers the next modal dialog of a type as the user would, once it shows.</summary>
Friend Module Dialogs

    Public Sub whenshown(Of T As Form)(ByVal answer As Action(Of T))
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                   If shown Is Nothing Then Return
                                   timer.Dispose()
                                   answer(shown)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the next message box with the button of the result.</summary>
    Public Sub answermessage(ByVal result As MsgBoxResult)
        whenshown(Of fMsg)(Sub(f) Input.All(Of Button)(f).First(Function(b) result.Equals(b.Tag)).PerformClick())
    End Sub

End Module
