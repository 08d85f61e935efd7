' Draws a custom caption bar: a stretched background image, an optional red dot, caption text
' split into a bold part and a plain part, right-aligned secondary text, and up to three small
' colored squares at the right edge. Each property setter stores its value and calls Refresh, so
' OnPaint, which reads every stored field, redraws the bar at once. The text setters always
' repaint, while the color setters skip the repaint when the value is unchanged. afterinitialize
' must run after InitializeComponent, because it fills ImageList1 and switches on the user-paint
' styles that OnPaint depends on.
Imports System.Drawing.Drawing2D

Imports ixleza.ats

Public Class ucCaption

    Private captiontextproperty As String = String.Empty
    Private captiontextrightproperty As String = String.Empty
    Private captionstyleproperty As Integer
    Private captionbartop1property As Color = Color.Empty
    Private captionbarbottom1property As Color = Color.Empty
    ''' <summary>
    ''' Color.Empty means "no square"; OnPaint tests IsEmpty, so only this exact value hides a
    ''' square, and Color.Transparent would still draw one.
    ''' </summary>
    Private captionbartop2property As Color = Color.Empty

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        afterinitialize()

    End Sub

    Public Property CaptionText() As String
        Get
            Return captiontextproperty
        End Get
        Set(ByVal Value As String)
            captiontextproperty = Value
            Refresh()
        End Set
    End Property

    Public Property CaptionTextRight() As String
        Get
            Return captiontextrightproperty
        End Get
        Set(ByVal Value As String)
            captiontextrightproperty = Value
            Refresh()
        End Set
    End Property

    ''' <summary>
    ''' OnPaint treats only the value 1 specially (red dot); any other value paints the plain
    ''' layout.
    ''' </summary>
    Public Property CaptionStyle() As Integer
        Get
            Return captionstyleproperty
        End Get
        Set(ByVal Value As Integer)
            captionstyleproperty = Value
            Refresh()
        End Set
    End Property

    Public Property CaptionBarTop1() As Color
        Get
            Return captionbartop1property
        End Get
        Set(ByVal Value As Color)
            If captionbartop1property = Value Then
                Exit Property
            End If

            captionbartop1property = Value
            Refresh()
        End Set
    End Property

    Public Property CaptionBarBottom1() As Color
        Get
            Return captionbarbottom1property
        End Get
        Set(ByVal Value As Color)
            If captionbarbottom1property = Value Then
                Exit Property
            End If

            captionbarbottom1property = Value
            Refresh()
        End Set
    End Property

    Public Property CaptionBarTop2() As Color
        Get
            Return captionbartop2property
        End Get
        Set(ByVal Value As Color)
            If captionbartop2property = Value Then
                Exit Property
            End If

            captionbartop2property = Value
            Refresh()
        End Set
    End Property

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    Dim barsquare As Rectangle
    Dim solidbrush As SolidBrush
    Dim font As Font
    Dim rightreserve As Integer
    Dim separatorindex As Integer
    Dim plaintext As String
    Dim boldtext As String
    Dim boldtextwidth As Integer
    Dim stringformat As StringFormat
    Dim dotrect As RectangleF
    Dim stringbounds As RectangleF

    'verify the conditions necessary for this routine to operate - without this the on paint event will loop

    If Me.Font Is Nothing Then
      Exit Sub
    End If

    If ImageList1.Images.Count = 0 Then
      Exit Sub
    End If

    ' Setting either text to Nothing stops the paint right here, leaving the bar unpainted until
    ' the text is set again.
    If captiontextproperty Is Nothing Or _
        captiontextrightproperty Is Nothing Then
      Exit Sub
    End If

    'draw the main stretchable caption image fully stretched

    e.Graphics.InterpolationMode = InterpolationMode.Bilinear
    Using captionimage As Image = ImageList1.Images.Item(0)
      ' The image is stretched to 200 pixels wider than the control, so its right-hand part falls
      ' outside the painted area and is clipped.
      e.Graphics.DrawImage(captionimage, 0, 0, Me.Width + 200, Me.Height)
    End Using

    'exit out if paint area is too small to bother with

    If Me.Width < 16 Then
      Exit Sub
    End If

    If Me.Height < 16 Then
      Exit Sub
    End If

    e.Graphics.SmoothingMode = SmoothingMode.HighQuality

    'draw icons for traffic switch areas
    'draw caption switch areas

    barsquare.Width = 5
    barsquare.Height = 5

    ' Only the x factor is tested, yet the y factor also scales the height; at 16 pixels or less
    ' the squares stay 5 by 5.
    If Me.Height > 16 And monitordpixfactor > 0 Then
      barsquare.Width = CInt(5 * monitordpixfactor)
      barsquare.Height = CInt(5 * monitordpiyfactor)
    End If

    ' Space kept free for the right text plus three square widths; right text measuring 40 with
    ' 5-pixel squares gives 40 + 2 + 15 = 57.
    rightreserve = CInt(e.Graphics.MeasureString(captiontextrightproperty, Me.Font).Width + 2 + barsquare.Width * 3)

    'draw caption text

    stringbounds.X = 4
    stringbounds.Y = 2
    ' With Width 200 and a reserve of 57, this gives 200 - 6 - 57 = 137.
    stringbounds.Width = Me.Width - 6 - rightreserve
    stringbounds.Height = Me.Height - 2

    If stringbounds.Width < 0 Then stringbounds.Width = 0

    dotrect.X = 2
    dotrect.Y = CSng(Me.Height / 4)
    dotrect.Width = 8 * monitordpixfactor
    dotrect.Height = 8 * monitordpiyfactor

    If captionstyleproperty = 1 Then
      solidbrush = Brushes.Red
      e.Graphics.FillEllipse(solidbrush, dotrect)
      ' At a factor of 1 the dot is 8 wide, so the text moves from X 4 to 14 and loses 10 pixels
      ' of width.
      stringbounds.X = stringbounds.X + (dotrect.Width + 2)
      stringbounds.Width = stringbounds.Width - (dotrect.Width + 2)
      If stringbounds.Width < 0 Then stringbounds.Width = 0
    End If

    ' Only the first "|" splits the text, so "Status|a|b" gives bold "Status" and plain "a|b";
    ' text starting with "|" has no bold part.
    separatorindex = captiontextproperty.IndexOf("|"c)

    If separatorindex > -1 Then
      boldtext = captiontextproperty.Substring(0, separatorindex)
      plaintext = captiontextproperty.Substring(separatorindex + 1)
    Else
      boldtext = captiontextproperty
      plaintext = String.Empty
    End If

    stringformat = New StringFormat
    stringformat.Alignment = StringAlignment.Near

    solidbrush = Brushes.White

    If boldtext <> String.Empty Then
      font = New Font(Me.Font, FontStyle.Bold)
      e.Graphics.DrawString(boldtext, font, solidbrush, stringbounds, stringformat)
      ' The 4 extra pixels leave a gap between the bold and plain parts.
      boldtextwidth = CInt(e.Graphics.MeasureString(boldtext, font).Width + 4)
      stringbounds.X = stringbounds.X + boldtextwidth
      stringbounds.Width = stringbounds.Width - boldtextwidth
      If stringbounds.Width < 0 Then stringbounds.Width = 0
      font.Dispose()
    End If

    If plaintext <> String.Empty Then
      e.Graphics.DrawString(plaintext, Me.Font, solidbrush, stringbounds, stringformat)
    End If

    'draw alternate caption text anchored far right

    stringbounds.Width = stringbounds.Width + (rightreserve - barsquare.Width * 3)
    If stringbounds.Width < 0 Then stringbounds.Width = 0

    stringformat.Alignment = StringAlignment.Far
    e.Graphics.DrawString(captiontextrightproperty, Me.Font, solidbrush, stringbounds, stringformat)
    stringformat.Dispose()

    e.Graphics.SmoothingMode = SmoothingMode.None

    ' The squares are drawn with smoothing off so their edges stay sharp; top1 sits at the far
    ' right, top2 to its left, and bottom1 directly under top1.
    If Not captionbartop1property.IsEmpty Then
      solidbrush = New SolidBrush(captionbartop1property)
      barsquare.X = Me.Width - barsquare.Width - 1
      barsquare.Y = 2
      e.Graphics.FillRectangle(solidbrush, barsquare)
      solidbrush.Dispose()
    End If

    If Not captionbartop2property.IsEmpty Then
      solidbrush = New SolidBrush(captionbartop2property)
      barsquare.X = Me.Width - barsquare.Width * 2 - 3
      barsquare.Y = 2
      e.Graphics.FillRectangle(solidbrush, barsquare)
      solidbrush.Dispose()
    End If

    If Not captionbarbottom1property.IsEmpty Then
      solidbrush = New SolidBrush(captionbarbottom1property)
      barsquare.X = Me.Width - barsquare.Width - 1
      barsquare.Y = 2 + barsquare.Height + 2
      e.Graphics.FillRectangle(solidbrush, barsquare)
      solidbrush.Dispose()
    End If

  End Sub

  Private Sub afterinitialize()
    ImageList1.Images.Add("1", My.Resources.caption)

    ' Together these styles skip the separate background erase and paint through a buffer, so the
    ' repaint that each setter triggers does not flicker.
    Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
    Me.SetStyle(ControlStyles.UserPaint, True)
    Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
  End Sub

  ''' <summary>Names for the CaptionStyle values: Slim is style 0, the caption without the red dot.</summary>
  Public Enum ucCaptionStyle
    Slim = 0
  End Enum

End Class
