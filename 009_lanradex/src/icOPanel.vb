''' <summary>
''' A Panel (AutoScroll where it is used) that is emptied and filled again as a whole:
''' HideControls hides its controls and holds the layout while they are removed or replaced, and
''' ShowControls shows the controls it then holds and lays them out once.
''' </summary>
Public Class icOPanel
    Inherits System.Windows.Forms.Panel

    Public Sub HideControls()
        SuspendLayout()
        For Each c As Control In Controls
            c.Visible = False
        Next
    End Sub

    Public Sub ShowControls()
        For Each c As Control In Controls
            c.Visible = True
        Next
        ResumeLayout()
    End Sub
End Class
