Imports System.Drawing.Drawing2D

Partial Public Class ColorBar

	Public Sub New()
		SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or _
		  ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
		' Colors and Positions are filled by SetColor in Hue mode.
		hueColors = New ColorBlend()
		' The checker image is drawn in tiles of its own size.
		transparentImageSize = New Size(64, 64)
		_Color = Color.FromArgb(0, 0, 0)
		SetColor(_Color)
		SetBarRectangle()
	End Sub

	''' <summary>
	''' The bar fills the control above the marker, 5 px in from each side so the 10 px wide
	''' marker stays inside at both ends.
	''' </summary>
	Private Sub SetBarRectangle()
		barRectangle = New Rectangle(5, 0, Math.Max(1, ClientSize.Width - 11), Math.Max(1, ClientSize.Height - 13))
		SetSliderRectangle()
	End Sub

	''' <summary>
	''' The marker's bounds as DrawSlider draws it for the current Value.
	''' </summary>
	Private Sub SetSliderRectangle()
		Dim mark = Convert.ToInt32(barRectangle.Width * Value) + barRectangle.X
		sliderRectangle = New Rectangle(mark - 5, ClientSize.Height - 13, 11, 11)
	End Sub

End Class
