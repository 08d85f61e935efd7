Option Explicit On
Option Strict On
Partial Public Class cDrawRectangle
    Private containersize As Size

    ''' <summary>
    ''' Puts the four lines on the container, with the mouse handlers that drag its edges, and
    ''' follows the container's size. RemoveFromControl takes them off again.
    ''' </summary>
    Public Sub AddToControl(ByVal container As Control)
        Dim index As Integer

        Me.container = container
        Me.containersize = container.ClientSize
        AddHandler Me.container.SizeChanged, AddressOf sizechangedhandler

        For index = 0 To 3
            AddHandler Me.lines(index).MouseDown, AddressOf mousedownhandler
            AddHandler Me.lines(index).MouseUp, AddressOf mouseuphandler
            AddHandler Me.lines(index).MouseMove, AddressOf mousemovehandler
            Me.container.Controls.Add(Me.lines(index))
        Next index
        BringToFront()
    End Sub

    ''' <summary>
    ''' The clipping rectangle scales with the container, and the rectangle is drawn again at the
    ''' same place in range units. A container shrunk to nothing (minimized) changes nothing.
    ''' </summary>
    Private Sub sizechangedhandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim newsize As Size = Me.container.ClientSize
        Dim source As Rectangle

        If newsize.Width = 0 Or newsize.Height = 0 Or Me.containersize.Width = 0 Or Me.containersize.Height = 0 Then Exit Sub
        If Me.rangetype <> 0 Then source = GetRectangle()
        Me.cliprectangle = New Rectangle(CInt(Me.cliprectangle.X * newsize.Width / Me.containersize.Width), _
                                         CInt(Me.cliprectangle.Y * newsize.Height / Me.containersize.Height), _
                                         CInt(Me.cliprectangle.Width * newsize.Width / Me.containersize.Width), _
                                         CInt(Me.cliprectangle.Height * newsize.Height / Me.containersize.Height))
        Me.containersize = newsize
        If Me.rangetype <> 0 Then SetRectangle(source)
    End Sub
End Class
