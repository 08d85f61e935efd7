''' <summary>
''' The frame of a video viewer: a caption strip on top (left text, right text, and a bar along its
''' bottom edge in the recording colour), the video area drawn scaled to the control, an optional
''' footer strip, and a text shown over the video. Derived viewers hand it decoded pictures
''' through ShowFrame, from any thread.
''' </summary>
Public Class ucBaseViewer
    Inherits UserControl

    Public Enum VideoStyles
        Ordinary
        Movie
        FullSize
        Upsampling
        AspectRatio
    End Enum

    Private Const CAPTIONHEIGHT As Integer = 16
    Private Const FOOTERHEIGHT As Integer = 16
    Private Const CAPTIONBARHEIGHT As Integer = 2

    Public Shadows Event Click(ByVal sender As Object)
    Public Event CaptionDoubleClick(ByVal sender As Object)

    Private captionvisibleproperty As Boolean = True
    Private footervisibleproperty As Boolean

    ' The picture shown and the absolute time stamp (UTC file time) of its sample; framelock
    ' guards both against the decoding thread.
    Private frame As Bitmap
    Private frametimestamp As Long
    Private ReadOnly framelock As New Object

    Private keepaspectratio As Boolean
    Private upsampling As Boolean

    Private captiontextleft As String = ""
    Private captiontextright As String = ""
    Private defaultcaptiontext As String = ""
    ' 0 the ordinary caption, 1 the caption of an alarm (the event source on the right).
    Private captionstyle As Integer
    Private captionbarcolor As Color = barcolorsdefault
    Private footertext As String = ""
    Private videotext As String = ""
    Private WithEvents videotexttimer As New Timer

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

#Region "Designer properties"

    ''' <summary>With it set, the control takes the height at which the video keeps its own aspect.</summary>
    Public Property AdoptSizeToVideo As Boolean
    Public Property DrawCanEdit As Boolean
    Public Property DrawRelativeRange As Integer

    Public Property CaptionVisible As Boolean
        Get
            Return captionvisibleproperty
        End Get
        Set(ByVal value As Boolean)
            captionvisibleproperty = value
            Invalidate()
        End Set
    End Property

    Public Property FooterVisible As Boolean
        Get
            Return footervisibleproperty
        End Get
        Set(ByVal value As Boolean)
            footervisibleproperty = value
            Invalidate()
        End Set
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Ordinary sets whether the picture keeps its aspect ratio; Movie and FullSize whether it is
    ''' upsampled (smoothly interpolated) when scaled; Upsampling and AspectRatio set the one flag.
    ''' </summary>
    Public Sub SetVideoStyle(ByVal style As VideoStyles, ByVal value As Boolean)
        Select Case style
            Case VideoStyles.Ordinary, VideoStyles.AspectRatio
                keepaspectratio = value
            Case VideoStyles.Movie, VideoStyles.FullSize, VideoStyles.Upsampling
                upsampling = value
        End Select
        Invalidate()
    End Sub

    ''' <summary>The height of the caption (0) or of the footer (1) as shown now.</summary>
    Public Function GetNonVideoArea(ByVal area As Integer) As Integer
        If area = 0 Then Return If(captionvisibleproperty, CAPTIONHEIGHT, 0)
        Return If(footervisibleproperty, FOOTERHEIGHT, 0)
    End Function

    ''' <summary>The absolute time stamp of the picture shown, 0 while none is.</summary>
    Public Function GetLastTimestamp() As Long
        SyncLock framelock
            Return frametimestamp
        End SyncLock
    End Function

    Public Sub SetCaptionBarBottom1(ByVal barcolor As Color)
        captionbarcolor = barcolor
        Invalidate()
    End Sub

    ''' <summary>The caption shown while no camera is open.</summary>
    Public Sub SetDefaultCaptionText(ByVal text As String)
        If captiontextleft = defaultcaptiontext Then captiontextleft = text
        defaultcaptiontext = text
        Invalidate()
    End Sub

    Public Function GetCaptionText() As String
        Return captiontextleft
    End Function

    Public Sub SetCaptionStyle(ByVal style As Integer)
        captionstyle = style
        Invalidate()
    End Sub

    Public Sub SetCaptionTextRight(ByVal text As String)
        captiontextright = text
        Invalidate()
    End Sub

    ''' <summary>Shows a text over the video for delay seconds, or until hidden with a delay of -1.</summary>
    Public Sub ShowVideoText1(ByVal text As String, ByVal delay As Integer)
        videotext = text
        videotexttimer.Enabled = False
        If delay > 0 Then
            videotexttimer.Interval = delay * 1000
            videotexttimer.Enabled = True
        End If
        Invalidate()
    End Sub

    Public Sub HideVideoText2()
        videotexttimer.Enabled = False
        videotext = ""
        Invalidate()
    End Sub

#End Region

#Region "For the viewers"

    ''' <summary>Sets the caption of the open camera; Nothing restores the default caption.</summary>
    Protected Sub SetCaptionText(ByVal text As String)
        captiontextleft = If(text, defaultcaptiontext)
        captiontextright = ""
        captionstyle = 0
        Invalidate()
    End Sub

    Protected Sub SetFooterText(ByVal text As String)
        footertext = text
        Invalidate()
    End Sub

    ''' <summary>Takes over the picture (Nothing clears it) and repaints on the control's thread.</summary>
    Protected Sub ShowFrame(ByVal picture As Bitmap, ByVal timestamp As Long)
        Dim old As Bitmap
        SyncLock framelock
            old = frame
            frame = picture
            frametimestamp = If(picture Is Nothing, 0, timestamp)
        End SyncLock
        If old IsNot Nothing Then old.Dispose()
        If Not IsHandleCreated Then Return
        If InvokeRequired Then
            ' The handle may go between the check and the call: then there is nothing to repaint.
            Try
                BeginInvoke(New MethodInvoker(AddressOf framechanged))
            Catch ex As InvalidOperationException
            End Try
        Else
            framechanged()
        End If
    End Sub

    Protected Function HasFrame() As Boolean
        SyncLock framelock
            Return frame IsNot Nothing
        End SyncLock
    End Function

#End Region

#Region "Drawing and mouse"

    Private Sub framechanged()
        If AdoptSizeToVideo Then
            Dim videosize As Size
            SyncLock framelock
                If frame IsNot Nothing Then videosize = frame.Size
            End SyncLock
            If videosize.Width > 0 Then
                Dim newheight As Integer = GetNonVideoArea(0) + GetNonVideoArea(1) + CInt(Width * videosize.Height / videosize.Width)
                If newheight <> Height Then Height = newheight
            End If
        End If
        Invalidate()
    End Sub

    Private Function videorectangle() As Rectangle
        Dim top As Integer = GetNonVideoArea(0)
        Return New Rectangle(0, top, Width, Math.Max(0, Height - top - GetNonVideoArea(1)))
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Using fill As New SolidBrush(BackColor)
            g.FillRectangle(fill, ClientRectangle)
        End Using

        Dim area As Rectangle = videorectangle()
        SyncLock framelock
            If frame IsNot Nothing And area.Width > 0 And area.Height > 0 Then
                Dim target As Rectangle = area
                If keepaspectratio Then
                    Dim scale As Double = Math.Min(area.Width / frame.Width, area.Height / frame.Height)
                    target.Size = New Size(CInt(frame.Width * scale), CInt(frame.Height * scale))
                    target.Offset((area.Width - target.Width) \ 2, (area.Height - target.Height) \ 2)
                End If
                g.InterpolationMode = If(upsampling, InterpolationMode.HighQualityBicubic, InterpolationMode.NearestNeighbor)
                g.PixelOffsetMode = PixelOffsetMode.Half
                g.DrawImage(frame, target)
            End If
        End SyncLock

        If videotext <> "" Then
            Dim textarea As New RectangleF(area.Left + 4, area.Bottom - 20, area.Width - 8, 18)
            DrawText(g, videotext, Font, textarea, True, True, StringAlignment.Near)
        End If

        If captionvisibleproperty Then
            Dim caption As New Rectangle(0, 0, Width, CAPTIONHEIGHT)
            Using fill As New SolidBrush(If(captionstyle = 1, barcolorsrecording1, METALCOLORS.DIMMETAL))
                g.FillRectangle(fill, caption)
            End Using
            Using bar As New SolidBrush(captionbarcolor)
                g.FillRectangle(bar, 0, CAPTIONHEIGHT - CAPTIONBARHEIGHT, Width, CAPTIONBARHEIGHT)
            End Using
            caption.Inflate(-4, -1)
            DrawText(g, captiontextleft, Font, caption, True, True, StringAlignment.Near)
            DrawText(g, captiontextright, Font, caption, False, True, StringAlignment.Far)
        End If

        If footervisibleproperty Then
            Dim footer As New Rectangle(0, Height - FOOTERHEIGHT, Width, FOOTERHEIGHT)
            Using fill As New SolidBrush(METALCOLORS.DIMMETAL)
                g.FillRectangle(fill, footer)
            End Using
            DrawBevel(g, footer, False)
            footer.Inflate(-4, 0)
            DrawText(g, footertext, Font, footer, False, True, StringAlignment.Near)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent Click(Me)
    End Sub

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        RaiseEvent CaptionDoubleClick(Me)
    End Sub

    Private Sub videotexttimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles videotexttimer.Tick
        HideVideoText2()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            videotexttimer.Dispose()
            ShowFrame(Nothing, 0)
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
