Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
'''ガジェットの描画などの共通処理
''' </summary>
Public NotInheritable Class GadgetHelper

	Private Sub New()
	End Sub

	''' <summary>
	'''キーと同じ形のボタンを描画する
	''' </summary>
	Public Shared Sub DrawButton(ByVal g As Graphics, ByVal rect As Rectangle, ByVal backColor1 As Color, ByVal backColor2 As Color, ByVal borderColor As Color)
		' The gradient runs one pixel past each side so its end colours fall outside the shape.
		Dim r As New Rectangle(rect.X - 1, rect.Y - 1, rect.Width + 2, rect.Height + 2)
		Using backBrush As New LinearGradientBrush(r, backColor1, backColor2, LinearGradientMode.Vertical)
			g.FillPolygon(backBrush, ButtonOutline(rect, 1))
		End Using
		Using pen As New Pen(borderColor)
			g.DrawPolygon(pen, ButtonOutline(rect, 0))
		End Using
	End Sub

	''' <summary>
	''' The key's outline: a rectangle whose corners are cut in two steps, inset by the given
	''' number of pixels (1 for the fill inside the border line).
	''' </summary>
	Private Shared Function ButtonOutline(ByVal r As Rectangle, ByVal inset As Integer) As Point()
		Dim left As Integer = r.X + inset
		Dim top As Integer = r.Y + inset
		Dim right As Integer = r.Right - 1 - inset
		Dim bottom As Integer = r.Bottom - 1 - inset
		Return New Point() { _
			New Point(left, top + 3), New Point(left, bottom - 3), New Point(left + 1, bottom - 3), New Point(left + 1, bottom - 1), _
			New Point(left + 3, bottom - 1), New Point(left + 3, bottom), New Point(right - 3, bottom), New Point(right - 3, bottom - 1), _
			New Point(right - 1, bottom - 1), New Point(right - 1, bottom - 3), New Point(right, bottom - 3), New Point(right, top + 3), _
			New Point(right - 1, top + 3), New Point(right - 1, top + 1), New Point(right - 3, top + 1), New Point(right - 3, top), _
			New Point(left + 3, top), New Point(left + 3, top + 1), New Point(left + 1, top + 1), New Point(left + 1, top + 3)}
	End Function

	''' <summary>
	'''ガジェットの背景を描画する
	''' </summary>
	Public Shared Sub DrawBackground(ByVal g As Graphics, ByVal rect As Rectangle, ByVal backColor1 As Color, ByVal backColor2 As Color, ByVal borderColor As Color)
		If rect.Width <= 0 OrElse rect.Height <= 0 Then Return
		Using backBrush As New LinearGradientBrush(rect, backColor1, backColor2, LinearGradientMode.Vertical)
			g.FillRectangle(backBrush, rect)
		End Using
		Using pen As New Pen(borderColor)
			g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
		End Using
	End Sub

	''' <summary>
	'''コンテキストメニューを作業領域の外 （タスクバーの上など） にも表示できるようにする
	''' </summary>
	Public Shared Sub AllowScreenArea(ByVal menu As ContextMenuStrip)
		' ContextMenuStrip keeps itself inside the working area unless its non-public
		' WorkingAreaConstrained property is turned off. Mono's menus have no such property.
		Dim constrained As PropertyInfo = menu.GetType().GetProperty("WorkingAreaConstrained", BindingFlags.NonPublic Or BindingFlags.Instance)
		If constrained IsNot Nothing Then constrained.SetValue(menu, False, Nothing)
	End Sub

End Class
