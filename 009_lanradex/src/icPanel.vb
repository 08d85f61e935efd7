' Paints a flat panel in its back color and, when the effect is RAISEDUP, adds a one-pixel light
' top and left edge and a dark bottom and right edge so it looks raised. Setting the effect
' repaints at once, and a resize invalidates so the edges follow the new size.
Option Strict On
Option Explicit On 
Option Infer Off


Public Class icPanel

	Public Enum enumPanelEffect As Integer
		NONE = 0
		RAISEDUP = 1
	End Enum

	Private paneleffectproperty As enumPanelEffect

	Public Sub New()
		MyBase.New()
		InitializeComponent()
		' With these styles, OnPaint does all the drawing, and its fill stands in for the usual
		' background erase.
		SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
	End Sub

	Public Property PanelEffect() As enumPanelEffect
		Get
			Return paneleffectproperty
		End Get
		Set(ByVal value As enumPanelEffect)
			paneleffectproperty = value
			Refresh()
		End Set
	End Property

	Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
		MyBase.OnResize(eventargs)
		' Without this, an enlarged panel could keep its old right and bottom edge lines.
		Invalidate()
	End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		Dim rectangle As Rectangle
		Dim brush As SolidBrush
		Dim lightpen As Pen, darkpen As Pen

		rectangle = New Rectangle(0, 0, Width, Height)
		brush = New SolidBrush(BackColor)
		lightpen = New Pen(Color.FromArgb(180, 180, 180))
		darkpen = New Pen(Color.FromArgb(35, 35, 35))
		MyBase.OnPaint(e)
		e.Graphics.FillRectangle(brush, rectangle)
		Select Case paneleffectproperty
			Case enumPanelEffect.RAISEDUP
				' Light lines stop two pixels short so the dark lines own the corners: a 100x20
				' panel gets a light top from x 0 to 98 and a dark right edge at x 99.
				e.Graphics.DrawLine(lightpen, rectangle.X, rectangle.Y, rectangle.X + rectangle.Width - 2, rectangle.Y)
				e.Graphics.DrawLine(lightpen, rectangle.X, rectangle.Y, rectangle.X, rectangle.Y + rectangle.Height - 2)
				e.Graphics.DrawLine(darkpen, rectangle.X, rectangle.Y + rectangle.Height - 1, rectangle.X + rectangle.Width - 1, rectangle.Y + rectangle.Height - 1)
				e.Graphics.DrawLine(darkpen, rectangle.X + rectangle.Width - 1, rectangle.Y, rectangle.X + rectangle.Width - 1, rectangle.Y + rectangle.Height - 1)
		End Select
		brush.Dispose()
		lightpen.Dispose()
		darkpen.Dispose()
	End Sub

End Class
