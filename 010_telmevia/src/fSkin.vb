Imports solrenoron
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class fSkin
    Inherits Form

    Public Enum FormStyle
        FIXED
        SIZEABLE
        NONE
    End Enum
    Public Event CopyData(ByVal path As String)

    ''' <summary>
    ''' The values are the Win32 hit-test codes. Aliases such as HTREDUCE and HTMINBUTTON share a
    ''' value and match the same Case.
    ''' </summary>
    Private Enum HITTESTEnum
        HTBORDER = 18
        HTBOTTOM = 15
        HTBOTTOMLEFT = 16
        HTBOTTOMRIGHT = 17
        HTCAPTION = 2
        HTCLIENT = 1
        HTCLOSE = 20
        HTERROR = -2
        HTGROWBOX = 4
        HTHELP = 21
        HTHSCROLL = 6
        HTLEFT = 10
        HTMENU = 5
        HTMAXBUTTON = 9
        HTMINBUTTON = 8
        HTNOWHERE = 0
        HTREDUCE = 8
        HTRIGHT = 11
        HTSIZE = 4
        HTSYSMENU = 3
        HTTOP = 12
        HTTOPLEFT = 13
        HTTOPRIGHT = 14
        HTTRANSPARENT = -1
        HTVSCROLL = 7
        HTZOOM = 9
    End Enum

    Private minbuttonhover As Boolean
    Private minbuttonpressed As Boolean
    Private maxbuttonhover As Boolean
    Private maxbuttonpressed As Boolean
    Private closebuttonhover As Boolean
    Private closebuttonpressed As Boolean

    Private trackingmouse As Boolean
    Private isncactive As Boolean
    Private closingflag As Boolean
    Private moveflag As Boolean

    ''' <summary>
    ''' These are 96-dpi values until afterinitialize scales them. Subclasses read the scaled values
    ''' after that call.
    ''' </summary>
    Protected drawskintopborder As Integer = 22 '-->  offset from formborderstyle.none formtop, DPI-aware
    Protected drawskinbottomborder As Integer = 3 '-->  offset from formborderstyle.none formbottom, DPI-aware
    Protected drawskinsideborder As Integer = 3 '--> offset from formborderstyle.none formsides, DPI-aware
    Private drawsbuttonheight As Integer = 18 '-->  rect for minima/maxima/close, DPI-aware
    Private drawsbuttonwidth As Integer = 26 '-->  rect for minima/maxima/close, DPI-aware
    Private drawclosebuttonwidth As Integer = 44 ' close button, DPI-aware

    Private skinbaseactivecolor As Color = Color.FromArgb(48, 54, 66)
    Private skinbaseinactivecolor As Color = Color.FromArgb(68, 74, 86)
    Private skinbluehovercolor As Color = Color.FromArgb(16, 120, 248)
    Private skinbluepressedcolor As Color = Color.FromArgb(04, 76, 180)
    Private skincloseactivecolor As Color = Color.FromArgb(108, 44, 04)
    Private skincloseinactivecolor As Color = Color.FromArgb(128, 64, 24)
    Private skinclosehovercolor As Color = Color.FromArgb(208, 48, 16)
    Private skinclosepressedcolor As Color = Color.FromArgb(108, 44, 04)

    ''' <summary>
    ''' Defaults to FIXED, the first member, so the frame is skinned but not resizable until set to
    ''' SIZEABLE.
    ''' </summary>
    Private formstyleproperty As FormStyle 'overwrite formborderstyle, DPI-aware
    Private isdpiawareproperty As Boolean
    Private apresetfontproperty As Boolean

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        MinimumSize = New Size(MINIMUMWIDTH, MINIMUMHEIGHT)
    End Sub

    'Graphic mode css
    Private Const MINIMUMWIDTH As Integer = 150
    Private Const MINIMUMHEIGHT As Integer = 100

    Public Overrides Property MinimumSize() As System.Drawing.Size
        Get
            Return MyBase.MinimumSize

        End Get
        Set(ByVal value As System.Drawing.Size)
            'do not allow setting minimumsize to values less than
            Dim clampedsize = value
            ' Each dimension is clamped on its own, so a value below 150 x 100 is raised and never
            ' rejected.
            If value.Width < MINIMUMWIDTH Then
                clampedsize.Width = MINIMUMWIDTH
            End If
            If value.Height < MINIMUMHEIGHT Then
                clampedsize.Height = MINIMUMHEIGHT
            End If
            MyBase.MinimumSize = clampedsize
        End Set
    End Property

    Public Property FormBorderStyle2() As FormStyle
        Get
            Return formstyleproperty
        End Get
        Set(ByVal value As FormStyle)
            formstyleproperty = value
        End Set
    End Property

    Public Property IsDPIAware() As Boolean
        Get
            Return isdpiawareproperty
        End Get
        Set(ByVal value As Boolean)
            isdpiawareproperty = value
        End Set
    End Property

    ''' <summary>
    ''' Change from one form border style into other, might require a "restart"
    ''' </summary>
    ''' <param name="value"></param>
    Public Sub UpdateBorderStyle(ByVal value As FormStyle)
        Dim oldvalue = FormBorderStyle2
        FormBorderStyle2 = value
        ' The size goes up by one pixel and straight back, which leaves it unchanged but makes
        ' Windows recalculate the non-client area with the new FormBorderStyle2 on a window that
        ' already exists.
        Size = New Size(Width + 1, Height + 1)
        Size = New Size(Width - 1, Height - 1)
    End Sub

    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        ' While mastercloseflag is set, Cancel is returned and no dialog is shown.
        If mastercloseflag Then
            Return DialogResult.Cancel
        End If

        'locked when owner is not set.
        'owner cannot be the object itself

        Dim returndialogvalue As DialogResult

        If owner Is Nothing Then
            returndialogvalue = MyBase.ShowDialog()
        Else
            returndialogvalue = MyBase.ShowDialog(owner)
        End If

        Return returndialogvalue

    End Function

    ''' <summary>
    ''' Shadows only hides the base property. Code that sets WindowState through a Form reference
    ''' does not reach this setter.
    ''' </summary>
    Public Shadows Property WindowState() As FormWindowState
        Get
            Return MyBase.WindowState
        End Get
        Set(ByVal value As FormWindowState)
            Select Case value
                Case FormWindowState.Maximized
                    ' Posted as WM_SYSCOMMAND so the checks in wmsyscommand apply. It runs later,
                    ' so reading WindowState right after setting it still gives the old state.
                    ' Reading Handle creates the window handle if there is none yet.
                    PostMessageA(Handle, WM_SYSCOMMAND, New IntPtr(SC_MAXIMIZE), IntPtr.Zero)
                Case FormWindowState.Minimized
                    PostMessageA(Handle, WM_SYSCOMMAND, New IntPtr(SC_MINIMIZE), IntPtr.Zero)
                Case FormWindowState.Normal
                    PostMessageA(Handle, WM_SYSCOMMAND, New IntPtr(SC_RESTORE), IntPtr.Zero)
            End Select
        End Set
    End Property

    Protected Declare Function SetWindowTheme Lib "uxtheme.dll" (ByVal hwnd As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal pszSubAppName As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal pszSubIdList As String) As Integer

