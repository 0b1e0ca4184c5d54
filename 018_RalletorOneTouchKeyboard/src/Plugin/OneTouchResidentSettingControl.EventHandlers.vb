' Drives the settings page of a one-touch keyboard plugin: an item combo box selects either a
' color entry of itemColors or, at index 2, the background image, and the matching editor is
' shown. Each color channel pairs a color bar with a numeric box that echo each other, and both
' push the result through ChangeRgb, ChangeHsv, ChangeAlpha or ChangeImageAlpha. picPreview
' repaints a mock keyboard from itemColors whenever a setting that affects it changes. A drag box
' places the notification form through shared drag fields, and two timers take turns to blink a
' timeout preview label. The file also holds the settings key names and a lookup that finds icon
' pack files next to the plugin folder.
#Region "Imports"

Imports System
Imports System.IO
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports Ralletor.Windows.Forms
Imports Ralletor.Drawing

#End Region

Namespace Plugin

	Partial Public Class OneTouchResidentSettingControl
		Inherits ResidentSettingControl

#Region "Event Handler"

#Region "Selection"

		''' <summary>
		''' Owner-draws one combo entry: a color swatch or the background image thumbnail, then the
		''' entry text in the system highlight or normal colors.
		''' </summary>
		Private Sub cmbItem_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbItem.DrawItem

			' The whole item area is cleared first, so a blank area (index -1) is still repainted
			' before the early return.
			Using backBrush As New SolidBrush(cmbItem.BackColor)
				e.Graphics.FillRectangle(backBrush, e.Bounds)
			End Using

			If e.Index = -1 Then
				Return
			End If

			Dim combo As ComboBox = DirectCast(sender, ComboBox)
			Dim selected As Boolean = (e.State And DrawItemState.Selected) = DrawItemState.Selected

			If selected Then
				' The highlight spans the full combo width rather than e.Bounds.Width, using the
				' item height for that index.
				Dim highlightRect As New Rectangle(e.Bounds.X, e.Bounds.Y, combo.Width, combo.GetItemHeight(e.Index))
				Using highlightBrush As New SolidBrush(SystemColors.Highlight)
					e.Graphics.FillRectangle(highlightBrush, highlightRect)
				End Using
			End If

			' Index 2 is the background image entry; it shows the cached preview image at its full
			' cached size, offset 15 px right and 4 px down, and nothing while the path box is
			' empty.
			If e.Index = 2 Then
				If txtBackImagePath.Text <> String.Empty Then
					e.Graphics.DrawImage(oneTouchKeyboardImage, e.Bounds.X + 15, e.Bounds.Y + 4, oneTouchKeyboardImageSize.Width, oneTouchKeyboardImageSize.Height)
				End If
			Else
				Using colorBrush As New SolidBrush(itemColors(e.Index))
					' The swatch is 40 px wide from x+3 and inset 4 px top and bottom, so an item
					' 24 px tall gets a 40x16 box.
					Dim colorRect As New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8)
					Using clipBlock As New Ralletor.ConstValueBlock(e.Graphics, "Clip")
						Using clipRegion As New Region(colorRect)
							e.Graphics.Clip = clipRegion
						End Using
						' The transparent pattern is drawn only inside the swatch clip, so a color
						' with low alpha painted over it shows the pattern through.
						e.Graphics.DrawImage(transparentColorImage, colorRect.X, colorRect.Y, transparentColorImageSize.Width, transparentColorImageSize.Height)
					End Using
					e.Graphics.FillRectangle(colorBrush, New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8))
					Using blackPen As New Pen(Color.Black)
						e.Graphics.DrawRectangle(blackPen, New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8))
					End Using
				End Using
			End If

			' Text starts 55 px in, past the swatch that ends at x+43.
			Dim textRect As New Rectangle(e.Bounds.X + 55, e.Bounds.Y, e.Bounds.Width - 55, e.Bounds.Height)
			If selected Then
				TextRenderer.DrawText(e.Graphics, combo.Items(e.Index).ToString(), e.Font, textRect, SystemColors.HighlightText, TextFormatFlags.VerticalCenter)
			Else
				TextRenderer.DrawText(e.Graphics, combo.Items(e.Index).ToString(), e.Font, textRect, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
			End If

		End Sub

		''' <summary>
		''' Index 2 opens the image editor; every other index opens the color editor with that
		''' entry's color.
		''' </summary>
		Private Sub cmbItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbItem.SelectedIndexChanged

			If cmbItem.SelectedIndex = 2 Then
				SetImageEdit(itemColors(cmbItem.SelectedIndex))
				ShowDesignImage()
			Else
				SetColorEdit(itemColors(cmbItem.SelectedIndex))
				ShowDesignColor()
			End If

		End Sub

#End Region

#Region "EditColor"

		''' <summary>
		''' Each channel has a color bar and a numeric box that set each other; the echo stops once
		''' the numeric box gets an unchanged value, because NumericUpDown raises ValueChanged only
		''' on a change. All these handlers do nothing while no item is selected.
		''' </summary>
		Private Sub cbrRed_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrRed.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudRed.Value = cbrRed.Color.R
			ChangeRgb(cbrRed.Color)
		End Sub

		Private Sub nudRed_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudRed.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			' Only the red component is replaced; alpha, green and blue are kept from the bar's
			' current color.
			cbrRed.Color = Color.FromArgb(cbrRed.Color.A, CInt(nudRed.Value), cbrRed.Color.G, cbrRed.Color.B)
		End Sub

		Private Sub cbrGreen_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrGreen.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudGreen.Value = cbrGreen.Color.G
			ChangeRgb(cbrGreen.Color)
		End Sub

		Private Sub nudGreen_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudGreen.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrGreen.Color = Color.FromArgb(cbrGreen.Color.A, cbrGreen.Color.R, CInt(nudGreen.Value), cbrGreen.Color.B)
		End Sub

		Private Sub cbrBlue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrBlue.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudBlue.Value = cbrBlue.Color.B
			ChangeRgb(cbrBlue.Color)
		End Sub

		Private Sub nudBlue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudBlue.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrBlue.Color = Color.FromArgb(cbrBlue.Color.A, cbrBlue.Color.R, cbrBlue.Color.G, CInt(nudBlue.Value))
		End Sub

		Private Sub cbrAlpha_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrAlpha.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudAlpha.Value = cbrAlpha.Color.A
			ChangeAlpha(cbrAlpha.Color.A)
		End Sub

		Private Sub nudAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudAlpha.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrAlpha.Color = Color.FromArgb(CInt(nudAlpha.Value), cbrAlpha.Color.R, cbrAlpha.Color.G, cbrAlpha.Color.B)
		End Sub

		''' <summary>
		''' The hue bar value is scaled to degrees, so 0.5 becomes 180 in the numeric box.
		''' </summary>
		Private Sub cbrHue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrHue.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudHue.Value = CDec(cbrHue.Value * 360.0F)
			ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
		End Sub

		Private Sub nudHue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudHue.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			' The numeric boxes are scaled back to fractions: hue 180 gives 0.5, saturation and
			' value of 75 give 0.75.
			cbrHue.SetHsv(CSng(nudHue.Value / 360), CSng(nudSaturation.Value / 100), CSng(nudValue.Value / 100))
		End Sub

		Private Sub cbrSaturation_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrSaturation.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			' Saturation is shown as a percentage, so 0.4 on the bar becomes 40.
			nudSaturation.Value = CDec(cbrSaturation.Value * 100.0F)
			ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
		End Sub

		Private Sub nudSaturation_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudSaturation.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrSaturation.SetHsv(CSng(nudHue.Value / 360), CSng(nudSaturation.Value / 100), CSng(nudValue.Value / 100))
		End Sub

		Private Sub cbrValue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrValue.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudValue.Value = CDec(cbrValue.Value * 100.0F)
			ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
		End Sub

		Private Sub nudValue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudValue.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrValue.SetHsv(CSng(nudHue.Value / 360), CSng(nudSaturation.Value / 100), CSng(nudValue.Value / 100))
		End Sub

		''' <summary>
		''' Only exactly six characters are parsed, two hex digits per channel; "FF8000" gives red
		''' 255, green 128, blue 0. Shorter, longer or non-hex text is ignored while the user is
		''' still typing.
		''' </summary>
		Private Sub txtHex_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHex.TextChanged

			If txtHex.TextLength <> 6 Then
				Return
			End If

			Dim red As Integer = 0
			If Not Integer.TryParse(txtHex.Text.Substring(0, 2), System.Globalization.NumberStyles.HexNumber, Nothing, red) Then
				Return
			End If

			Dim green As Integer = 0
			If Not Integer.TryParse(txtHex.Text.Substring(2, 2), System.Globalization.NumberStyles.HexNumber, Nothing, green) Then
				Return
			End If

			Dim blue As Integer = 0
			If Not Integer.TryParse(txtHex.Text.Substring(4, 2), System.Globalization.NumberStyles.HexNumber, Nothing, blue) Then
				Return
			End If

			' Alpha is not part of the hex text, so the current alpha bar value is kept.
			ChangeRgb(Color.FromArgb(cbrAlpha.Color.A, red, green, blue))

		End Sub

#End Region

#Region "EditImage"

		''' <summary>
		''' 背景画像を読み込むためのデザイン。
		''' </summary>
		Private ReadOnly backImageDesign As New OneTouchKeyboardDesign()

		''' <summary>
		''' Setting the path on the design object is what loads the image; If falls back to the
		''' pattern when BackImage is Nothing, and the size is cached for the combo and the preview.
		''' </summary>
		Private Sub txtBackImagePath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBackImagePath.TextChanged
			' The preview shows the image at the path, or the transparent pattern when it cannot be read.
			backImageDesign.BackImagePath = txtBackImagePath.Text
			oneTouchKeyboardImage = If(backImageDesign.BackImage, transparentColorImage)
			oneTouchKeyboardImageSize = oneTouchKeyboardImage.Size
			' Both controls draw this image, so both are repainted.
			cmbItem.Invalidate()
			picPreview.Invalidate()
		End Sub

		''' <summary>
		''' Only the first dropped file is used; writing it to the text box runs the TextChanged
		''' handler, which reloads the preview.
		''' </summary>
		Private Sub txtBackImagePath_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtBackImagePath.DragDrop
			If e.Data.GetDataPresent(DataFormats.FileDrop) Then
				Dim files As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
				txtBackImagePath.Text = files(0)
			End If
		End Sub

		Private Sub txtBackImagePath_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtBackImagePath.DragEnter
			If e.Data.GetDataPresent(DataFormats.FileDrop) Then
				' Link must be set for file drops, or WinForms will not raise DragDrop on the text
				' box.
				e.Effect = DragDropEffects.Link
			Else
				e.Effect = DragDropEffects.None
			End If
		End Sub

		Private Sub btnBackImagePathReference_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackImagePathReference.Click

			Using dialog As New OpenFileDialog()
				dialog.AutoUpgradeEnabled = True
				dialog.RestoreDirectory = True
				dialog.Multiselect = False

				' When the current text is not a usable path the exception is ignored and the
				' dialog keeps its default folder.
				Try
					dialog.InitialDirectory = Path.GetDirectoryName(txtBackImagePath.Text)
				Catch ex As Exception
				End Try

				If dialog.ShowDialog() = DialogResult.OK Then
					' Assigning the chosen file to the text box reloads the image through
					' TextChanged.
					txtBackImagePath.Text = dialog.FileName
				End If
			End Using

		End Sub

		Private Sub cmbBackImageLayout_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBackImageLayout.SelectedIndexChanged
			picPreview.Invalidate()
		End Sub

		Private Sub cmbBackImageStretch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBackImageStretch.SelectedIndexChanged
			picPreview.Invalidate()
		End Sub

		''' <summary>
		''' Works like the color channel pairs, but changes the background image alpha through
		''' ChangeImageAlpha.
		''' </summary>
		Private Sub cbrBackImageAlpha_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrBackImageAlpha.ColorChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			nudBackImageAlpha.Value = cbrBackImageAlpha.Color.A
			ChangeImageAlpha()
		End Sub

		Private Sub nudBackImageAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudBackImageAlpha.ValueChanged
			If cmbItem.SelectedIndex = -1 Then
				Return
			End If
			cbrBackImageAlpha.Color = Color.FromArgb(CInt(nudBackImageAlpha.Value), cbrBackImageAlpha.Color.R, cbrBackImageAlpha.Color.G, cbrBackImageAlpha.Color.B)
		End Sub

#End Region

#Region "Common"

		Private Sub picPreview_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles picPreview.SizeChanged
			picPreview.Invalidate()
		End Sub

		''' <summary>
		''' Paints in layers from back to front: tiled transparent pattern, status text, keyboard
		''' body, background image, then four sample keys.
		''' </summary>
		Private Sub picPreview_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picPreview.Paint

			' Integer division counts whole tiles; the loops run to the count inclusive, so one
			' extra partial tile covers the remainder. A width of 250 with 16 px tiles gives 15,
			' and tiles 0 to 15 cover 256 px.
			Dim countX As Integer = picPreview.Width \ transparentKeyboardImageSize.Width
			Dim countY As Integer = picPreview.Height \ transparentKeyboardImageSize.Height

			For x As Integer = 0 To countX
				For y As Integer = 0 To countY
					e.Graphics.DrawImage(transparentKeyboardImage, transparentKeyboardImageSize.Width * x, transparentKeyboardImageSize.Height * y, transparentKeyboardImageSize.Width, transparentKeyboardImageSize.Height)
				Next
			Next

			e.Graphics.DrawString("プレビューを表示しています。", Me.Font, Brushes.Black, 216.0F, 34.0F)

			' The keyboard area is inset 16 px at the left and top and 18 px at the right and
			' bottom, since 34 px are taken from each size.
			Dim keyboardRect As New Rectangle(16, 16, picPreview.ClientRectangle.Width - 34, picPreview.ClientRectangle.Height - 34)
			' The keyboard body is built as a full-size image from itemColors 0 and 1 and drawn at
			' the origin.
			e.Graphics.DrawImage(KeyHelper.CreateKeyboardActiveCore(picPreview.ClientRectangle, keyboardRect, itemColors(0), itemColors(1)), 0, 0)

			' The background image goes on top of the keyboard body but under the keys.
			If txtBackImagePath.Text <> String.Empty Then
				DrawBackImage(e.Graphics)
			End If

			' Keys are 34 px squares spaced 40 px apart from x = 25; each text is drawn 2 px right
			' and 1 px down of its key.
			KeyHelper.DrawButton(e.Graphics, New Rectangle(25, 22, 34, 34), itemColors(3), itemColors(4), itemColors(6))
			Using textBrush As New SolidBrush(itemColors(5))
				e.Graphics.DrawString("あ", textFont, textBrush, 27.0F, 23.0F)
			End Using

			KeyHelper.DrawButton(e.Graphics, New Rectangle(65, 22, 34, 34), itemColors(8), itemColors(9), itemColors(11))
			Using textBrush As New SolidBrush(itemColors(10))
				e.Graphics.DrawString("い", textFont, textBrush, 67.0F, 23.0F)
			End Using

			KeyHelper.DrawButton(e.Graphics, New Rectangle(105, 22, 34, 34), itemColors(12), itemColors(13), itemColors(15))
			Using textBrush As New SolidBrush(itemColors(14))
				e.Graphics.DrawString("う", textFont, textBrush, 107.0F, 23.0F)
			End Using

			' The fourth key reuses the first key's colors 3, 4 and 5 but takes its last color
			' from index 7 instead of 6.
			KeyHelper.DrawButton(e.Graphics, New Rectangle(145, 22, 34, 34), itemColors(3), itemColors(4), itemColors(7))
			Using textBrush As New SolidBrush(itemColors(5))
				e.Graphics.DrawString("え", textFont, textBrush, 147.0F, 23.0F)
			End Using

		End Sub

#End Region

#Region "Keyboard"

		Private Sub trbBackImageAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
			picPreview.Invalidate()
		End Sub

#End Region

#Region "Notify"

		''' <summary>
		''' A left press arms a possible drag and records the press point in client coordinates; any
		''' other button resets the drag state.
		''' </summary>
		Private Sub picNotifyPointDrag_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNotifyPointDrag.MouseDown

			If e.Button <> MouseButtons.Left Then
				CancelNotifyFormDrag()
				Return
			End If

			draging = False
			dragPosition = e.Location
			dragDiffPosition = Point.Empty
			notifyFormDown = True

		End Sub

		Private Sub picNotifyPointDrag_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNotifyPointDrag.MouseMove

			If Not notifyFormDown Then
				Return
			End If

			' The notification form is placed and shown once, on the first move that leaves the
			' system drag rectangle; later moves only move it.
			If Not draging Then
				If Not CanDragNotifyForm(e.Location) Then
					Return
				End If

				With NotifyStateForm.GetInstance()
					Dim screenPosition As Point = picNotifyPointDrag.PointToScreen(dragPosition)
					' The offset is the control's screen origin minus the press point, so the form
					' moves as if the control itself were dragged. Pressing at (10,5) gives
					' (-10,-5); moving to client (30,5) of a control at screen (100,200) puts the
					' form at (120,200).
					dragDiffPosition = MinusPoint(picNotifyPointDrag.PointToScreen(New Point(0, 0)), screenPosition)
					.Location = PlusPoint(picNotifyPointDrag.PointToScreen(e.Location), dragDiffPosition)
					.ShowFormForever(CreateNotifyDragImage())
				End With
				draging = True
			End If

			With NotifyStateForm.GetInstance()
				.Location = PlusPoint(picNotifyPointDrag.PointToScreen(e.Location), dragDiffPosition)
			End With

		End Sub

		''' <summary>
		''' State is always reset here; only the end of a left drag under way copies the form's
		''' position into the numeric boxes and hides the form.
		''' </summary>
		Private Sub picNotifyPointDrag_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picNotifyPointDrag.MouseUp

			If e.Button <> MouseButtons.Left OrElse Not draging Then
				CancelNotifyFormDrag()
				Return
			End If

			CancelNotifyFormDrag()

			Dim notifyForm As NotifyStateForm = NotifyStateForm.GetInstance()
			nudNotifyPointLeft.Value = notifyForm.Left
			nudNotifyPointTop.Value = notifyForm.Top
			notifyForm.HideForm()

		End Sub

		''' <summary>
		''' CheckedChanged fires on both the newly checked and the newly unchecked button, so only
		''' the checked one updates the panels.
		''' </summary>
		Private Sub rdbNotifyCorner_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbNotifyCorner.CheckedChanged
			If Not rdbNotifyCorner.Checked Then
				Return
			End If
			UpdateNotifyControlState()
		End Sub

		Private Sub rdbNotifyPoint_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbNotifyPoint.CheckedChanged
			If Not rdbNotifyPoint.Checked Then
				Return
			End If
			UpdateNotifyControlState()
		End Sub

		Private Sub rdbNotifyMouse_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbNotifyMouse.CheckedChanged
			If Not rdbNotifyMouse.Checked Then
				Return
			End If
			UpdateNotifyControlState()
		End Sub

		''' <summary>
		''' Changing the timeout restarts the blink so the new length shows at once.
		''' </summary>
		Private Sub nudNotifyTimeout_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudNotifyTimeout.ValueChanged
			ShowNotifyTimeoutPreview()
		End Sub

		''' <summary>
		''' The two timers hand off to each other: the visible timer hides the label and starts the
		''' hide timer, which shows it again.
		''' </summary>
		Private Sub timNotifyVisible_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timNotifyVisible.Tick
			HideNotifyTimeoutPreview()
		End Sub

		Private Sub timNotifyHide_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timNotifyHide.Tick
			ShowNotifyTimeoutPreview()
		End Sub

#End Region

#End Region

#Region "Method - Private"

		''' <summary>
		''' Builds the image shown in the notification form during a drag, 32 px narrower and 33 px
		''' shorter than the drag box, with white antialiased text at y = 24 on a transparent
		''' background.
		''' </summary>
		Private Function CreateNotifyDragImage() As Bitmap

			Dim bmp As New Bitmap(picNotifyPointDrag.Width - 32, picNotifyPointDrag.Height - 33, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

			Using g As Graphics = Graphics.FromImage(bmp)
				Using dragFont As New Font("Arial", 14.0F, FontStyle.Regular, GraphicsUnit.Point)
					g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
					g.DrawString("ここをドラッグします", dragFont, Brushes.White, 0.0F, 24.0F)
				End Using
			End Using

			Return bmp

		End Function

		''' <summary>
		''' Clears every drag field, so the next move does nothing until another left press.
		''' </summary>
		Private Sub CancelNotifyFormDrag()
			notifyFormDown = False
			draging = False
			dragPosition = Point.Empty
			dragDiffPosition = Point.Empty
		End Sub

		''' <summary>
		''' Reports False while the pointer stays inside a system drag-size rectangle centered on
		''' the press point. With a 4x4 drag size and a press at (10,10) the rectangle covers x 8 to
		''' 11, so x = 12 is the first move that starts a drag.
		''' </summary>
		Private Function CanDragNotifyForm(ByVal mouseLocation As Point) As Boolean

			' CInt rounds halves to even, so an odd size such as 5 gives an offset of 2.
			Dim dragRect As New Rectangle(dragPosition.X - CInt(SystemInformation.DragSize.Width / 2), dragPosition.Y - CInt(SystemInformation.DragSize.Height / 2), SystemInformation.DragSize.Width, SystemInformation.DragSize.Height)
			If dragRect.Contains(mouseLocation.X, mouseLocation.Y) Then
				Return False
			End If

			Return True

		End Function

		Private Function PlusPoint(ByVal p1 As Point, ByVal p2 As Point) As Point
			Return New Point(p1.X + p2.X, p1.Y + p2.Y)
		End Function

		Private Function MinusPoint(ByVal p1 As Point, ByVal p2 As Point) As Point
			Return New Point(p1.X - p2.X, p1.Y - p2.Y)
		End Function

		''' <summary>
		''' When the mouse option is checked, neither panel is visible.
		''' </summary>
		Private Sub UpdateNotifyControlState()
			pnlNotifyCorner.Visible = rdbNotifyCorner.Checked
			pnlNotifyPoint.Visible = rdbNotifyPoint.Checked
		End Sub

		''' <summary>
		''' The label stays visible for the timeout in seconds, so 2.5 gives a 2500 ms interval; the
		''' hide timer is stopped so the two timers never run together.
		''' </summary>
		Private Sub ShowNotifyTimeoutPreview()
			timNotifyHide.Stop()
			timNotifyVisible.Interval = CInt(nudNotifyTimeout.Value * 1000)
			timNotifyVisible.Start()
			lblNotifyTimeoutPreview.Show()
		End Sub

		Private Sub HideNotifyTimeoutPreview()
			timNotifyVisible.Stop()
			timNotifyHide.Start()
			lblNotifyTimeoutPreview.Hide()
		End Sub

#End Region

	End Class

#Region "OneTouchResidentSettingKey"

	''' <summary>
	''' Holds the names under which the one-touch settings are stored; the private constructor stops
	''' instances. Several field names differ from their string values, so code should use the
	''' fields, not copies of the strings.
	''' </summary>
	Public NotInheritable Class OneTouchResidentSettingKey

#Region "Property - Public - Static - ReadOnly"

		'			Keyboard

		Public Shared ReadOnly SpotLeft As String = "SpotLeft"
		Public Shared ReadOnly SpotRight As String = "SpotRight"
		Public Shared ReadOnly SpotTop As String = "SpotTop"
		Public Shared ReadOnly SpotBottom As String = "SpotBottom"
		Public Shared ReadOnly Interval As String = "Interval"

		'			Key

		Public Shared ReadOnly BackColor1 As String = "KeyboardBackColor"
		Public Shared ReadOnly BackColor2 As String = "KeyboardBackColor2"
		Public Shared ReadOnly KeyBackColor1 As String = "KeyNomalBackColor"
		Public Shared ReadOnly KeyBackColor2 As String = "KeyNomalBackColor2"
		Public Shared ReadOnly KeyForeColor As String = "KeyNomalForeColor"
		Public Shared ReadOnly KeyBorderColor As String = "KeyNomalBorderColor"
		Public Shared ReadOnly KeyDragBorderColor As String = "DragBorderColor"
		Public Shared ReadOnly KeyHoverBackColor1 As String = "KeyHoverBackColor"
		Public Shared ReadOnly KeyHoverBackColor2 As String = "KeyHoverBackColor2"
		Public Shared ReadOnly KeyHoverForeColor As String = "KeyHoverForeColor"
		Public Shared ReadOnly KeyHoverBorderColor As String = "KeyHoverBorderColor"
		Public Shared ReadOnly KeyUnsettingBackColor1 As String = "KeyNoBackColor"
		Public Shared ReadOnly KeyUnsettingBackColor2 As String = "KeyNoBackColor2"
		Public Shared ReadOnly KeyUnsettingForeColor As String = "KeyNoForeColor"
		Public Shared ReadOnly KeyUnsettingBorderColor As String = "KeyNoBorderColor"

		'		Keyboard

		Public Shared ReadOnly BackImagePath As String = "KeyboardBackImagePath"
		Public Shared ReadOnly BackImageLayout As String = "KeyboardBackImageLayout"
		Public Shared ReadOnly BackImageStretch As String = "KeyboardBackImageStretch"
		Public Shared ReadOnly BackImageAlpha As String = "KeyboardBackImageAlpha"

		'		Notify

		Public Shared ReadOnly NotifyTimeout As String = "NotifyTimeout"
		Public Shared ReadOnly NotifyLocation As String = "NotifyLocation"
		Public Shared ReadOnly NotifyCorner As String = "NotifyCorner"
		Public Shared ReadOnly NotifyPointLeft As String = "NotifyPointLeft"
		Public Shared ReadOnly NotifyPointTop As String = "NotifyPointTop"

		Public Shared ReadOnly HookDisabled As String = "HookDisabled"

#End Region

#Region "Constructor"

		Private Sub New()
		End Sub

#End Region

	End Class

#End Region

#Region "AutoShortcutIcon"

	Public Class AutoShortcutIcon

		''' <summary>
		''' Built once on first use by SearchIconPackDirectory and kept for the process.
		''' </summary>
		Private Shared iconPackNames As List(Of String)

		''' <summary>
		''' Holds the last location ExtractIcon loaded an icon from; it is set only on success.
		''' </summary>
		Public Shared ReadOnly Property IconLocation As Ralletor.IO.IconLocation
			Get
				Return _IconLocation
			End Get
		End Property

		Private Shared _IconLocation As Ralletor.IO.IconLocation

		''' <summary>
		''' Returns the icon pack file in the found folder with the given index, or a default
		''' location when there is no folder, the file is missing or building the path throws.
		''' </summary>
		Public Shared Function GetIconLocation(ByVal iconPackName As String, ByVal iconIndex As Integer) As Ralletor.IO.IconLocation

			Dim defaultLocation As New Ralletor.IO.IconLocation()

			Dim iconPackFolder As String = AutoShortcutIcon.SearchIconPackDirectory()
			If iconPackFolder = String.Empty Then
				Return defaultLocation
			End If

			' 取得したディレクトリにアイコンパックが存在するかどうかをチェックする。
			Try
				Dim tempFileName As String = Path.Combine(iconPackFolder, iconPackName)
				If File.Exists(tempFileName) Then
					Return New Ralletor.IO.IconLocation(tempFileName, iconIndex)
				End If
			Catch ex As Exception
				Return defaultLocation
			End Try

			Return defaultLocation

		End Function

		''' <summary>
		''' A location with an empty file is treated as not found and gives Nothing.
		''' </summary>
		Public Shared Function GetShortcutIcon(ByVal iconPackName As String, ByVal iconIndex As Integer) As System.Drawing.Image

			Dim location As Ralletor.IO.IconLocation = AutoShortcutIcon.GetIconLocation(iconPackName, iconIndex)
			If location.File = String.Empty Then
				Return Nothing
			End If

			Return ExtractIcon(location)

		End Function

		''' <summary>
		''' Checks in order: the folder of the explicitly set icon file, the plugin folder when it
		''' holds any known pack file, then an "IconPack" folder beside the plugin folder. A plugin
		''' folder such as \App\Plugin leads to checking \App\IconPack.
		''' </summary>
		Private Shared Function SearchIconPackDirectory() As String

			' ファイル指定がある場合
			If App.Settings.ShortcutCreateFormSetting.IconPath <> String.Empty Then
				Return Path.GetDirectoryName(App.Settings.ShortcutCreateFormSetting.IconPath)
			End If

			If App.Settings.PluginSetting.PluginFolder = String.Empty Then
				Return String.Empty
			End If

			If iconPackNames Is Nothing Then
				iconPackNames = CreateIconPackNames()
			End If

			Try
				' ディレクトリの場合自動判別を行う
				Dim thisFolder As String = App.Settings.PluginSetting.PluginFolder
				If iconPackNames.Exists(Function(name As String) File.Exists(Path.Combine(thisFolder, name))) Then
					Return thisFolder
				End If

				Dim pluginFolderParent As String = Path.GetDirectoryName(thisFolder)
				' GetDirectoryName returns Nothing for a root, and VB's = treats Nothing as equal
				' to String.Empty, so a root plugin folder is returned as is.
				If pluginFolderParent = String.Empty Then
					Return thisFolder
				End If

				pluginFolderParent = Path.Combine(pluginFolderParent, "IconPack")
				If System.IO.Directory.Exists(pluginFolderParent) Then
					Return pluginFolderParent
				End If

			Catch ex As Exception
			End Try

			Return String.Empty

		End Function

		''' <summary>
		''' The fourteen file names that count as an icon pack; a folder is accepted when any one of
		''' them exists there.
		''' </summary>
		Private Shared Function CreateIconPackNames() As List(Of String)

			Dim list As New List(Of String)
			list.Add("AccssoryIconPack.dll")
			list.Add("AdministratorToolIconPack.dll")
			list.Add("CaptureIconPack.dll")
			list.Add("ClipboardIconPack.dll")
			list.Add("ControlPanelIconPack.dll")
			list.Add("DeviceIconPack.dll")
			list.Add("ExitOptionIconPack.dll")
			list.Add("ExplorerIconPack.dll")
			list.Add("FileIconPack.dll")
			list.Add("KeyboardIconPack.dll")
			list.Add("MouseIconPack.dll")
			list.Add("OneTouchKeyboardIconPack.dll")
			list.Add("ProgramIconPack.dll")
			list.Add("WindowIconPack.dll")

			Return list

		End Function

		''' <summary>
		''' Loads every large icon in the file and takes the one at the index; a count not above the
		''' index gives Nothing, and only a found icon updates IconLocation.
		''' </summary>
		Private Shared Function ExtractIcon(ByVal location As Ralletor.IO.IconLocation) As Image

			Dim icons As List(Of Image) = Ralletor.Runtime.InteropServices.NativeMethodManaged.ExtractAssociatedAllLargeIcon(location.File)

			Dim icon As Image = Nothing
			If icons.Count > location.Index Then
				icon = icons.Item(location.Index)
			End If

			If icon IsNot Nothing Then
				_IconLocation = location
				Return icon
			End If

			Return Nothing

		End Function

	End Class

#End Region

End Namespace
