Imports System.Runtime.InteropServices
Imports System.Text
Imports telmevia
Imports Xunit

Public Class SkinTests

    Private Const WM_NCHITTEST As Integer = &H84
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_NCLBUTTONUP As Integer = &HA2
    Private Const WM_COPYDATA As Integer = &H4A
    Private Const WM_NCPAINT As Integer = &H85
    Private Const HTCAPTION As Integer = 2
    Private Const HTMINBUTTON As Integer = 8
    Private Const HTMAXBUTTON As Integer = 9
    Private Const HTRIGHT As Integer = 11
    Private Const HTBORDER As Integer = 18

    ''' <summary>A form built on the skin as the program's forms are (see fTest).</summary>
    Private Class SkinForm
        Inherits fSkin

        Public Sub New(ByVal style As FormStyle)
            mMaster.monitordpixfactor = 1
            mMaster.monitordpiyfactor = 1
            StartPosition = FormStartPosition.Manual
            Location = New Point(60, 60)
            ClientSize = New Size(300, 200)
            FormBorderStyle2 = style
            Text = "skin"
            afterinitialize()
        End Sub
    End Class

    Private Shared Function Open(ByVal style As fSkin.FormStyle) As SkinForm
        Dim f As New SkinForm(style)
        f.Show()
        Pump(Function() f.Visible)
        Return f
    End Function

    Private Shared Sub Pump(ByVal until As Func(Of Boolean))
        Dim watch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If until() Then Exit Do
            Threading.Thread.Sleep(20)
        Loop While watch.ElapsedMilliseconds < 5000
    End Sub

    Private Shared Function HitTest(ByVal f As Form, ByVal x As Integer, ByVal y As Integer) As Integer
        Return Win.Send(f.Handle, WM_NCHITTEST, IntPtr.Zero, New IntPtr((f.Top + y) << 16 Or (f.Left + x))).ToInt32()
    End Function

    ''' <summary>The colour on the screen of the frame's point (x, y), found from the client area (3 in, 22 down).</summary>
    Private Shared Function FramePixel(ByVal f As Form, ByVal x As Integer, ByVal y As Integer) As Integer
        Dim spot = f.PointToScreen(New Point(x - 3, y - 22))
        Using shot As New Bitmap(1, 1), g = Graphics.FromImage(shot)
            g.CopyFromScreen(spot.X, spot.Y, 0, 0, New Size(1, 1))
            Return shot.GetPixel(0, 0).ToArgb()
        End Using
    End Function

    ''' <summary>The caption's colours: active and inactive.</summary>
    Private Shared ReadOnly skin As Integer() = {Color.FromArgb(48, 54, 66).ToArgb(), Color.FromArgb(68, 74, 86).ToArgb()}

    Private Shared Sub PressCaptionButton(ByVal f As Form, ByVal x As Integer)
        ' As Mono's driver sends them: the point on the screen in lParam, the hit-test code in
        ' wParam of the press and the mouse keys (none) in wParam of the release.
        Dim point = New IntPtr((f.Top + 5) << 16 Or (f.Left + x))
        Win.Send(f.Handle, WM_NCLBUTTONDOWN, New IntPtr(HitTest(f, x, 5)), point)
        Win.Send(f.Handle, WM_NCLBUTTONUP, IntPtr.Zero, point)
    End Sub

    <Fact>
    Public Sub FixedFormOpensAroundItsClientSize()
        Using f = Open(fSkin.FormStyle.FIXED)
            ' The frame is added around the designed client area: 3 on the sides, 22 + 3 on top and bottom.
            Assert.Equal(New Size(306, 225), f.Size)
            Assert.Equal(New Size(300, 200), f.ClientSize)
            ' The edges of a fixed frame don't resize.
            Assert.Equal(HTBORDER, HitTest(f, 305, 100))
            Assert.Equal(HTCAPTION, HitTest(f, 150, 10))
        End Using
    End Sub

    <Fact>
    Public Sub SizeableFormPaintsItsCaptionAndItsButtonsMinimizeRestoreAndMaximize()
        ' At width 306 minimize spans 204..229, maximize 230..255 and close 256..299.
        Const minx As Integer = 210, maxx As Integer = 236
        Using f = Open(fSkin.FormStyle.SIZEABLE)
            Dim screen = Windows.Forms.Screen.FromControl(f).WorkingArea.Size
            Dim caption As Integer
            ' The frame painted as the form shows may not reach the screen, so once the form is
            ' active it is painted again through WM_NCPAINT, as an exposed window's frame would be.
            ' The point (150, 10) of the frame is found from the client area (3 in, 22 down): once
            ' the window manager has taken the window in, the form's Location can read (0, 0).
            Pump(Function() Form.ActiveForm Is f)
            Pump(Function()
                     Win.Send(f.Handle, WM_NCPAINT, New IntPtr(1), IntPtr.Zero)
                     caption = FramePixel(f, 150, 10)
                     Return skin.Contains(caption)
                 End Function)
            Assert.Contains(caption, skin)
            Assert.Equal(HTRIGHT, HitTest(f, 305, 100))
            Assert.Equal(HTMINBUTTON, HitTest(f, minx, 5))
            Assert.Equal(HTMAXBUTTON, HitTest(f, maxx, 5))

            PressCaptionButton(f, minx)
            Pump(Function() f.WindowState = FormWindowState.Minimized)
            Assert.Equal(FormWindowState.Minimized, f.WindowState)

            ' The program restores by setting WindowState, which posts SC_RESTORE.
            f.WindowState = FormWindowState.Normal
            Pump(Function() f.WindowState = FormWindowState.Normal)
            Application.DoEvents()
            Assert.Equal(New Size(306, 225), f.Size)
            Assert.Equal(New Size(300, 200), f.ClientSize)

            PressCaptionButton(f, maxx)
            Pump(Function() f.Width >= screen.Width)
            Assert.Equal(screen, f.Size)
            ' The caption is painted again across the new width (no WM_NCPAINT here).
            Pump(Function() skin.Contains(FramePixel(f, f.Width - 400, 10)))
            Assert.Contains(FramePixel(f, f.Width - 400, 10), skin)
            ' On a maximized form the same button restores.
            PressCaptionButton(f, f.Width - 306 + maxx)
            Pump(Function() f.Width < screen.Width)
            Application.DoEvents()
            Assert.Equal(New Size(306, 225), f.Size)
        End Using
    End Sub

    <Fact>
    Public Sub CaptionIsPaintedAgainWhenAClosedFormUncoversIt()
        Using f = Open(fSkin.FormStyle.SIZEABLE)
            Dim top = f.PointToScreen(New Point(-3, -22))
            ' The form is active, then a plain red form over its caption (active, as the window that
            ' closes is); once that is closed, Mono sends the form no WM_NCPAINT. Openbox may not
            ' give a new window the focus by itself, hence the Activate calls.
            f.Activate()
            Pump(Function() Form.ActiveForm Is f)
            Using cover As New Form With {.FormBorderStyle = FormBorderStyle.None, .BackColor = Color.Red, .StartPosition = FormStartPosition.Manual, .Location = top, .Size = New Size(306, 40)}
                cover.Show()
                cover.Activate()
                Pump(Function() Form.ActiveForm Is cover AndAlso FramePixel(f, 150, 10) = Color.Red.ToArgb())
                Assert.Equal(Color.Red.ToArgb(), FramePixel(f, 150, 10))
            End Using
            Pump(Function() skin.Contains(FramePixel(f, 150, 10)))
            Assert.Contains(FramePixel(f, 150, 10), skin)
        End Using
    End Sub

    <Fact>
    Public Sub CopyDataRaisesCopyDataWithTheUtf8Text()
        Using f = Open(fSkin.FormStyle.FIXED)
            Dim received As New List(Of String)
            AddHandler f.CopyData, Sub(path) received.Add(path)
            Dim text = "C:\Bilder\Straße ✓.jpg"
            Dim bytes = Encoding.UTF8.GetBytes(text)
            Dim data = Marshal.AllocHGlobal(bytes.Length)
            Dim cds = Marshal.AllocHGlobal(IntPtr.Size * 3)
            Try
                Marshal.Copy(bytes, 0, data, bytes.Length)
                ' COPYDATASTRUCT: dwData (pointer size), cbData (Int32), lpData (pointer, aligned).
                Marshal.WriteIntPtr(cds, 0, New IntPtr(2202))
                Marshal.WriteInt32(cds, IntPtr.Size, bytes.Length)
                Marshal.WriteIntPtr(cds, IntPtr.Size * 2, data)
                Win.Send(f.Handle, WM_COPYDATA, IntPtr.Zero, cds)
                Marshal.WriteIntPtr(cds, 0, New IntPtr(2203))
                Win.Send(f.Handle, WM_COPYDATA, IntPtr.Zero, cds)
            Finally
                Marshal.FreeHGlobal(cds)
                Marshal.FreeHGlobal(data)
            End Try
            Assert.Equal({text}, received)
        End Using
    End Sub

End Class