#Region "prime function call"

    Protected Sub afterinitialize()
        'DPI aware renders DPI aware border values
        drawskintopborder *= monitordpiyfactor
        drawskinbottomborder *= monitordpiyfactor
        drawskinsideborder *= monitordpixfactor
        drawsbuttonheight *= monitordpiyfactor
        drawsbuttonwidth *= monitordpixfactor
        drawclosebuttonwidth *= monitordpixfactor

        If isdpiawareproperty Then
            AutoScaleDimensions = New SizeF(96, 96)
            AutoScaleMode = AutoScaleMode.Dpi
        End If

        'make the border and titlebar repositioning
        If formstyleproperty = FormStyle.NONE Then
            Exit Sub
        Else
            'account for the comparatively larger titlebar and borders
            conformborders()
            ' The setter has already clamped to 150 x 100, so at factor 1 the minimum becomes 156
            ' x 125.
            MinimumSize = New System.Drawing.Size(MinimumSize.Width + drawskinsideborder * 2, MinimumSize.Height + drawskintopborder + drawskinbottomborder)

        End If
    End Sub

#End Region

#Region "events"

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'following set very close to begin of stack closedown  
        MyBase.OnFormClosing(e)
        ' Set only when no handler cancelled the close, and paintnonclientarea checks it.
        If e.Cancel = False Then closingflag = True
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        ' Mono sends no WM_NCPAINT after a size change (maximize, restore, resize).
        postframepaint()
    End Sub

    ''' <summary>
    ''' Paints the frame where Mono sends no WM_NCPAINT; posted, as a size set by code reaches the
    ''' window through the window manager after the size change.
    ''' </summary>
    Private Sub postframepaint()
        If Not IsHandleCreated Or formstyleproperty = FormStyle.NONE Then Exit Sub
        Dim hwnd As IntPtr = Handle
        BeginInvoke(New Action(Sub() paintnonclientarea(hwnd)))
    End Sub

#End Region

#Region "message processing"

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        ' Runs before the base handler, so HandleCreated handlers see the window with its theme
        ' already set.
        SetWindowTheme(Handle, "", "")
        ' The new window's client area is the designed one again, without the borders that
        ' conformborders added. Windows lays the anchored controls out again for it; Mono doesn't
        ' while the window's size stays the same, and its base handler takes their places as they are.
        UpdateBounds()
        PerformLayout()
        MyBase.OnHandleCreated(e)

    End Sub

    ''' <summary>
    ''' Declared as a class so passing it ByVal hands the native call a pointer. cbSize must match
    ''' the marshalled size, and dwHoverTime only matters with TME_HOVER, which is not requested
    ''' here.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Class TRACKMOUSEEVENT
        Public cbSize As Integer
        Public dwFlags As Integer
        Public hwndTrack As IntPtr
        Public dwHoverTime As Integer
        Public Sub New()
            cbSize = Marshal.SizeOf(GetType(TRACKMOUSEEVENT))
            dwHoverTime = 400
        End Sub
    End Class

#End Region

#Region "non client message processing"

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If DesignMode Then
            MyBase.WndProc(m)
            Exit Sub
        End If

        ' With NONE the skin is off, and every message gets default processing.
        If formstyleproperty = FormStyle.NONE Then
            MyBase.WndProc(m)
            Exit Sub
        End If

        ' Mono's driver sends WM_NCMOUSEMOVE and WM_NCLBUTTONUP with the mouse keys in wParam,
        ' where Windows puts the hit-test code of the point; it is taken from the point here.
        If m.Msg = WM_NCMOUSEMOVE Or m.Msg = WM_NCLBUTTONUP Then
            Dim hit = Message.Create(m.HWnd, WM_NCHITTEST, IntPtr.Zero, m.LParam)
            nchittest(hit)
            m.WParam = hit.Result
        End If

        Select Case m.Msg
            Case WM_NCCALCSIZE
                nccalcsize(m)
            Case WM_NCHITTEST
                nchittest(m)
            Case WM_NCPAINT
                ncpaint(m)
            Case WM_NCACTIVATE
                ncactivate(m)
            Case WM_NCMOUSEMOVE
                ncmousemove(m)
            Case WM_NCMOUSELEAVE
                ncmouseleave(m)
            Case WM_NCLBUTTONDOWN
                nclbuttondown(m)
            Case WM_NCLBUTTONUP
                nclbuttonup(m)
            Case WM_NCLBUTTONDBLCLK
                nclbuttondblclk(m)
            Case WM_SETTEXT
                wmsettext(m)
            Case WM_WINDOWPOSCHANGING
                wmwindowposchanging(m)
            Case WM_ACTIVATE
                wmactivate(m)
            Case WM_SYSCOMMAND
                wmsyscommand(m)
            Case WM_COPYDATA
                wmcopydatamessage(m.LParam)
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub

