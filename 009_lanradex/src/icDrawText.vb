Option Strict On
Option Explicit On 
Option Infer Off

''' <summary>
''' Draws its text in bold at a size taken from the control height, not from Font.Size; only the
''' family of Font is used.
''' </summary>
Public Class icDrawText
	Inherits System.Windows.Forms.Control

	''' <summary>
	''' Added on both sides, so a fitted control is the measured text width plus 10 pixels.
	''' </summary>
	Private Const SPACERX As Integer = 5 'the minimum padding of the text to the right and left side when conform width is set to true


	Private fontproperty As Font
	' Empty rather than Nothing: Mono hands the text to the native window as it is created, and
	' fails on Nothing.
	Private textproperty As String = String.Empty
	Private textalignproperty As ContentAlignment
	Private conformwidthproperty As Boolean


	Public Sub New()
		MyBase.New()
		' With these styles the whole background is filled in OnPaint, so no separate erase pass
		' runs before it.
		SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: Text
	'Desc: Getting returns the stored text.
	'Setting stores the text, does the conform width if the property is set to true and refreshes the control.
	'-------------------------------------------------------------------------------------------------------------
	Public Overrides Property Text() As String
		Get
			Return textproperty
		End Get
		Set(ByVal value As String)
			textproperty = value
			' The fit runs before Refresh so the text is drawn at the new width.
			If conformwidthproperty Then conformwidthcore()
			Refresh()
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: textalign
	'Desc: When the object is set here, refresh is done to paint with the text at the new location
	'-------------------------------------------------------------------------------------------------------------
	Public Property TextAlign() As ContentAlignment
		Get
			Return textalignproperty
		End Get
		Set(ByVal value As ContentAlignment)
			textalignproperty = value
			Refresh()
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: conformwidth
	'Desc: When set, the width is conformed to the text on the next text change or resize.
	'Warning: Setting the Text property, calling this method or resizing the control when at AutoSize = true,
	'don't call it twice or make infinite loop.
	'-------------------------------------------------------------------------------------------------------------
	Public Property ConformWidth() As Boolean
		Get
			Return conformwidthproperty
		End Get
		Set(ByVal value As Boolean)
			' Setting this does not resize the control; the width follows at the next Text change
			' or size change.
			conformwidthproperty = value
		End Set
	End Property

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnSizeChanged
	'Desc: When object is resized, that the conform width has to be done, and we call conformwidthcore.
	'Warning: Setting the Text property, calling this method or resizing the control when at AutoSize = true,
	'don't call it twice or make infinite loop.
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
		MyBase.OnSizeChanged(e)
		' Setting Width in conformwidthcore comes back here once. That pass measures with the same
		' height and gets the same width, and an unchanged Width raises no further size change, so
		' the recursion stops.
		If conformwidthproperty Then conformwidthcore()
		Invalidate()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: OnPaint
	'Desc: We paint background and text
	'The font size follows the height of the control.
	'-------------------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
		Dim bgrectangle As New Rectangle(0, 0, Width, Height)
		Dim bgbrush As New SolidBrush(BackColor)
		Dim fgbrush As New SolidBrush(ForeColor)
		Dim format As New StringFormat
		Dim textfont As Font

		e.Graphics.FillRectangle(bgbrush, bgrectangle)
		' Nothing compares equal to "" in Visual Basic, so a Nothing text paints only the
		' background.
		If textproperty <> "" Then
			setupformat(format, textalignproperty)
			' Pixel size is 90% of the height with a floor of 2. A height of 20 gives 18 pixels
			' and a height of 1 gives 2.
			textfont = New Font(Font.FontFamily, CSng(Math.Max(0.9 * Height, 2)), FontStyle.Bold, GraphicsUnit.Pixel)
			e.Graphics.DrawString(textproperty, textfont, fgbrush, bgrectangle, format)
			textfont.Dispose()
		End If
		format.Dispose()
		fgbrush.Dispose()
		bgbrush.Dispose()
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: conformwidthcore
	'Desc: We set the control width according to the text width
	'WARNING: May cause exceptions if the method is called in the constructor code (do it after
	'the constructor or anywhere else to make sure the object is constructed).
	'Warning: Setting the Text property, calling this method or resizing the control when at AutoSize = true,
	'don't call it twice or make infinite loop.
	'-------------------------------------------------------------------------------------------------------------
	Private Sub conformwidthcore()
		Dim g As Graphics, textfont As Font
		Dim w As Integer

		g = CreateGraphics()
		g.PageUnit = GraphicsUnit.Pixel
		' Must stay identical to the font built in OnPaint, or the fitted width will not match the
		' drawn text.
		textfont = New Font(Font.FontFamily, CSng(Math.Max(0.9 * Height, 2)), FontStyle.Bold, GraphicsUnit.Pixel)
		' CInt rounds half to even, so a measured 60.5 plus 10 gives 70.
		w = CInt(g.MeasureString(textproperty, textfont).Width + 2 * SPACERX) 'minumum x padding
		textfont.Dispose()
		g.Dispose()
		Width = w
	End Sub

	'-------------------------------------------------------------------------------------------------------------
	'Name: setupformat
	'Desc: Set the format to paint the text with the hor and vert alignment.
	'-------------------------------------------------------------------------------------------------------------
	Private Sub setupformat(ByVal format As StringFormat, ByVal align As ContentAlignment)
		' A value outside these nine cases leaves the StringFormat defaults of near and near.
		Select Case align
			Case ContentAlignment.BottomCenter
				format.Alignment = StringAlignment.Center
				format.LineAlignment = StringAlignment.Far
			Case ContentAlignment.BottomLeft
				format.Alignment = StringAlignment.Near
				format.LineAlignment = StringAlignment.Far
			Case ContentAlignment.BottomRight
				format.Alignment = StringAlignment.Far
				format.LineAlignment = StringAlignment.Far
			Case ContentAlignment.MiddleCenter
				format.Alignment = StringAlignment.Center
				format.LineAlignment = StringAlignment.Center
			Case ContentAlignment.MiddleLeft
				format.Alignment = StringAlignment.Near
				format.LineAlignment = StringAlignment.Center
			Case ContentAlignment.MiddleRight
				format.Alignment = StringAlignment.Far
				format.LineAlignment = StringAlignment.Center
			Case ContentAlignment.TopCenter
				format.Alignment = StringAlignment.Center
				format.LineAlignment = StringAlignment.Near
			Case ContentAlignment.TopLeft
				format.Alignment = StringAlignment.Near
				format.LineAlignment = StringAlignment.Near
			Case ContentAlignment.TopRight
				format.Alignment = StringAlignment.Far
				format.LineAlignment = StringAlignment.Near
		End Select
	End Sub

End Class
