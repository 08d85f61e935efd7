Imports telmevia
Imports Xunit

Public Class ButtonTests

    ''' <summary>
    ''' Message codes for a left press and release, sent straight to the control's handle through
    ''' Win.Send.
    ''' </summary>
    Private Const WM_LBUTTONDOWN As Integer = &H201
    Private Const WM_LBUTTONUP As Integer = &H202

    ''' <summary>A left click at the middle of the control, delivered by Mono's own driver.</summary>
    Friend Shared Sub Click(ByVal c As Control)
        ' lParam packs the client point as y in the high 16 bits and x in the low ones. For a
        ' 75×23 control that is (11 << 16) Or 37, the middle point.
        Dim at = New IntPtr((c.Height \ 2) << 16 Or (c.Width \ 2))
        ' wParam 1 on the press marks the left key as held. The release sends 0, because no key is
        ' held any more.
        Win.Send(c.Handle, WM_LBUTTONDOWN, New IntPtr(1), at)
        Win.Send(c.Handle, WM_LBUTTONUP, IntPtr.Zero, at)
    End Sub

    <Fact>
    Public Sub ClickRaisesClickOnceAndToggleFlipsChecked()
        Using f As New Form
            Dim plain As New sButton With {.Text = "OK"}
            ' Top 30 keeps the toggle from lying over the plain button on the form.
            Dim toggle As New sButton With {.CheckBoxStyle = 1, .Top = 30}
            Dim plainclicks, toggleclicks As Integer
            Dim seen As New List(Of Boolean)
            AddHandler plain.Click, Sub() plainclicks += 1
            AddHandler toggle.Click, Sub()
                                         toggleclicks += 1
                                         ' Checked is recorded inside the handler, so the test
                                         ' sees its state at the moment Click is raised.
                                         seen.Add(toggle.Checked)
                                     End Sub
            f.Controls.AddRange({plain, toggle})
            f.Show()
            Application.DoEvents()

            Click(plain)
            Assert.Equal(1, plainclicks)
            Assert.False(plain.Checked)

            ' The toggle raises Click once per press, with Checked already flipped.
            Click(toggle)
            Click(toggle)
            ' The first click turns the toggle on and the second turns it off.
            Assert.Equal({True, False}, seen)
            Assert.Equal(2, toggleclicks)
        End Using
    End Sub

    <Fact>
    Public Sub OneWaySwitchStaysOnUntilCodeClearsIt()
        Using f As New Form
            Dim switch As New sButton With {.CheckBoxStyle = 2}
            Dim clicks As Integer
            AddHandler switch.Click, Sub() clicks += 1
            f.Controls.Add(switch)
            f.Show()
            Application.DoEvents()

            ' With style 2 the second click neither clears Checked nor raises Click, so the count
            ' stays 1.
            Click(switch)
            Click(switch)
            Assert.True(switch.Checked)
            Assert.Equal(1, clicks)
            switch.Checked = False
            ' Once code has cleared Checked, PerformClick turns the switch on again and raises
            ' Click a second time.
            switch.PerformClick()
            Assert.True(switch.Checked)
            Assert.Equal(2, clicks)
        End Using
    End Sub

End Class
