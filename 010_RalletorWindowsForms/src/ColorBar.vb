' Provides a horizontal slider control that edits one channel of a color: red, green, blue, alpha,
' hue, saturation or value, as chosen by BarMode. Assigning Color or BarMode calls SetColor, which
' derives the gradient end colors and the normalized slider position _Value from the color.
' Assigning Value goes the other way: SetValue rewrites only the active channel of _Color. OnPaint
' fills barRectangle with the gradient and draws a marker at barRectangle.X + Width * Value. A
' left press inside the bar or slider starts a drag, moves update Value clamped to 0..1, and
' release ends it.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing

<DefaultEvent("ColorChanged")> Partial Public Class ColorBar : Inherits Control
	''' <summary>
	''' Raised by the Color and Value setters, SetAlpha and SetHsv; changing BarMode alone does not
	''' raise it.
	''' </summary>
	Public Event ColorChanged As EventHandler(Of EventArgs)
	Protected Overridable Sub OnColorChanged(e As EventArgs)
		RaiseEvent ColorChanged(Me, e)
	End Sub

	''' <summary>
	''' barRectangle is both where the gradient is painted and the span that mouse X positions are
	''' mapped onto 0..1; a press inside sliderRectangle is also accepted.
	''' </summary>
	Private barRectangle As Rectangle
	Private sliderRectangle As Rectangle

	''' <summary>
	''' Gradient end colors for Value 0 and Value 1 in the current mode.
	''' </summary>
	Private minColor As Color
	Private maxColor As Color
	''' <summary>
	''' Eleven-stop blend used only when painting in Hue mode.
	''' </summary>
	Private hueColors As ColorBlend

	''' <summary>
	''' True from a left press on the bar or slider until left release; only then do mouse moves
	''' change Value.
	''' </summary>
	Private mousePress As Boolean

	Private transparentImage As Bitmap
	Private transparentImageSize As Size

	<DefaultValue("0,0,0")> _
	<Category("表示"), Description("色を取得または設定します。")> _
	<RefreshProperties(RefreshProperties.All)> _
	Public Overloads Property Color As Color
		Get
			Return _Color
		End Get
		Set(ByVal value As Color)
			' SetColor recomputes _Value from the new color, so assigning Color also moves the
			' slider.
			_Color = value
			SetColor(value)
			SetSliderRectangle()
			Invalidate()
			OnColorChanged(EventArgs.Empty)
		End Set
	End Property
	Private _Color As Color
	<Category("表示"), Description("変更する色の種類を取得または設定します。")> _
	<DefaultValue("Red")> _
	<RefreshProperties(RefreshProperties.All)> _
	Public Property BarMode As ColorBarMode
		Get
			Return _BarMode
		End Get
		Set(ByVal value As ColorBarMode)
			_BarMode = value
			' The checker image is held only while in Alpha mode and disposed on leaving it.
			If value = ColorBarMode.Alpha AndAlso _
			  transparentImage Is Nothing Then
				transparentImage = My.Resources.Transparent64
			ElseIf value <> ColorBarMode.Alpha AndAlso _
			  transparentImage IsNot Nothing Then
				transparentImage.Dispose()
				transparentImage = Nothing
			End If
			' Re-derives endpoints and position for the new channel, e.g. switching to Green with
			' color (10,200,30) puts the slider at 200/255, about 0.784.
			SetColor(Color)
			SetSliderRectangle()
			Invalidate()
		End Set
	End Property
	Private _BarMode As ColorBarMode

	<Browsable(False)> _
	Public Property Value As Single
		Get
			Return _Value
		End Get
		Set(ByVal value As Single)
			' SetValue changes only the active channel; minColor and maxColor are kept, since in
			' RGB and alpha modes they depend only on the other channels.
			_Value = value
			SetValue(value)
			SetSliderRectangle()
			Invalidate()
			OnColorChanged(EventArgs.Empty)
		End Set
	End Property
	Private _Value As Single

	''' <summary>
	''' Only the alpha changes. minColor and maxColor are left as they were, and _Value follows
	''' the alpha only in Alpha mode.
	''' </summary>
	Public Sub SetAlpha(alpha As Integer)
		' Color.FromArgb(alpha, color) keeps R, G and B and throws ArgumentException if alpha is
		' outside 0..255.
		_Color = Color.FromArgb(alpha, _Color)
		If BarMode = ColorBarMode.Alpha Then _Value = _Color.A / 255
		SetSliderRectangle()
		Invalidate()
		OnColorChanged(EventArgs.Empty)
	End Sub

	''' <summary>
	''' h, s and v are all 0..1; h is scaled to degrees here. In Hue, Saturation and Value modes the
	''' slider position comes straight from the arguments, so SetHsv(0.5, 1, 0) in Hue mode puts the
	''' slider at 0.5 even though the resulting color is black.
	''' </summary>
	Public Sub SetHsv(h As Single, s As Single, v As Single)
		Select Case BarMode
			Case ColorBarMode.Hue
				SetColorValue(h, s, v)
			Case ColorBarMode.Saturation
				SetColorValue(h, s, v)
			Case ColorBarMode.Value
				SetColorValue(h, s, v)
			Case Else
				' Other modes keep the current alpha, then let SetColor derive the slider from the
				' new RGB.
				_Color = ColorExtention.FromHsv(Color, h * 360, s, v)
				SetColor(_Color)
		End Select
		SetSliderRectangle()
		Invalidate()
		OnColorChanged(EventArgs.Empty)
	End Sub

	''' <summary>
	''' sliderValue is 0..1. Channels are scaled to 0..255 with Convert.ToInt32, which rounds halves
	''' to even: 0.5 * 255 = 127.5 gives 128.
	''' </summary>
	Private Sub SetValue(sliderValue As Single)
		Select Case BarMode
			Case ColorBarMode.Red
				_Color = Color.FromArgb(Color.A, Convert.ToInt32(sliderValue * 255), Color.G, Color.B)
			Case ColorBarMode.Green
				_Color = Color.FromArgb(Color.A, Color.R, Convert.ToInt32(sliderValue * 255), Color.B)
			Case ColorBarMode.Blue
				_Color = Color.FromArgb(Color.A, Color.R, Color.G, Convert.ToInt32(sliderValue * 255))
			Case ColorBarMode.Alpha
				_Color = Color.FromArgb(Convert.ToInt32(sliderValue * 255), Color.R, Color.G, Color.B)
			Case ColorBarMode.Hue
				Dim h = 0R
				Dim s = 0R
				Dim v = 0R
				' HSV modes read the current components and replace only the one the slider
				' controls.
				ColorExtention.ToHsv(Color, h, s, v)
				_Color = ColorExtention.FromHsv(Color, sliderValue * 360, s, v)
			Case ColorBarMode.Saturation
				Dim h = 0R
				Dim s = 0R
				Dim v = 0R
				ColorExtention.ToHsv(Color, h, s, v)
				_Color = ColorExtention.FromHsv(Color, h, sliderValue, v)
			Case ColorBarMode.Value
				Dim h = 0R
				Dim s = 0R
				Dim v = 0R
				ColorExtention.ToHsv(Color, h, s, v)
				_Color = ColorExtention.FromHsv(Color, h, s, sliderValue)
		End Select
	End Sub
	''' <summary>
	''' Builds the color and the gradient endpoints directly from the given HSV instead of
	''' converting back from RGB.
	''' </summary>
	Private Sub SetColorValue(h As Single, s As Single, v As Single)
		Select Case BarMode
			Case ColorBarMode.Hue
				_Color = ColorExtention.FromHsv(Color, h * 360, s, v)
				' Endpoints are made from an opaque copy, so the bar shows no transparency.
				Dim c = Color.FromArgb(Byte.MaxValue, _Color)
				minColor = ColorExtention.FromHsv(c, 0, s, v)
				maxColor = ColorExtention.FromHsv(c, 360, s, v)
				_Value = h
			Case ColorBarMode.Saturation
				_Color = ColorExtention.FromHsv(Color, h * 360, s, v)
				Dim c = Color.FromArgb(Byte.MaxValue, _Color)
				minColor = ColorExtention.FromHsv(c, h * 360, 0, v)
				maxColor = ColorExtention.FromHsv(c, h * 360, 1, v)
				_Value = s
			Case ColorBarMode.Value
				_Color = ColorExtention.FromHsv(Color, h * 360, s, v)
				Dim c = Color.FromArgb(Byte.MaxValue, _Color)
				minColor = ColorExtention.FromHsv(c, h * 360, s, 0)
				maxColor = ColorExtention.FromHsv(c, h * 360, s, 1)
				_Value = v
		End Select
	End Sub

	''' <summary>
	''' Derives minColor, maxColor and _Value from c for the active mode; the gradient varies only
	''' the controlled channel.
	''' </summary>
	Private Sub SetColor(c As Color)
		Select Case BarMode
			Case ColorBarMode.Red
				' The three-argument FromArgb gives opaque endpoints whatever the alpha of c.
				minColor = Color.FromArgb(0, c.G, c.B)
				maxColor = Color.FromArgb(255, c.G, c.B)
				_Value = c.R / 255
			Case ColorBarMode.Green
				minColor = Color.FromArgb(c.R, 0, c.B)
				maxColor = Color.FromArgb(c.R, 255, c.B)
				_Value = c.G / 255
			Case ColorBarMode.Blue
				minColor = Color.FromArgb(c.R, c.G, 0)
				maxColor = Color.FromArgb(c.R, c.G, 255)
				_Value = c.B / 255
			Case ColorBarMode.Alpha
				' Endpoints differ only in alpha, fading from transparent to opaque over the
				' checker image.
				minColor = Color.FromArgb(0, c.R, c.G, c.B)
				maxColor = Color.FromArgb(255, c.R, c.G, c.B)
				_Value = c.A / 255
			Case ColorBarMode.Hue
				Dim hue = 0R
				Dim sat = 1R
				Dim val = 1R

				' Hue mode ignores the saturation and value of c and uses 1 for both, so the bar
				' always shows the full bright spectrum.
				c = Color.FromArgb(c.R, c.G, c.B)
				minColor = ColorExtention.FromHsv(c, 0, sat, val)
				' In FromHsv, hue 360 gives hi = 6 Mod 6 = 0 and f = 0, the same as hue 0, so the
				' bar ends on the same red it starts with.
				maxColor = ColorExtention.FromHsv(c, 360, sat, val)
				hueColors.Colors = New Color() {minColor, _
				  ColorExtention.FromHsv(c, 36, sat, val), _
				  ColorExtention.FromHsv(c, 72, sat, val), _
				  ColorExtention.FromHsv(c, 108, sat, val), _
				  ColorExtention.FromHsv(c, 144, sat, val), _
				  ColorExtention.FromHsv(c, 180, sat, val), _
				  ColorExtention.FromHsv(c, 216, sat, val), _
				  ColorExtention.FromHsv(c, 252, sat, val), _
				  ColorExtention.FromHsv(c, 288, sat, val), _
				  ColorExtention.FromHsv(c, 324, sat, val), _
				  maxColor}
				' One stop every 36 degrees, spaced evenly from 0 to 1.
				hueColors.Positions = New Single() {0, _
				  0.1F, 0.2F, 0.3F, 0.4F, 0.5F, 0.6F, 0.7F, 0.8F, 0.9F, 1}
				Dim tmpHue = 0R
				Dim tmpSat = 0R
				Dim tmpVal = 0R
				c.ToHsv(tmpHue, tmpSat, tmpVal)
				' Pure green (0,255,0) has hue 120, giving a slider position of 120/360, about
				' 0.333.
				_Value = tmpHue / 360
			Case ColorBarMode.Saturation
				Dim hue = 0R
				Dim sat = 0R
				Dim val = 0R

				' Alpha is dropped before converting, so the endpoints are opaque.
				c = Color.FromArgb(c.R, c.G, c.B)
				ColorExtention.ToHsv(c, hue, sat, val)
				minColor = ColorExtention.FromHsv(c, hue, 0, val)
				maxColor = ColorExtention.FromHsv(c, hue, 1, val)
				_Value = sat
			Case ColorBarMode.Value
				Dim hue = 0R
				Dim sat = 0R
				Dim val = 0R

				c = Color.FromArgb(c.R, c.G, c.B)
				ColorExtention.ToHsv(c, hue, sat, val)
				minColor = ColorExtention.FromHsv(c, hue, sat, 0)
				maxColor = ColorExtention.FromHsv(c, hue, sat, 1)
				_Value = val
		End Select
	End Sub

	Private Sub OnMousePress()
		mousePress = True
	End Sub
	Private Sub OffMousePress()
		mousePress = False
	End Sub
	Private Function IsMousePress() As Boolean
		Return mousePress
	End Function

#Region "Override"
	Protected Overrides Sub OnPaint(e As PaintEventArgs)
		MyBase.OnPaint(e)
		DrawBar(e.Graphics)
		DrawSlider(e.Graphics)
	End Sub

	Private Sub DrawBar(g As Graphics)
		' The brush rectangle starts one pixel left of barRectangle and is one pixel wider, so the
		' gradient spans X-1 to X+Width while only barRectangle is filled.
		Dim rect As New Rectangle(barRectangle.X - 1, barRectangle.Y, barRectangle.Width + 1, barRectangle.Height)

		If BarMode = ColorBarMode.Hue Then
			Using lb As New LinearGradientBrush(rect, minColor, maxColor, LinearGradientMode.Horizontal)
				lb.InterpolationColors = hueColors
				g.FillRectangle(lb, barRectangle)
			End Using
		Else
			If BarMode = ColorBarMode.Alpha Then
				Using block As New ConstValueBlock(g, "Clip")
					g.SetClip(barRectangle)

					' Tile counts use integer division and the loops run 0 to end inclusive,
					' adding one more tile for any remainder; the clip trims it. With width 150
					' and 64-pixel tiles, tiles start at 0, 64 and 128.
					Dim xend = barRectangle.Width \ transparentImageSize.Width
					Dim yend = barRectangle.Height \ transparentImageSize.Height
					For dex = 0 To xend
						For dey = 0 To yend
							g.DrawImage(transparentImage, _
							  transparentImageSize.Width * dex + barRectangle.X, _
							  transparentImageSize.Height * dey + barRectangle.Y, _
							  transparentImageSize.Width, _
							  transparentImageSize.Height)
						Next
					Next
				End Using
			End If
			' Drawn over the checker tiles, so partly transparent parts of the gradient show the
			' pattern through.
			Using lb As New LinearGradientBrush(rect, minColor, maxColor, LinearGradientMode.Horizontal)
				g.FillRectangle(lb, barRectangle)
			End Using
		End If
	End Sub
	Private Sub DrawSlider(g As Graphics)
		' Maps Value onto the bar: X = 10, Width = 200 and Value 0.25 give mark = 60.
		Dim mark As Single = Convert.ToSingle(barRectangle.Width * Value) + barRectangle.X
		' The five-point marker has its tip at y and its flat base at y + 10, ten pixels wide, in
		' the bottom 13 pixels of the control.
		Dim y As Single = ClientRectangle.Height - 13
		g.SmoothingMode = SmoothingMode.HighQuality
		Dim pntList As PointF() = {New PointF(mark, y), _
		  New PointF(mark - 5, y + 6), New PointF(mark - 5, y + 10), _
		  New PointF(mark + 5, y + 10), New PointF(mark + 5, y + 6)}
		g.DrawPolygon(Pens.Black, pntList)
		g.FillPolygon(Brushes.White, pntList)
		g.SmoothingMode = SmoothingMode.Default
	End Sub

	Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
		MyBase.OnPaintBackground(pevent)
	End Sub

	Protected Overrides Sub OnSizeChanged(e As EventArgs)
		' Runs before the base call, so it takes effect before SizeChanged subscribers are
		' notified.
		SetBarRectangle()
		MyBase.OnSizeChanged(e)
	End Sub

	Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
		If e.Button = MouseButtons.Left Then
			If barRectangle.Contains(e.Location) OrElse sliderRectangle.Contains(e.Location) Then
				' A press on the slider can lie outside the bar, so f is clamped: X = 10, Width =
				' 200 and e.X = 5 give -0.025, which becomes 0.
				Dim d = (e.X - barRectangle.X) / barRectangle.Width
				Dim f = Convert.ToSingle(d)
				If f < 0 Then
					Value = 0
				ElseIf f > 1 Then
					Value = 1
				Else
					Value = f
				End If
				OnMousePress()
			End If
		End If
		MyBase.OnMouseDown(e)
	End Sub

	Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
		' Button is a flag set, so a bit test is used. Positions outside the bar clamp to 0 or 1
		' while dragging.
		If (e.Button And MouseButtons.Left) = MouseButtons.Left AndAlso IsMousePress() Then
			Dim d = (e.X - barRectangle.X) / barRectangle.Width
			Dim f = Convert.ToSingle(d)
			If f < 0 Then
				Value = 0
			ElseIf f > 1 Then
				Value = 1
			Else
				Value = f
			End If
		End If
		MyBase.OnMouseMove(e)
	End Sub

	Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
		If e.Button = MouseButtons.Left Then
			OffMousePress()
		End If
		MyBase.OnMouseUp(e)
	End Sub
#End Region
End Class