#Region "nonclient message handling"

    Private Sub nccalcsize(ByRef m As Windows.Forms.Message)
        'If m.WParam is NTRUE (a value of 1), 
        'rgrc set to NRECT[3] array and contains coordinates for
        ' window rectangle, client rectangle, client rectangle before move,  client rectangle after move 
        'top-left is relative to upper-left corner of window

        If m.WParam = IntPtr.Zero Then
            Dim rectstruct = DirectCast(m.GetLParam(GetType(NRECT)), NRECT)
            Dim rect = rectstruct.ToRectangle
            clientareacalculate(rect)
            rectstruct = NRECT.FromRectangle(rect)
            Runtime.InteropServices.Marshal.StructureToPtr(rectstruct, m.LParam, False)
        ElseIf m.WParam = NTRUE Then 'true

            ' With NTRUE only the first rectangle is rewritten, and Windows takes it as the new
            ' client rectangle. At factor 1, a window from (100,100) to (400,300) gets the client
            ' area (103,122) to (397,297).
            Dim ncstructure = DirectCast(m.GetLParam(GetType(NCCALCSIZE_PARAMS)), NCCALCSIZE_PARAMS)
            Dim rect = ncstructure.proposed.ToRectangle
            clientareacalculate(rect)
            ncstructure.proposed = NRECT.FromRectangle(rect)
            Runtime.InteropServices.Marshal.StructureToPtr(ncstructure, m.LParam, False)

        End If



        'handled event. never send it down the WndProc() chain
        m.Result = IntPtr.Zero

    End Sub

    Private Sub nchittest(ByRef m As Windows.Forms.Message)
        ' Point(Integer) splits lParam into signed 16-bit X and Y. Positions left of or above the
        ' primary monitor stay negative instead of wrapping.
        Dim screenlocation As Point = New Point(m.LParam.ToInt32)

        'this one has to be relative to the form window, not screen
        Dim clientlocation = New Point(screenlocation.X - Left, screenlocation.Y - Top)

        Dim haveframe As Boolean = formstyleproperty = FormStyle.SIZEABLE
        Dim havecontrolboxes As Boolean = MinimizeBox Or MaximizeBox

        If (clientlocation.X < 0) Or (clientlocation.Y < 0) Or (clientlocation.X > Width) Or (clientlocation.Y > Height) Then
            'outside my application area
            m.Result = IntPtr.Zero
            Exit Sub

        End If

        'side borders always relative to top or bottom of window
        'is it the top border
        If clientlocation.Y < drawskinbottomborder Then
            If clientlocation.X < drawskinsideborder Then
                'top left corner

                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTTOPLEFT)
                Else
                    ' HTBORDER keeps the normal arrow and does not resize, which is how a FIXED
                    ' window keeps its border inert.
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If
            ElseIf clientlocation.X > Width - drawskinsideborder Then
                'top right corner

                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTTOPRIGHT)
                Else
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If

            Else
                'inbetween left and right corner
                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTTOP)
                Else
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If
            End If

            ' A maximized window reports HTBORDER on every edge, so it shows no resize cursor and
            ' cannot be resized by dragging.
            If WindowState = FormWindowState.Maximized Then
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If

        ElseIf clientlocation.Y > Height - drawskinbottomborder Then
            If clientlocation.X < drawskinsideborder Then
                'bottom left corner

                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTBOTTOMLEFT)
                Else
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If

            ElseIf clientlocation.X > Width - drawskinsideborder Then
                'bottom right corner

                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTBOTTOMRIGHT)
                Else
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If
            Else
                'inbetween left and right corners
                If haveframe Then
                    m.Result = New IntPtr(HITTESTEnum.HTBOTTOM)
                Else
                    m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                End If
            End If
            'avoid switching to "double-arrow" cursors
            If WindowState = FormWindowState.Maximized Then
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If

        ElseIf clientlocation.X < drawskinsideborder Then
            'and if we are here then we are only dealing with left and right side border
            If haveframe Then
                m.Result = New IntPtr(HITTESTEnum.HTLEFT)
            Else
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If
            'avoid switching to "double-arrow" cursors for the form border
            If WindowState = FormWindowState.Maximized Then
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If
        ElseIf clientlocation.X > Width - drawskinsideborder Then
            'and if we are here then we are only dealing with left and right side border
            If haveframe Then
                m.Result = New IntPtr(HITTESTEnum.HTRIGHT)
            Else
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If
            'avoid switching to "double-arrow" cursors for the form border
            If WindowState = FormWindowState.Maximized Then
                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
            End If
        Else

            'and if we have reached here then we are within the client area
            'return avoidance to resize cursors for titlebar ares outside drawn titlebar
            If clientlocation.Y < drawskintopborder Then
                'part of captionbar

                If clientlocation.Y < drawsbuttonheight Then
                    'within the titlebar, restore/resize buttons vs. titlebar
                    Dim Xminimize, Xmax, Xclose As Integer
                    ' Xminimize is the left edge of the minimize slot, Xmax of the maximize slot and
                    ' Xclose of the close slot, in the same order paintnonclientarea draws them. At
                    ' factor 1 and a width of 300: 300 - 6 - 44 - 52 = 198, so minimize is 198 to
                    ' 223, maximize 224 to 249 and close 250 to 293.
                    Xminimize = Width - drawskinsideborder * 2 - drawclosebuttonwidth - 2 * drawsbuttonwidth
                    Xmax = Xminimize + drawsbuttonwidth
                    Xclose = Xmax + drawsbuttonwidth
                    If (clientlocation.X >= Xminimize) And (clientlocation.X < Xminimize + drawsbuttonwidth) Then
                        If ControlBox Then
                            ' With neither MinimizeBox nor MaximizeBox, no buttons are painted in
                            ' these slots, so they act as caption.
                            If havecontrolboxes = False Then
                                m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                            ElseIf MinimizeBox Then
                                m.Result = New IntPtr(HITTESTEnum.HTMINBUTTON)
                            Else 'can not show disabled minimize button as in sketch. return avoidance to resize cursors
                                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                            End If
                        Else
                            m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                        End If
                    ElseIf (clientlocation.X >= Xmax) And (clientlocation.X < Xmax + drawsbuttonwidth) Then
                        If ControlBox Then
                            If havecontrolboxes = False Then
                                m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                            ElseIf MaximizeBox Then
                                m.Result = New IntPtr(HITTESTEnum.HTMAXBUTTON)
                            Else 'can not show disabled maximize button as in sketch. return avoidance to resize cursors
                                m.Result = New IntPtr(HITTESTEnum.HTBORDER)
                            End If
                        Else
                            m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                        End If
                    ElseIf (clientlocation.X >= Xclose) And (clientlocation.X < Xclose + drawclosebuttonwidth) Then
                        If ControlBox Then
                            m.Result = New IntPtr(HITTESTEnum.HTCLOSE)
                        Else
                            m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                        End If
                    Else
                        'another system xbutton
                        m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                    End If
                Else
                    'below the xbuttons
                    m.Result = New IntPtr(HITTESTEnum.HTCAPTION)
                End If
            Else
                m.Result = New IntPtr(HITTESTEnum.HTCLIENT)
            End If

        End If

    End Sub

    Private Sub ncpaint(ByRef m As Windows.Forms.Message)
        'no more base.wndproc(m) before handled
        paintnonclientarea(m.HWnd)
        'handled event. never send it down the WndProc chain
        m.Result = IntPtr.Zero
    End Sub

    Private Sub ncactivate(ByRef m As Windows.Forms.Message)
        ' The base handler runs first, then the skinned frame is painted over whatever it drew.
        MyBase.WndProc(m)
        isncactive = False
        If m.WParam = NTRUE Then isncactive = True
        If m.WParam = NFALSE Then isncactive = False
        paintnonclientarea(m.HWnd)
    End Sub

