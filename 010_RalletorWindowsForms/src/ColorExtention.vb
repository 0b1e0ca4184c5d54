Imports System.Drawing

Module ColorExtention
	''' <summary>
	''' HSL系でインスタンスを生成します。
	''' </summary>
	''' <param name="me">アルファ値の参照をコピーした色。</param>
	''' <param name="h">色相（0～360）</param>
	''' <param name="s">彩度（0～1）</param>
	''' <param name="l">輝度（0～1）</param>
	''' <returns>インスタンス化した色の値。</returns>
	Function FromHsl(ByVal [me] As Color, ByVal h As Double, ByVal s As Double, ByVal l As Double) As Color
		Dim r As Double, g As Double, b As Double
		r = 0 : g = 0 : b = 0
		' Zero luminance returns black with the alpha of me.
		If (l = 0) Then Return Color.FromArgb([me].A, 0, 0, 0)
		If (s = 0) Then
			r = l
			g = l
			b = l
		Else
			Dim temp1, temp2, temp3 As Double
			' For example, l = 0.25 and s = 0.5 give temp2 = 0.375 and temp1 = 0.125.
			temp2 = If(l < 0.5, l * (1 + s), l + s - l * s)
			temp1 = 2.0 * l - temp2
			' The red and blue hues are offset by ±120 and wrapped back into 0 to 360.
			temp3 = h + 120
			If temp3 > 360 Then temp3 -= 360
			r = FromHslPart(temp1, temp2, temp3)
			temp3 = h
			g = FromHslPart(temp1, temp2, temp3)
			temp3 = h - 120
			If temp3 < 0 Then temp3 += 360
			b = FromHslPart(temp1, temp2, temp3)
		End If
		Return Color.FromArgb([me].A, Convert.ToInt32(255 * r), Convert.ToInt32(255 * g), Convert.ToInt32(255 * b))
	End Function
	''' <summary>
	''' <see cref="Color"/> のHSLヘルパーメソッド。
	''' </summary>
	''' <param name="temp1">一時変数。</param>
	''' <param name="temp2">一時変数。</param>
	''' <param name="temp3">一時変数。</param>
	''' <returns>色要素の値。</returns>
	Private Function FromHslPart(ByVal temp1 As Double, ByVal temp2 As Double, ByVal temp3 As Double) As Double
		' This is a piecewise ramp over the hue. It rises over 0 to 60, holds at temp2 to 180,
		' falls to 240, then stays at temp1.
		If temp3 < 60 Then
			Return temp1 + (temp2 - temp1) * temp3 / 60
		ElseIf temp3 < 180 Then
			Return temp2
		ElseIf temp3 < 240 Then
			Return temp1 + (temp2 - temp1) * (240 - temp3) / 60
		Else
			Return temp1
		End If
	End Function

	''' <summary>
	''' Convert a Color structure into its HSV (Hue, Saturation and Value) components.
	''' </summary>
	''' <param name="me">Color that needs to be converted to HSV</param>
	''' <param name="hue">Return the Hue component of HSV (0 to 360)</param>
	''' <param name="saturation">Return the Saturation component of HSV (0 to 1)</param>
	''' <param name="value">Return the Value component of HSV (0 to 1)</param>
	''' <remarks>ref： http://www.codeproject.com/KB/recipes/RGB_HSV.aspx </remarks>
	<System.Runtime.CompilerServices.Extension()> _
	Public Sub ToHsv(ByVal [me] As Color, ByRef hue As Double, ByRef saturation As Double, ByRef value As Double)
		Dim maxComponent As Integer = Math.Max([me].R, Math.Max([me].G, [me].B))
		Dim minComponent As Integer = Math.Min([me].R, Math.Min([me].G, [me].B))

		' GetHue returns 0 to 360, and 0 when R = G = B.
		hue = [me].GetHue()
		' For example, RGB(200, 100, 50) gives max 200 and min 50, so saturation = 0.75 and value
		' = 200 / 255 ≈ 0.784. Black gives saturation 0.
		saturation = (If(maxComponent = 0, 0, 1.0 - 1.0 * minComponent / maxComponent))
		value = maxComponent / 255.0
	End Sub
	''' <summary>
	''' Convert an HSV (Hue, Saturation, Value) value into its corresponding RGB Color value.
	''' </summary>
	''' <param name="me">Color that contains the original Alpha component</param>
	''' <param name="hue">Hue component of HSV (0 to 360)</param>
	''' <param name="saturation">saturation component of HSV (0 to 1)</param>
	''' <param name="value">value component of HSV (0 to 1)</param>
	''' <returns>Color that contains the computed RGB value.</returns>
	''' <remarks>ref： http://www.codeproject.com/KB/recipes/RGB_HSV.aspx </remarks>
	<System.Runtime.CompilerServices.Extension()> _
	Public Function FromHsv(ByVal [me] As Color, ByVal hue As Double, ByVal saturation As Double, ByVal value As Double) As Color
		' hi is the 60-degree sector 0 to 5, and hue 360 wraps to 0. For example, hue 90 gives hi
		' = 1 and f = 0.5.
		Dim hi As Integer = Convert.ToInt32(Math.Floor(hue / 60)) Mod 6
		Dim f As Double = hue / 60 - Math.Floor(hue / 60)

		value = value * 255
		' Components are rounded, not truncated. A value above 1 or a saturation outside 0 to 1
		' yields components that FromArgb rejects.
		Dim v As Integer = Convert.ToInt32(value)
		Dim p As Integer = Convert.ToInt32(value * (1 - saturation))
		Dim q As Integer = Convert.ToInt32(value * (1 - f * saturation))
		Dim t As Integer = Convert.ToInt32(value * (1 - (1 - f) * saturation))
		If hi = 0 Then Return Color.FromArgb([me].A, v, t, p)
		If hi = 1 Then Return Color.FromArgb([me].A, q, v, p)
		If hi = 2 Then Return Color.FromArgb([me].A, p, v, t)
		If hi = 3 Then Return Color.FromArgb([me].A, p, q, v)
		If hi = 4 Then Return Color.FromArgb([me].A, t, p, v)
		Return Color.FromArgb([me].A, v, p, q)
	End Function
End Module
