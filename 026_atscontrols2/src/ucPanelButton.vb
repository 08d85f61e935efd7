Imports System.ComponentModel

''' <summary>
''' A flat image button of the skin's panels: a plain button, a toggle (CheckBoxStyle), a toggle
''' that a click only turns on (with OptionStyle), or a toggle of CheckedEx (CheckBoxStyleEx).
''' The image fills the smaller side divided by ImageRatio, centred; its Text, put there by the
''' text tables through AccessibleDescription, shows as its tool tip.
''' </summary>
Public Class ucPanelButton
    Inherits UserControl

    Public Enum CheckedExEnum
        NotChecked = 0
        Checked = 1
    End Enum

    ''' <summary>Raised when Checked or CheckedEx changes by a click or by setting it; not by SilentCheck.</summary>
    Public Event CheckedChanged(ByVal sender As Object)

    Private imageproperty As Image
    Private disabledimageproperty As Image
    Private imageexproperty As Image
    Private imageratioproperty As Single = 1.5!
    Private checkboxstyleproperty As Boolean
    Private checkboxstyleexproperty As Boolean
    Private optionstyleproperty As Boolean
    Private checkedproperty As Boolean
    Private checkedexproperty As CheckedExEnum
    Private hover As Boolean
    Private pressed As Boolean
    Private tips As ToolTip

    Public Sub New()
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        BackColor = Color.DimGray
    End Sub

    Public Property Image() As Image
        Get
            Return imageproperty
        End Get
        Set(ByVal value As Image)
            imageproperty = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Drawn while disabled; without it the image is drawn greyed.</summary>
    Public Property DisabledImage() As Image
        Get
            Return disabledimageproperty
        End Get
        Set(ByVal value As Image)
            disabledimageproperty = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Drawn instead of Image while CheckedEx is Checked.</summary>
    Public Property ImageEx() As Image
        Get
            Return imageexproperty
        End Get
        Set(ByVal value As Image)
            imageexproperty = value
            Invalidate()
        End Set
    End Property

    ''' <summary>The smaller side of the button divided by the image's size: 1.5 puts a 16 pixel image on a 24 pixel button.</summary>
    Public Property ImageRatio() As Single
        Get
            Return imageratioproperty
        End Get
        Set(ByVal value As Single)
            If value > 0 Then imageratioproperty = value
            Invalidate()
        End Set
    End Property

    Public Property CheckBoxStyle() As Boolean
        Get
            Return checkboxstyleproperty
        End Get
        Set(ByVal value As Boolean)
            checkboxstyleproperty = value
            Invalidate()
        End Set
    End Property

    Public Property CheckBoxStyleEx() As Boolean
        Get
            Return checkboxstyleexproperty
        End Get
        Set(ByVal value As Boolean)
            checkboxstyleexproperty = value
            Invalidate()
        End Set
    End Property

    ''' <summary>With CheckBoxStyle, a click turns the button on but never off; code turns it off.</summary>
    Public Property OptionStyle() As Boolean
        Get
            Return optionstyleproperty
        End Get
        Set(ByVal value As Boolean)
            optionstyleproperty = value
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return checkedproperty
        End Get
        Set(ByVal value As Boolean)
            If value = checkedproperty Then Return
            SilentCheck(value)
            RaiseEvent CheckedChanged(Me)
        End Set
    End Property

    Public Property CheckedEx() As CheckedExEnum
        Get
            Return checkedexproperty
        End Get
        Set(ByVal value As CheckedExEnum)
            If value = checkedexproperty Then Return
            checkedexproperty = value
            Invalidate()
            RaiseEvent CheckedChanged(Me)
        End Set
    End Property

    ''' <summary>Sets Checked without raising CheckedChanged.</summary>
    Public Sub SilentCheck(ByVal value As Boolean)
        checkedproperty = value
        Invalidate()
    End Sub

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
            If tips Is Nothing Then
                If String.IsNullOrEmpty(value) Then Return
                tips = New ToolTip
            End If
            tips.SetToolTip(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If checkboxstyleproperty Then
            If Not (optionstyleproperty And checkedproperty) Then Checked = Not checkedproperty
        ElseIf checkboxstyleexproperty Then
            CheckedEx = If(checkedexproperty = CheckedExEnum.Checked, CheckedExEnum.NotChecked, CheckedExEnum.Checked)
        End If
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        hover = True
        Invalidate()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        hover = False
        pressed = False
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then pressed = True
        Invalidate()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        pressed = False
        Invalidate()
        MyBase.OnMouseUp(e)
    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As EventArgs)
        Invalidate()
        MyBase.OnEnabledChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim g As Graphics = e.Graphics
        Dim down As Boolean = pressed Or checkedproperty Or checkedexproperty = CheckedExEnum.Checked
        Dim back As Color = BackColor
        If down Then
            back = ControlPaint.Dark(back, 0.1!)
        ElseIf hover And Enabled Then
            back = ControlPaint.Light(back, 0.3!)
        End If
        Using fill As New SolidBrush(back)
            g.FillRectangle(fill, ClientRectangle)
        End Using
        If down Or (hover And Enabled) Then DrawBevel(g, ClientRectangle, down)

        Dim picture As Image = imageproperty
        If checkedexproperty = CheckedExEnum.Checked AndAlso imageexproperty IsNot Nothing Then picture = imageexproperty
        If Not Enabled AndAlso disabledimageproperty IsNot Nothing Then picture = disabledimageproperty
        If picture Is Nothing Then Return
        ' The image keeps its aspect inside a square of the smaller side over the ratio; a
        ' pressed button shifts it one pixel down and right.
        Dim side As Single = Math.Min(Width, Height) / imageratioproperty
        Dim scale As Single = side / Math.Max(picture.Width, picture.Height)
        Dim w As Integer = CInt(picture.Width * scale), h As Integer = CInt(picture.Height * scale)
        Dim shift As Integer = If(down, 1, 0)
        Dim r As New Rectangle((Width - w) \ 2 + shift, (Height - h) \ 2 + shift, w, h)
        g.InterpolationMode = InterpolationMode.HighQualityBicubic
        If Not Enabled AndAlso disabledimageproperty Is Nothing Then
            Using attributes As New Imaging.ImageAttributes
                attributes.SetColorMatrix(New Imaging.ColorMatrix(New Single()() {
                    New Single() {0.3!, 0.3!, 0.3!, 0, 0}, New Single() {0.59!, 0.59!, 0.59!, 0, 0},
                    New Single() {0.11!, 0.11!, 0.11!, 0, 0}, New Single() {0, 0, 0, 0.5!, 0}, New Single() {0, 0, 0, 0, 1}}))
                g.DrawImage(picture, r, 0, 0, picture.Width, picture.Height, GraphicsUnit.Pixel, attributes)
            End Using
        Else
            g.DrawImage(picture, r)
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso tips IsNot Nothing Then tips.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