#Region "mouse moving message handling"

#Region "mouse track management"

    Private Const TME_HOVER As Integer = &H1S
    Private Const TME_LEAVE As Integer = &H2S
    Private Const TME_NONCLIENT As Integer = &H10S

#End Region

    Private Sub ncmousemove(ByRef m As Windows.Forms.Message)
        ' For WM_NCMOUSEMOVE, wParam is the hit-test code that nchittest returned, so these flags
        ' tell which skinned button the pointer is over.
        Dim overminimizebutton As Boolean = m.WParam = HITTESTEnum.HTMINBUTTON
        Dim overmaximizebutton As Boolean = m.WParam = HITTESTEnum.HTMAXBUTTON
        Dim overclosebutton As Boolean = m.WParam = HITTESTEnum.HTCLOSE
        Dim handledstatechange As Boolean
        Dim requetfornontclientmouseleave As Boolean

        If overminimizebutton = False Then
            If minbuttonhover Then
                minbuttonpressed = False
                minbuttonhover = False
                handledstatechange = True
            End If
        ElseIf minbuttonhover = False Then
            minbuttonhover = True
            handledstatechange = True
            requetfornontclientmouseleave = True
        End If

        If overmaximizebutton = False Then
            If maxbuttonhover Then
                maxbuttonpressed = False
                maxbuttonhover = False
                handledstatechange = True
            End If
        ElseIf maxbuttonhover = False Then
            maxbuttonhover = True
            handledstatechange = True
            requetfornontclientmouseleave = True
        End If

        If overclosebutton = False Then
            If closebuttonhover Then
                closebuttonpressed = False
                closebuttonhover = False
                handledstatechange = True
            End If
        ElseIf closebuttonhover = False Then
            closebuttonhover = True
            handledstatechange = True
            requetfornontclientmouseleave = True
        End If

        If (requetfornontclientmouseleave = True) And (trackingmouse = False) Then
            'need the mousselaeve event for the xbuttons
            Dim tme As New TRACKMOUSEEVENT
            ' TME_NONCLIENT asks for WM_NCMOUSELEAVE, which ncmouseleave uses to clear the hover
            ' state once the pointer leaves the frame.
            tme.dwFlags = TME_NONCLIENT Or TME_LEAVE
            tme.hwndTrack = m.HWnd
            _TrackMouseEvent(tme)
            requetfornontclientmouseleave = True
        End If

        If handledstatechange Then
            'need repaint only on change
            paintnonclientarea(m.HWnd)
        End If

        'handled(?) event. never send it down the WndProc() chain
        Select Case m.WParam
            Case HITTESTEnum.HTMINBUTTON, HITTESTEnum.HTMAXBUTTON, HITTESTEnum.HTCLOSE
                m.Result = IntPtr.Zero
            Case Else
                MyBase.WndProc(m)
        End Select

    End Sub

    Private Sub ncmouseleave(ByRef m As Windows.Forms.Message)
        ' Mouse leaves either the client area or the nonclient area. For
        ' our purposes here it is considered to have left the client area
        ' when it leaves the nonclient area. Intially if the mouse is
        ' over the client area but outside the borders of the window
        ' then a WM_NCMOUSEMOVE request is posted. At that point TrackMouseEvent
        ' will be called to request that a WM_NCMOUSELEAVE message be posted
        ' for the nonclient area, which is coming up. After processing the
        ' WM_NCMOUSELEAVE the process starts over.
        '
        ' Note that if the mouse cursor is moving slowly when it crosses the
        ' border away from the client, then depending on timing you can get
        ' two WM_NCMOUSEMOVEsin a row before you get a WM_NCMOUSELEAVE. Also,
        ' for the same reason it is possible to get a WM_NCMOUSEMOVE
        ' immediately after receiving a WM_NCMOUSELEAVE.

        trackingmouse = False

        If minbuttonhover Or maxbuttonhover Or closebuttonhover Then
            'make sure the window is updated
            'only if any of the mx/xx buttons is in hover state
            minbuttonpressed = False
            minbuttonhover = False
            maxbuttonpressed = False
            maxbuttonhover = False
            closebuttonpressed = False
            closebuttonhover = False
            paintnonclientarea(m.HWnd)
        End If
        'perform default processing too
        MyBase.WndProc(m)
    End Sub

#End Region

#Region "mouse button management"

    Private Sub nclbuttondown(ByRef m As Windows.Forms.Message)
        Select Case m.WParam
            Case HITTESTEnum.HTMINBUTTON
                ' Only the pressed flag is set here. The action waits for a button-up over the
                ' same button, and moving off the button first clears the flag in ncmousemove.
                minbuttonpressed = True
                paintnonclientarea(m.HWnd)
            Case HITTESTEnum.HTMAXBUTTON
                maxbuttonpressed = True
                paintnonclientarea(m.HWnd)
            Case HITTESTEnum.HTCLOSE
                closebuttonpressed = True
                paintnonclientarea(m.HWnd)
            Case Else
                MyBase.WndProc(m)
                Exit Sub
        End Select
        'handled event. never send it down the WndProc() chain
        m.Result = IntPtr.Zero
    End Sub

    Private Sub nclbuttonup(ByRef m As Windows.Forms.Message)
        Select Case m.WParam
            Case HITTESTEnum.HTMINBUTTON
                If minbuttonpressed Then
                    minbuttonpressed = False
                    paintnonclientarea(m.HWnd)
                    ' SendMessageA handles the command before it returns, so moveflag is still set
                    ' during the WM_WINDOWPOSCHANGING this causes and the move is not blocked.
                    ' With PostMessageA the flag would already be cleared.
                    moveflag = True
                    SendMessageA(m.HWnd, WM_SYSCOMMAND, New IntPtr(SC_MINIMIZE), IntPtr.Zero)
                    moveflag = False
                End If

            Case HITTESTEnum.HTMAXBUTTON
                If maxbuttonpressed Then
                    maxbuttonpressed = False
                    paintnonclientarea(m.HWnd)
                    moveflag = True
                    ' When the window is minimized neither branch runs, and the click does
                    ' nothing.
                    If WindowState = FormWindowState.Maximized Then
                        'restore code
                        SendMessageA(m.HWnd, WM_SYSCOMMAND, New IntPtr(SC_RESTORE), IntPtr.Zero)
                    ElseIf WindowState = FormWindowState.Normal Then
                        'maximize code
                        SendMessageA(m.HWnd, WM_SYSCOMMAND, New IntPtr(SC_MAXIMIZE), IntPtr.Zero)
                    End If
                    moveflag = False
                End If

            Case HITTESTEnum.HTCLOSE
                If closebuttonpressed Then
                    closebuttonpressed = False
                    ' Hover is cleared before Close so the last frame painted does not show it. If
                    ' closing is not cancelled, closingflag then stops further painting.
                    closebuttonhover = False
                    paintnonclientarea(m.HWnd)
                    Close()
                End If
            Case Else
                MyBase.WndProc(m)
                Exit Sub
        End Select
        'handled event. never send it down the WndProc() chain
        m.Result = IntPtr.Zero
    End Sub

    Private Sub nclbuttondblclk(ByRef m As Windows.Forms.Message)
        ' The base handler maximizes or restores on a caption double click. moveflag lets that
        ' change through wmwindowposchanging.
        moveflag = True
        MyBase.WndProc(m)
        moveflag = False
    End Sub

