Imports System.Runtime.InteropServices
Imports System.Text
Imports telmevia
Imports Xunit

Public Class SkinTests

    Private Const WM_NCHITTEST As Integer = &H84
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_NCLBUTTONUP As Integer = &HA2
    Private Const WM_COPYDATA As Integer = &H4A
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

    Private Shared Sub PressCaptionButton(ByVal f As Form, ByVal x As Integer)
        Dim code = New IntPtr(HitTest(f, x, 5))
        Win.Send(f.Handle, WM_NCLBUTTONDOWN, code, IntPtr.Zero)
        Win.Send(f.Handle, WM_NCLBUTTONUP, code, IntPtr.Zero)
    End Sub

    <Fact>
    Public Sub FixedFormOpensWithItsClientSizeAndPaintsItsCaption()
        Using f = Open(fSkin.FormStyle.FIXED)
            ' The frame is added around the designed client area: 3 on the sides, 22 + 3 on top and bottom.
            Assert.Equal(New Size(306, 225), f.Size)
            Assert.Equal(New Size(300, 200), f.ClientSize)
            ' The edges of a fixed frame don't resize.
            Assert.Equal(HTBORDER, HitTest(f, 305, 100))
            Assert.Equal(HTCAPTION, HitTest(f, 150, 10))
            Dim caption As Color
            Pump(Function()
                     Using shot As New Bitmap(1, 1), g = Graphics.FromImage(shot)
                         g.CopyFromScreen(f.Left + 150, f.Top + 10, 0, 0, New Size(1, 1))
                         caption = shot.GetPixel(0, 0)
                     End Using
                     Return caption.ToArgb() = Color.FromArgb(48, 54, 66).ToArgb() OrElse caption.ToArgb() = Color.FromArgb(68, 74, 86).ToArgb()
                 End Function)
            Assert.Contains(caption.ToArgb(), {Color.FromArgb(48, 54, 66).ToArgb(), Color.FromArgb(68, 74, 86).ToArgb()})
        End Using
    End Sub

    <Fact>
    Public Sub CaptionButtonsMaximizeRestoreAndMinimize()
        Using f = Open(fSkin.FormStyle.SIZEABLE)
            Dim normal = f.Size
            Dim screen = Windows.Forms.Screen.FromControl(f).WorkingArea.Size
            Assert.Equal(HTRIGHT, HitTest(f, 305, 100))
            ' Minimize, maximize and close sit right to left: 198..223, 224..249, 250..293 at width 300.
            Assert.Equal(HTMAXBUTTON, HitTest(f, 306 - 6 - 44 - 26 + 5, 5))

            PressCaptionButton(f, 306 - 6 - 44 - 26 + 5)
            Pump(Function() f.Size.Width >= screen.Width)
            Assert.True(f.Size.Width >= screen.Width AndAlso f.Size.Height >= screen.Height - 30, f.Size.ToString())

            PressCaptionButton(f, f.Width - 6 - 44 - 26 + 5)
            Pump(Function() f.Size.Width < screen.Width)
            Assert.Equal(normal, f.Size)

            f.WindowState = FormWindowState.Minimized
            Pump(Function() Not f.Visible)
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
