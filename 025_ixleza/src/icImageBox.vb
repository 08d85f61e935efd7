Imports System.ComponentModel

''' <summary>A control that shows an image, placed by ImageMode; it is clicked like a button.</summary>
Public Class icImageBox
    Inherits Control

    ''' <summary>
    ''' Several names share a value: Normal, Original and Image are one mode, as are StretchImage
    ''' and Stretch. Any value other than 1 to 3 falls to Case Else in ImageBounds and is drawn at
    ''' its own size at the top-left.
    ''' </summary>
    Public Enum ImageModeEnum
        Normal = 0
        Original = 0
        Image = 0
        StretchImage = 1
        Stretch = 1
        ImageCenter = 2
        Zoom = 3
    End Enum

    Private imagevalue As Image
    Private imagemodevalue As ImageModeEnum = ImageModeEnum.Normal

    Public Sub New()
        ' OnPaint draws everything itself, double-buffered, and ResizeRedraw repaints on resizing
        ' so ImageBounds is worked out again for the new size.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
    End Sub

    <DefaultValue(GetType(Image), Nothing)>
    Public Property Image As Image
        Get
            Return imagevalue
        End Get
        Set(value As Image)
            imagevalue = value
            ' Each setter invalidates, so a new image or mode shows at the next paint.
            Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(ImageModeEnum), "Normal")>
    Public Property ImageMode As ImageModeEnum
        Get
            Return imagemodevalue
        End Get
        Set(value As ImageModeEnum)
            imagemodevalue = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Where the image is drawn in a client area of the given size.</summary>
    Public Function ImageBounds(ByVal client As Size) As Rectangle
        If imagevalue Is Nothing Then Return Rectangle.Empty
        Dim size As Size = imagevalue.Size
        Select Case imagemodevalue
            Case ImageModeEnum.StretchImage
                Return New Rectangle(Point.Empty, client)
            Case ImageModeEnum.ImageCenter
                ' An image larger than the client gets negative offsets and is cut on both sides,
                ' e.g. 100 wide in 60 gives X = -20.
                Return New Rectangle((client.Width - size.Width) \ 2, (client.Height - size.Height) \ 2, size.Width, size.Height)
            Case ImageModeEnum.Zoom
                ' A zero-sized image would divide by zero below.
                If size.Width = 0 OrElse size.Height = 0 Then Return Rectangle.Empty
                ' The smaller ratio makes the whole image fit, e.g. 200x100 in 100x100 gives scale
                ' 0.5, 100x50 at (0,25).
                Dim scale As Double = Math.Min(client.Width / size.Width, client.Height / size.Height)
                Dim width As Integer = CInt(size.Width * scale)
                Dim height As Integer = CInt(size.Height * scale)
                Return New Rectangle((client.Width - width) \ 2, (client.Height - height) \ 2, width, height)
            Case Else
                Return New Rectangle(Point.Empty, size)
        End Select
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If imagevalue Is Nothing Then Return
        Dim bounds = ImageBounds(ClientSize)
        If Enabled Then
            e.Graphics.DrawImage(imagevalue, bounds)
        Else
            ' Only the top-left of bounds is used here, so a disabled image is not stretched or
            ' zoomed.
            ControlPaint.DrawImageDisabled(e.Graphics, imagevalue, bounds.X, bounds.Y, BackColor)
        End If
    End Sub

End Class