#End Region

#End Region 'nonclient

#Region "title change processing message"

    Private Sub wmsettext(ByRef m As Windows.Forms.Message)
        ' The base handler stores the new text first. The title is drawn by paintnonclientarea, so
        ' the frame is repainted afterwards.
        MyBase.WndProc(m)
        paintnonclientarea(m.HWnd)
    End Sub

#End Region

#Region "location change processing"

    <StructLayout(LayoutKind.Sequential)> _
    Private Structure WINDOWPOS
        Public hwnd As IntPtr
        Public hwndInsertAfter As IntPtr
        Public x As Integer
        Public y As Integer
        Public cx As Integer
        Public cy As Integer
        Public flags As UInteger
    End Structure

    Private Sub wmwindowposchanging(ByRef m As Windows.Forms.Message)
        ' Unless moveflag is set, a maximized window gets SWP_NOMOVE added, so dragging its
        ' caption cannot shift it. Code that maximizes or restores on purpose sets moveflag around
        ' a SendMessageA call.
        If (WindowState = FormWindowState.Maximized) And (Not moveflag) Then

            Dim windowposstruct = DirectCast(m.GetLParam(GetType(WINDOWPOS)), WINDOWPOS)
            windowposstruct.flags = windowposstruct.flags Or SWP_NOMOVE
            Runtime.InteropServices.Marshal.StructureToPtr(windowposstruct, m.LParam, False)

            Invalidate(False)
        End If
        MyBase.WndProc(m)
    End Sub

#End Region

#Region "activate processing"

    Private Sub wmactivate(ByVal m As System.Windows.Forms.Message)
        ' The low word is zero when the window is being deactivated, so any nonzero value marks
        ' the frame active. Clearing the flag is left to WM_NCACTIVATE.
        If (m.WParam.ToInt32 And &HFFFF) > 0 Then isncactive = True
        MyBase.WndProc(m)
        ' Mono sends no WM_NCPAINT to a window that a closed one uncovers, so the frame is painted
        ' when the window comes back to the front.
        If (m.WParam.ToInt32 And &HFFFF) > 0 Then postframepaint()
    End Sub

#End Region

#Region "syscommand"

    Private Sub wmsyscommand(ByRef m As Windows.Forms.Message)
        Dim releasehook As Boolean
        Dim storedminimumsize As Size

        ' The low four bits of wParam are used by the system, so they are masked off before
        ' comparing. Maximize is swallowed unless both ControlBox and MaximizeBox are set, which
        ' also covers requests from the WindowState setter.
        If (m.WParam.ToInt32 And &HFFF0) = SC_MAXIMIZE Then
            If Not (ControlBox And MaximizeBox) Then
                'handled event never send it down chain
                m.Result = IntPtr.Zero
                Exit Sub
            End If
        End If

        If (m.WParam.ToInt32 And &HFFF0) = SC_RESTORE Then
            storedminimumsize = MinimumSize
            ' Set through MyBase to get past the clamp in the MinimumSize override, so the restore
            ' is not held at the skinned minimum. Afterwards the stored minimum is set back, and
            ' where the restore lost the frame the window grows by the border sizes.
            MyBase.MinimumSize = New Size(0, 0)
            releasehook = True
        End If

        MyBase.WndProc(m)

        If releasehook Then
            ' .NET's forms come back at their designed client size, without the frame. Mono's get
            ' their whole framed size back from the window manager.
            If Type.GetType("Mono.Runtime") Is Nothing Then conformborders()
            MinimumSize = storedminimumsize
        End If
    End Sub

#End Region

#Region "wm_copydata processing"

    ''' <summary>
    ''' The Win32 COPYDATASTRUCT that the lParam of WM_COPYDATA points to.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Private Structure sCopyDataStruct
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    Private Function wmcopydatamessage(ByVal lparam As IntPtr) As Boolean
        ' lpData is only valid while this message is being handled, so the bytes are copied out
        ' before CopyData is raised. Messages whose dwData is not 2202 are ignored.
        Dim CopyDataStruct = DirectCast(Marshal.PtrToStructure(lparam, GetType(sCopyDataStruct)), sCopyDataStruct)
        If CopyDataStruct.dwData.ToInt32 <> 2202 Then
            Return False
        End If

        Dim bytestringarray() As Byte
        ' A cbData of zero gives an empty array and an empty string.
        ReDim bytestringarray(CopyDataStruct.cbData - 1)

        Marshal.Copy(CopyDataStruct.lpData, bytestringarray, 0, CopyDataStruct.cbData)

        ' The bytes are read as UTF-8 with no terminator handling, so a trailing zero byte sent by
        ' the other process becomes part of the string.
        Dim receivedtext As String = System.Text.Encoding.UTF8.GetString(bytestringarray)
        ' Handlers run while the sending process is still waiting for its SendMessage call to
        ' return.
        RaiseEvent CopyData(receivedtext)

        Return True
    End Function

#End Region

#Region "nonclient area painting"

    Private Declare Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' The four fields are in the same order as a Win32 RECT and hold edges, not a width and
    ''' height.
    ''' </summary>
    Private Structure NRECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer

        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            Me.left = left
            Me.top = top
            Me.right = right
            Me.bottom = bottom
        End Sub

        Public Function ToRectangle() As Drawing.Rectangle
            Return New Drawing.Rectangle(Me.left, Me.top, Me.right - Me.left, Me.bottom - Me.top)
        End Function

        Public Shared Function FromRectangle(ByVal rect As Drawing.Rectangle) As NRECT
            Return New NRECT(rect.Left, rect.Top, rect.Right, rect.Bottom)
        End Function

    End Structure
    Private Declare Function GetWindowRect Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpRect As NRECT) As Integer
    Private Structure NCCALCSIZE_PARAMS
        Public proposed As NRECT
        Public beforemove As NRECT
        Public clientbeforemove As NRECT
        Public wpostion As IntPtr
    End Structure

    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Integer
    Private Declare Function SendMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    Private Declare Function PostMessageA Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    Private Declare Function _TrackMouseEvent Lib "comctl32.dll" (ByVal tme As TRACKMOUSEEVENT) As Integer

