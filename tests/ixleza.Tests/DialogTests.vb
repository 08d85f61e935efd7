Imports ixleza
Imports Xunit

Public Class DialogTests

    Public Sub New()
        ' As the program's start does: the skin scales by the screen's DPI factors.
        telmevia.mMaster.monitordpixfactor = 1
        telmevia.mMaster.monitordpiyfactor = 1
    End Sub

    ' Does something to the message box once it is up (from its own message loop).
    Private Shared Function whenopen(ByVal action As Action(Of Form)) As Timer
        ' MsgBox2 blocks, so the timer ticks from the box's own message loop. It stops before
        ' acting so the action runs once, and it is returned so the caller can dispose it.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each form As Form In Application.OpenForms
                    If TypeOf form Is ats.fMsg Then
                        timer.Stop()
                        action(form)
                        Return
                    End If
                Next
            End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function press(ByVal result As MsgBoxResult) As Timer
        ' Buttons are recognised by a Tag equal to the result; First throws when no button carries
        ' it.
        Return whenopen(Sub(form) allcontrols(form).OfType(Of Button).First(Function(b) Equals(b.Tag, result)).PerformClick())
    End Function

    ''' <summary>
    ''' Depth first, each control before its children, so nested buttons are found too.
    ''' </summary>
    Private Shared Iterator Function allcontrols(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In allcontrols(child)
                Yield grandchild
            Next
        Next
    End Function

    <Fact>
    Public Sub MsgBox2ReturnsTheButtonPressed()
        Using timer = press(MsgBoxResult.No)
            ' The last argument is the default button; pressing No must still return No.
            Assert.Equal(MsgBoxResult.No, ats.MsgBox2(Nothing, "Delete the view?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Security", MsgBoxResult.Yes))
        End Using
        Using timer = press(MsgBoxResult.Retry)
            Assert.Equal(MsgBoxResult.Retry, ats.MsgBox2(Nothing, "Retry?", MsgBoxStyle.AbortRetryIgnore, "Security"))
        End Using
    End Sub

    <Fact>
    Public Sub MsgBox2ClosedWithoutAButtonGivesCancel()
        Using timer = whenopen(Sub(form) form.Close())
            ' A box closed without any button press reports Cancel.
            Assert.Equal(MsgBoxResult.Cancel, ats.MsgBox2(Nothing, "Save?", MsgBoxStyle.YesNoCancel, "Security"))
        End Using
    End Sub

End Class
