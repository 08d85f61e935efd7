Public Class ReplayTests

    <Fact>
    Public Sub ButtonsChangeSpeedAndDirection()
        Dim controller As New ucReplayController With {.Size = New Size(250, 48)}
        Dim speeds As New List(Of String)
        Dim directions As New List(Of Integer)
        AddHandler controller.SpeedChanged, Sub(n, d) speeds.Add(n & "/" & d)
        AddHandler controller.DirectionChanged, Sub(d) directions.Add(d)
        Using Host(controller)
            ' Top row, five cells of 50: backwards is the second, forwards the fourth.
            Click(controller, 75, 12)
            Assert.Equal(-1, controller.GetDirection)
            Click(controller, 175, 12)
            Click(controller, 175, 12)
            Assert.Equal({-1, 1}, directions)
            ' Bottom row: faster is the third sixth, slower the first.
            Click(controller, 105, 36)
            Click(controller, 105, 36)
            Assert.Equal(4.0, controller.GetSpeed)
            Click(controller, 10, 36)
            Assert.Equal({"2/1", "4/1", "2/1"}, speeds)
            ' Reset is silent.
            controller.ResetDirection()
            Assert.Equal(0, controller.GetDirection)
            Assert.Equal(2, directions.Count)
        End Using
    End Sub

    Private Shared Function newtimeline(ByVal width As Integer, ByVal span As TimeSpan, ByVal middle As Date) As ucRecStatViewer
        Dim timeline As New ucRecStatViewer With {.Size = New Size(width, 40), .BackColor = Color.Black, .BaseColor = Color.Orange}
        timeline.SetResolution(span)
        timeline.AbsoluteTime = middle
        Return timeline
    End Function

    <Fact>
    Public Sub TimelineClickGivesTheTimeUnderThePointer()
        Dim noon As New Date(2024, 3, 5, 12, 0, 0)
        Dim timeline As ucRecStatViewer = newtimeline(400, TimeSpan.FromHours(1), noon)
        Dim times As New List(Of Date)
        AddHandler timeline.AbsoluteTimeChanged, Sub(t) times.Add(t)
        Using Host(timeline)
            ' An hour over 400 pixels: three quarters of the way is a quarter hour after noon.
            Click(timeline, 300, 20)
            Assert.Equal({noon.AddMinutes(15)}, times)
            Assert.Equal(noon.AddMinutes(15), timeline.AbsoluteTime)
            Assert.Equal(3, timeline.GetResolutionIndex)
        End Using
    End Sub

    <Fact>
    Public Sub TimelineFillsTheRecordedTwoMinutesOfItsDevice()
        Dim timeline As ucRecStatViewer = newtimeline(300, TimeSpan.FromMinutes(10), New Date(2024, 3, 5, 12, 5, 0))
        ' 12:04 to 12:06 recorded (bit 2 of hour 12) for device 7; device 8 has the whole hour.
        Dim mine As New cRecordRow(False) With {.day = 20240305, .deviceid = 7}
        mine.hours(12) = 1UI << 2
        Dim other As New cRecordRow(False) With {.day = 20240305, .deviceid = 8}
        other.hours(12) = &H3FFFFFFFUI
        timeline.SetRow(0, {mine, other}, 7, Nothing)
        Using bitmap As New Bitmap(300, 40)
            timeline.DrawToBitmap(bitmap, New Rectangle(0, 0, 300, 40))
            ' 30 pixels a minute: 12:05 is the middle (its line), 12:04:40 lies inside, 12:02 and 12:08 outside the stretch.
            Assert.Equal(Color.Orange.ToArgb, bitmap.GetPixel(140, 30).ToArgb)
            Assert.NotEqual(Color.Orange.ToArgb, bitmap.GetPixel(60, 30).ToArgb)
            Assert.NotEqual(Color.Orange.ToArgb, bitmap.GetPixel(240, 30).ToArgb)
        End Using
    End Sub

End Class