#Region "close symbole code"
    Private Declare Function CreateCompatibleDC Lib "gdi32.dll" (ByVal hdc As IntPtr) As IntPtr
    Private Declare Function CreateCompatibleBitmap Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr
    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Integer
    Private Declare Function DeleteDC Lib "gdi32.dll" (ByVal hdc As IntPtr) As Integer
    Private Const SRCCOPY As Integer = &HCC0020
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Integer
    Private Declare Function StretchBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXOriginDest As Integer, ByVal nYOriginDest As Integer, ByVal nWidthDest As Integer, ByVal nHeightDest As Integer, ByVal hdcSrc As IntPtr, ByVal nXOriginSrc As Integer, ByVal nYOriginSrc As Integer, ByVal nWidthSrc As Integer, ByVal nHeightSrc As Integer, ByVal dwRop As Integer) As Integer
    Private Declare Function SetStretchBltMode Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal iStretchMode As Integer) As Integer
    Private Const COLORONCOLOR As Integer = 3
#End Region

    Private Const NTRUE As Integer = 1
    Private Const NFALSE As Integer = 0

    Private Const WM_NCCREATE As Integer = &H81
    Private Const WM_NCDESTROY As Integer = &H82
    Private Const WM_NCCALCSIZE As Integer = &H83
    Private Const WM_NCHITTEST As Integer = &H84
    Private Const WM_NCPAINT As Integer = &H85
    Private Const WM_NCACTIVATE As Integer = &H86
    Private Const WM_NCMOUSEMOVE As Integer = &HA0
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const WM_NCLBUTTONUP As Integer = &HA2
    Private Const WM_NCLBUTTONDBLCLK As Integer = &HA3
    Private Const WM_NCRBUTTONDOWN As Integer = &HA4
    Private Const WM_NCRBUTTONUP As Integer = &HA5
    Private Const WM_NCRBUTTONDBLCLK As Integer = &HA6
    Private Const WM_NCMBUTTONDOWN As Integer = &HA7
    Private Const WM_NCMBUTTONUP As Integer = &HA8
    Private Const WM_NCMBUTTONDBLCLK As Integer = &HA9
    Private Const WM_NCMOUSELEAVE As Integer = &H2A2
    Private Const WM_NCMOUSEHOVER As Integer = &H2A0

    Private Const WM_SETTEXT As Integer = &HC
    Private Const WM_WINDOWPOSCHANGING As Integer = &H46
    Private Const WM_WINDOWPOSCHANGED As Integer = &H47
    Private Const WM_ERASEBKGND As Integer = &H14
    Private Const WM_SYSCOMMAND As Integer = &H112
    Private Const WM_ACTIVATE As Integer = 6

    Private Const WM_COPYDATA As Integer = &H4A


    Private Const SWP_NOSIZE As Integer = &H1
    Private Const SWP_NOMOVE As Integer = &H2
    Private Const SWP_NOREDRAW As Integer = &H8
    Private Const SWP_FRAMECHANGED As Integer = &H20
    Private Const SWP_NOCOPYBITS As Integer = &H100
    Private Const SWP_NOSENDCHANGING As Integer = &H400

    Private Const SC_MINIMIZE As Integer = &HF020
    Private Const SC_MAXIMIZE As Integer = &HF030
    Private Const SC_RESTORE As Integer = &HF120

#End Region

