''' <summary>
''' Builds a two-by-one ucVideoWall in edit mode between BeginUpdate and EndUpdate, reads the layout
''' back, and checks that clicks select a monitor and a submonitor. Monitor 2 gets 1 as the third
''' SetMonitor argument and reports four submonitors, while monitor 1 stays undivided. SetDevice
''' takes monitor, submonitor, device and then server, but GetDevice returns server before device,
''' so SetDevice(2, 3, 7, 1) reads back as server 1, device 7. A click 32 pixels into monitor 2 and
''' 72 down lands on submonitor 3.
''' </summary>
Public Class VideoWallTests

    <Fact>
    Public Sub DevicePlacedOnASubmonitorComesBackWhereItIsClicked()
        Dim wall As New ucVideoWall With {.Ratio = 2, .Mode = ucVideoWall.ModeEnum.Edit}
        wall.SetMode(2, 1)
        wall.BeginUpdate()
        wall.SetMonitor(1, 1, 0)
        wall.SetMonitor(2, 1, 1)
        wall.SetDevice(2, 3, 7, 1)
        wall.SetDevice(1, 1, 5, 2)
        wall.EndUpdate()
        Dim columns, rows As Integer
        wall.GetMode(columns, rows)
        Assert.Equal({2, 1}, {columns, rows})
        Dim canswitch As Boolean, submonitors As Integer
        wall.GetMonitor(2, canswitch, submonitors)
        Assert.True(canswitch)
        Assert.Equal(4, submonitors)
        Using Host(wall)
            ' Monitor 2 starts at 4 + 128 + 4; its lower left quarter is submonitor 3.
            Click(wall, 136 + 32, 4 + 72)
            Assert.Equal(2, wall.SelectedMonitor)
            Assert.Equal(3, wall.SelectedSubMonitor)
            Dim server, device As Short
            wall.GetDevice(wall.SelectedMonitor, wall.SelectedSubMonitor, server, device)
            Assert.Equal({1S, 7S}, {server, device})
            ' An undivided monitor is submonitor 0, which holds what was put on 1.
            Click(wall, 40, 40)
            Assert.Equal(0, wall.SelectedSubMonitor)
            wall.GetDevice(1, 0, server, device)
            Assert.Equal({2S, 5S}, {server, device})
        End Using
    End Sub

End Class