#Region "paint non client area"

    Private Sub paintnonclientarea(ByVal hwnd As IntPtr)
        ' Painting stops once closing has been accepted or disposal has started.
        If closingflag Then Exit Sub
        If Disposing Then Exit Sub

        Dim attributes As Imaging.ImageAttributes
        Dim activebasecolor As Color
        Dim buttonrect, windowrect As Rectangle
        Dim thiscenterbuttoncolor As Color
        Dim hdcwindow, hdcMem2 As IntPtr
        Dim hbmMem As IntPtr
        Dim xbuttonsupport As Boolean
        Dim g As Graphics
        Dim xButtonX As Integer
        Dim rect As NRECT
        Dim minbuttonrect(), maxbuttonrect() As Rectangle
        Dim titletextbrush As SolidBrush
        Dim buttonbrush As SolidBrush
        Dim textformat As StringFormat
        Dim flagimagewidth As Integer

        'set some color for compatibility
        If isncactive Then
            activebasecolor = skinbaseactivecolor
        Else
            activebasecolor = skinbaseinactivecolor
        End If
        'create the whole background area solid brush
        Dim windowbrush As SolidBrush = New SolidBrush(activebasecolor)

        titletextbrush = New SolidBrush(Color.FromArgb(240, 240, 240))


        xbuttonsupport = MinimizeBox Or MaximizeBox

        'initialize the return value parameters
        rect = New NRECT(0, 0, 0, 0)

        'get the window rectangle
        If (GetWindowRect(hwnd, rect) = 0) Then Exit Sub

        'set windowrect rectangle (0 based) that paints the whole background amd draws repositione the xbuttons in the titlebar
        windowrect = New Rectangle(0, 0, rect.right - rect.left, rect.bottom - rect.top)

        'Get window drawing HDC for painting and create a compatible HDC to draw the new non-client area
        hdcwindow = GetWindowDC(hwnd)
        hdcMem2 = CreateCompatibleDC(hdcwindow)

        'create a compatible bitmap in a memory HDC
        hbmMem = CreateCompatibleBitmap(hdcwindow, windowrect.Width, windowrect.Height)

        'select the new bitmap into the memory HDC so we draw into it
        Dim hbmOld As IntPtr = SelectObject(hdcMem2, hbmMem)
        SetStretchBltMode(hdcMem2, COLORONCOLOR)

        'Create a graphics object from the DC we want to draw the non-client area in
        g = Graphics.FromHdc(hdcMem2)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        'create a buffer attribute
        attributes = New ImageAttributes()
        attributes.SetWrapMode(WrapMode.TileFlipXY)

        'fill in the window but leave now room for the menu bar shadow
        'borderrectangletop&left
        g.FillRectangle(windowbrush, 0, 0, windowrect.Width, drawskintopborder) 'formtoprectangle
        g.FillRectangle(windowbrush, 0, 0, drawskinsideborder, windowrect.Height) 'formleftsiderectangle
        g.FillRectangle(windowbrush, windowrect.Width - drawskinsideborder, 0, drawskinsideborder, windowrect.Height) 'formrightsiderectangle
        g.FillRectangle(windowbrush, 0, windowrect.Height - drawskinbottomborder, windowrect.Width, drawskinbottomborder) 'formbottomrectangel

        'flag button
        flagimagewidth = (My.Resources.formicon.Width * drawskintopborder / My.Resources.formicon.Height)

        g.DrawImage(My.Resources.formicon, New Rectangle(4 * monitordpixfactor, 0, flagimagewidth, drawskintopborder), 0, 0, My.Resources.formicon.Width, My.Resources.formicon.Height, GraphicsUnit.Pixel, attributes)

        'setup text anchor on formicon
        textformat = New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center}
        'painttext
        g.DrawString(Text, Font, titletextbrush, flagimagewidth + 8 * monitordpixfactor, drawskintopborder / 2, textformat)

        'minimiza buttonZ
        thiscenterbuttoncolor = activebasecolor
        If ControlBox And xbuttonsupport Then
            If MinimizeBox Then
                If minbuttonpressed Then
                    thiscenterbuttoncolor = skinbluepressedcolor

                ElseIf minbuttonhover Then
                    thiscenterbuttoncolor = skinbluehovercolor
                End If
            End If
        Else
            ' Color.Empty means the button is not drawn at all, leaving the plain title bar
            ' background.
            thiscenterbuttoncolor = Color.Empty
        End If

        ' Same layout as nchittest: minimize, maximize, then close, ending drawskinsideborder
        ' short of the right border strip.
        xButtonX = windowrect.Width - (drawskinsideborder * 2) - drawclosebuttonwidth - 2 * drawsbuttonwidth
        buttonrect = New Rectangle(xButtonX, 0, drawsbuttonwidth, drawsbuttonheight)

        'get the minima rectangle vs. background
        minbuttonrect = getminimizerectangles(buttonrect)

        'fill the minimize button rectangle
        If Not thiscenterbuttoncolor.IsEmpty Then
            buttonbrush = New SolidBrush(thiscenterbuttoncolor)
            g.FillRectangle(buttonbrush, buttonrect)
            buttonbrush.Dispose()

            'minima foreground symbol
            If MinimizeBox Then
                g.FillRectangle(Brushes.White, minbuttonrect(3))
            Else
                ' Gray marks a minimize button that is shown because MaximizeBox is set but cannot
                ' be used.
                g.FillRectangle(Brushes.Gray, minbuttonrect(3))
            End If
        End If


        'maxima buttonZ
        thiscenterbuttoncolor = activebasecolor
        If ControlBox And xbuttonsupport Then
            If MaximizeBox Then
                If maxbuttonpressed Then
                    thiscenterbuttoncolor = skinbluepressedcolor
                ElseIf maxbuttonhover Then
                    thiscenterbuttoncolor = skinbluehovercolor
                End If
            End If
        Else
            thiscenterbuttoncolor = Color.Empty
        End If

        xButtonX = xButtonX + drawsbuttonwidth
        buttonrect = New Rectangle(xButtonX, 0, drawsbuttonwidth, drawsbuttonheight)

        'get the maxima rectangle vs. background
        maxbuttonrect = getmaximizerectangles(buttonrect)

        'fill the maximimize button rectangle
        If Not thiscenterbuttoncolor.IsEmpty Then
            buttonbrush = New SolidBrush(thiscenterbuttoncolor)
            g.FillRectangle(buttonbrush, buttonrect)
            buttonbrush.Dispose()

            'maxima forgound symbol
            If MaximizeBox Then
                g.FillRectangles(Brushes.White, maxbuttonrect)
            Else
                g.FillRectangles(Brushes.Gray, maxbuttonrect)
            End If
        End If

        'close flag forgound symbole 
        If isncactive Then
            thiscenterbuttoncolor = skincloseactivecolor
        Else
            thiscenterbuttoncolor = skincloseinactivecolor
        End If

        If ControlBox Then
            If closebuttonpressed Then
                thiscenterbuttoncolor = skinclosepressedcolor
            ElseIf closebuttonhover Then
                thiscenterbuttoncolor = skinclosehovercolor
            End If
        Else
            thiscenterbuttoncolor = Color.Empty
        End If


        xButtonX = xButtonX + drawsbuttonwidth
        buttonrect = New Rectangle(xButtonX, 0, drawclosebuttonwidth, drawsbuttonheight)

        'fill the close button rectangle
        If Not thiscenterbuttoncolor.IsEmpty Then
            Dim closebrush As New SolidBrush(thiscenterbuttoncolor)
            g.FillRectangle(closebrush, buttonrect)
            closebrush.Dispose()
            ' The X uses the top and height of the maximize square, so all three symbols line up
            ' vertically.
            fillclosesymbol(g, buttonrect, maxbuttonrect(0).Top, maxbuttonrect(1).Height) ''-> extra X inside extra flag
        End If

        'three bit blocks and one for text
        'draw the toprectangle relative to coordinates from hdcwindow at 0,0 to hdcwindow 0.0, and with size windowrect.Width x drawskintopborder - top
        BitBlt(hdcwindow, 0, 0, windowrect.Width, drawskintopborder, hdcMem2, 0, 0, SRCCOPY)

        'draw the left side rectangle
        BitBlt(hdcwindow, 0, 0, drawskinsideborder, windowrect.Height, hdcMem2, 0, 0, SRCCOPY)

        'draw the right side rectangle
        BitBlt(hdcwindow, windowrect.Width - drawskinsideborder, 0, drawskinsideborder, windowrect.Height, hdcMem2, windowrect.Width - drawskinsideborder, 0, SRCCOPY)

        'draw the bottom rectangle
        BitBlt(hdcwindow, 0, windowrect.Height - drawskinbottomborder, windowrect.Width, drawskinbottomborder, hdcMem2, 0, windowrect.Height - drawskinbottomborder, SRCCOPY)

        'dipose brush
        g.Dispose()
        SelectObject(hdcMem2, hbmOld)
        DeleteObject(hbmMem)
        DeleteDC(hdcMem2)
        ReleaseDC(hwnd, hdcwindow)
        windowbrush.Dispose()
        titletextbrush.Dispose()
        textformat.Dispose()

    End Sub

#Region "local button and button symbol painting functions"

    Private Function getminimizerectangles(ByVal buttonarea As Rectangle) As Rectangle()

        Dim aminimizerectangles(3) As Rectangle
        Dim symbolwidth, symbolheight, dotwidth, dotheight, dothalfwidth, dothalfheight As Integer

        ' The Integer assignment rounds. For a 26 x 18 button, symbolwidth is 9 and symbolheight
        ' is 6.
        symbolwidth = buttonarea.Width / 3
        symbolheight = buttonarea.Height / 3


        ' Adding 0.2 before Int rounds fractions of 0.8 or more up and drops smaller ones. At
        ' factor 1 the dot is 2 pixels, at 1.5 it is 3.
        dotwidth = Int(2 * monitordpixfactor + 0.2)
        dotheight = Int(2 * monitordpiyfactor + 0.2)
        dothalfwidth = Int(dotwidth / 2)
        dothalfheight = Int(dotheight / 2)

        ' Element 1 only places the bar and is never drawn. Elements 0 and 2 stay empty, and only
        ' element 3 is painted.
        aminimizerectangles(1).Y = buttonarea.Top + symbolheight - dothalfheight
        aminimizerectangles(1).Height = symbolheight + 2 * dothalfheight
        aminimizerectangles(3).X = buttonarea.Left + symbolwidth - dothalfwidth
        aminimizerectangles(3).Y = aminimizerectangles(1).Bottom - dotheight
        aminimizerectangles(3).Width = symbolwidth
        aminimizerectangles(3).Height = dotheight

        Return aminimizerectangles

    End Function

    Private Function getmaximizerectangles(ByVal buttonarea As Rectangle) As Rectangle()

        Dim amaximizerectangles(3) As Rectangle
        Dim symbolwidth, symbolheight, dotwidth, dotheight, dothalfwidth, dothalfheight As Integer

        symbolwidth = buttonarea.Width / 3
        symbolheight = buttonarea.Height / 3

        dotwidth = Int(2 * monitordpixfactor + 0.2)
        dotheight = Int(2 * monitordpiyfactor + 0.2)
        dothalfwidth = Int(dotwidth / 2)
        dothalfheight = Int(dotheight / 2)

        ' Four bars make the outline: top, left, right and bottom. For a 26 x 18 button at factor
        ' 1, the top bar starts 8 right and 5 down and is 11 x 2. The side bars are 2 x 8, and the
        ' bottom bar is at 11 down.
        amaximizerectangles(0).X = buttonarea.Left + symbolwidth - dothalfwidth
        amaximizerectangles(0).Y = buttonarea.Top + symbolheight - dothalfheight
        amaximizerectangles(0).Width = symbolwidth + 2 * dothalfwidth
        amaximizerectangles(0).Height = dotheight

        amaximizerectangles(1).X = buttonarea.Left + symbolwidth - dothalfwidth
        amaximizerectangles(1).Y = buttonarea.Top + symbolheight - dothalfheight
        amaximizerectangles(1).Width = dotwidth
        amaximizerectangles(1).Height = symbolheight + 2 * dothalfheight

        amaximizerectangles(2).X = amaximizerectangles(0).Right - dotwidth
        amaximizerectangles(2).Y = buttonarea.Top + symbolheight - dothalfheight
        amaximizerectangles(2).Width = dotwidth
        amaximizerectangles(2).Height = symbolheight + 2 * dothalfheight

        amaximizerectangles(3).X = buttonarea.Left + symbolwidth - dothalfwidth
        amaximizerectangles(3).Y = amaximizerectangles(1).Bottom - dotheight
        amaximizerectangles(3).Width = symbolwidth + 2 * dothalfwidth
        amaximizerectangles(3).Height = dotheight

        Return amaximizerectangles

    End Function

    Private Sub fillclosesymbol(ByVal g As Graphics, ByVal buttonarea As Rectangle, ByVal symboltop As Integer, ByVal symbolheight As Integer)

        Dim x, xdotwidth As Integer
        Dim d As Point
        Dim rs() As Rectangle
        Dim symbolwidth As Integer

        ' Converts the vertical symbol height into horizontal pixels, used only to centre the X.
        ' At factor 1 with a height of 8 and a 44-wide button, x is (44 - 8) / 2 - 1.5 = 16.5,
        ' which the Integer assignment rounds to 16.
        symbolwidth = monitordpixfactor * symbolheight / monitordpiyfactor

        xdotwidth = Int(3 * monitordpixfactor + 0.2)

        'left leg of x
        x = (buttonarea.Width - symbolwidth) / 2 - xdotwidth / 2

        ' There is one slice, one pixel high, per row. symbolheight must be at least 1, or rs(0)
        ' is out of range.
        ReDim rs(0 To symbolheight - 1)

        d = New Point(1, 1)

        rs(0).X = buttonarea.Left + x
        rs(0).Y = symboltop
        rs(0).Width = xdotwidth
        rs(0).Height = 1

        ' Each slice moves one pixel right and one down, giving a 45-degree leg.
        For i As Integer = 1 To symbolheight - 1
            rs(i) = moverectangle(rs(i - 1), d)
        Next
        g.FillRectangles(Brushes.White, rs)

        'right leg of x
        d = New Point(1, -1)

        ' The second leg starts at the bottom row, climbs, and overwrites the same array.
        rs(0).X = buttonarea.Left + x
        rs(0).Y = symboltop + symbolheight - 1
        rs(0).Width = xdotwidth
        rs(0).Height = 1
        For y2 As Integer = 1 To symbolheight - 1
            rs(y2) = moverectangle(rs(y2 - 1), d)
        Next

        g.FillRectangles(Brushes.White, rs)

    End Sub

    Private Function moverectangle(ByVal rect As Rectangle, ByVal offset As Point) As Rectangle
        moverectangle.X = rect.X + offset.X
        moverectangle.Y = rect.Y + offset.Y
        moverectangle.Width = rect.Width
        moverectangle.Height = rect.Height
    End Function

#End Region

#End Region

#Region "non-client operation"

    Private Sub clientareacalculate(ByRef ncarea As System.Drawing.Rectangle)
        ' The rectangle is changed in place through ByRef.
        ncarea.Y = ncarea.Y + drawskintopborder

        ncarea.X = ncarea.X + drawskinsideborder

        ncarea.Width = ncarea.Width - (2 * drawskinsideborder)

        ncarea.Height = ncarea.Height - (drawskintopborder + drawskinbottomborder)
    End Sub

    Private Sub conformborders()
        ' Grows the window by the border totals so the client area keeps its designed size. At
        ' factor 1 that adds 6 to the width and 25 to the height.
        Size = New Size(Width + (2 * drawskinsideborder), Height + (drawskintopborder + drawskinbottomborder))
    End Sub

#End Region

#End Region

End Class
