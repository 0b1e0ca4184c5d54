' Provides the settings page's helper routines and event handlers for the one-touch keyboard:
' loading stored settings into controls, switching category panels, applying themes and editing
' colours, and drawing the background image preview. A 16-entry colour array, itemColors, is
' shared by every theme routine, the colour editors and the preview. A theme routine or editor
' change writes into that array, then invalidates cmbItem and picPreview so they repaint from it.
' Entry 2 holds only the background image opacity, carried in the alpha channel of an otherwise
' black colour. The colorChanging flag stops the editor routines from re-entering each other while
' they update every colour bar.
Imports System.Drawing.Imaging

Namespace Plugin
Partial Public Class OneTouchResidentSettingControl
	Inherits ResidentSettingControl

#Region "設定パネル関数"
	Private Sub SetDefaultTheme()
		' Copies the design defaults into the shared array, so entry order here is the order the
		' other theme routines and the editors rely on.
		itemColors(0) = defaultDesign.BackColor1
		itemColors(1) = defaultDesign.BackColor2
		' The design stores image opacity as a fraction, and this scales it to a 0–255 alpha; for
		' example 0.5 gives 127.5, which Convert.ToInt32 rounds to the even value 128.
		itemColors(2) = Color.FromArgb(Convert.ToInt32((defaultDesign.BackImageAlpha * 255)), 0, 0, 0)
		itemColors(3) = defaultDesign.KeyBackColor1
		itemColors(4) = defaultDesign.KeyBackColor2
		itemColors(5) = defaultDesign.KeyForeColor
		itemColors(6) = defaultDesign.KeyBorderColor
		itemColors(7) = defaultDesign.KeyDragBorderColor
		itemColors(8) = defaultDesign.KeyHoverBackColor1
		itemColors(9) = defaultDesign.KeyHoverBackColor2
		itemColors(10) = defaultDesign.KeyHoverForeColor
		itemColors(11) = defaultDesign.KeyHoverBorderColor
		itemColors(12) = defaultDesign.KeyUnsettingBackColor1
		itemColors(13) = defaultDesign.KeyUnsettingBackColor2
		itemColors(14) = defaultDesign.KeyUnsettingForeColor
		itemColors(15) = defaultDesign.KeyUnsettingBorderColor
	End Sub

	Private Sub SetGreenTheme()
		' FromArgb takes alpha first, so entries below 255 in the first argument are partly
		' transparent.
		itemColors(0) = Color.FromArgb(216, 223, 254, 208)
		itemColors(1) = Color.FromArgb(216, 223, 254, 208)
		' Entry 2 only carries opacity; its RGB stays black and only A is read when drawing the
		' image.
		itemColors(2) = Color.FromArgb(50, 0, 0, 0)
		itemColors(3) = Color.FromArgb(255, 255, 255, 255)
		itemColors(4) = Color.FromArgb(164, 215, 215, 215)
		itemColors(5) = Color.FromArgb(255, 0, 0, 0)
		itemColors(6) = Color.FromArgb(255, 42, 42, 42)
		itemColors(7) = Color.FromArgb(255, 79, 240, 0)
		itemColors(8) = Color.FromArgb(255, 221, 254, 204)
		itemColors(9) = Color.FromArgb(164, 169, 255, 128)
		itemColors(10) = Color.FromArgb(255, 0, 0, 0)
		itemColors(11) = Color.FromArgb(255, 42, 42, 42)
		' Entries 12 to 15 are identical in the green, orange and pink themes.
		itemColors(12) = Color.FromArgb(48, 255, 255, 255)
		itemColors(13) = Color.FromArgb(48, 217, 217, 217)
		itemColors(14) = Color.FromArgb(40, 0, 0, 0)
		itemColors(15) = Color.FromArgb(48, 0, 0, 0)
	End Sub

	Private Sub SetOrangeTheme()
		itemColors(0) = Color.FromArgb(216, 249, 175, 100)
		itemColors(1) = Color.FromArgb(190, 249, 148, 49)
		itemColors(2) = Color.FromArgb(50, 0, 0, 0)
		itemColors(3) = Color.FromArgb(255, 255, 165, 78)
		itemColors(4) = Color.FromArgb(164, 213, 119, 29)
		itemColors(5) = Color.FromArgb(255, 0, 0, 0)
		itemColors(6) = Color.FromArgb(255, 101, 50, 0)
		itemColors(7) = Color.FromArgb(255, 255, 86, 0)
		itemColors(8) = Color.FromArgb(255, 255, 230, 204)
		itemColors(9) = Color.FromArgb(255, 242, 180, 120)
		itemColors(10) = Color.FromArgb(255, 0, 0, 0)
		itemColors(11) = Color.FromArgb(255, 204, 101, 0)
		itemColors(12) = Color.FromArgb(48, 255, 255, 255)
		itemColors(13) = Color.FromArgb(48, 217, 217, 217)
		itemColors(14) = Color.FromArgb(40, 0, 0, 0)
		itemColors(15) = Color.FromArgb(48, 0, 0, 0)
	End Sub

	Private Sub SetPinkTheme()
		itemColors(0) = Color.FromArgb(216, 254, 208, 239)
		itemColors(1) = Color.FromArgb(216, 254, 208, 239)
		itemColors(2) = Color.FromArgb(50, 0, 0, 0)
		itemColors(3) = Color.FromArgb(255, 255, 255, 255)
		itemColors(4) = Color.FromArgb(164, 215, 215, 215)
		itemColors(5) = Color.FromArgb(255, 0, 0, 0)
		itemColors(6) = Color.FromArgb(255, 42, 42, 42)
		itemColors(7) = Color.FromArgb(255, 255, 0, 170)
		itemColors(8) = Color.FromArgb(255, 254, 229, 246)
		itemColors(9) = Color.FromArgb(164, 255, 169, 226)
		itemColors(10) = Color.FromArgb(255, 0, 0, 0)
		itemColors(11) = Color.FromArgb(255, 42, 42, 42)
		itemColors(12) = Color.FromArgb(48, 255, 255, 255)
		itemColors(13) = Color.FromArgb(48, 217, 217, 217)
		itemColors(14) = Color.FromArgb(40, 0, 0, 0)
		itemColors(15) = Color.FromArgb(48, 0, 0, 0)
	End Sub

	Private Sub SetWhiteTheme()
		' The white and black themes set entry 10 differently from the other themes, so hover text
		' has its own colour there.
		itemColors(0) = Color.FromArgb(220, 255, 255, 255)
		itemColors(1) = Color.FromArgb(196, 244, 244, 244)
		itemColors(2) = Color.FromArgb(50, 0, 0, 0)
		itemColors(3) = Color.FromArgb(255, 255, 255, 255)
		itemColors(4) = Color.FromArgb(164, 244, 244, 244)
		itemColors(5) = Color.FromArgb(255, 0, 0, 0)
		itemColors(6) = Color.FromArgb(255, 128, 128, 128)
		itemColors(7) = Color.FromArgb(255, 0, 0, 0)
		itemColors(8) = Color.FromArgb(255, 127, 127, 127)
		itemColors(9) = Color.FromArgb(164, 26, 26, 26)
		itemColors(10) = Color.FromArgb(255, 255, 255, 255)
		itemColors(11) = Color.FromArgb(255, 203, 203, 203)
		itemColors(12) = Color.FromArgb(24, 204, 204, 204)
		itemColors(13) = Color.FromArgb(24, 204, 204, 204)
		itemColors(14) = Color.FromArgb(86, 0, 0, 0)
		itemColors(15) = Color.FromArgb(48, 0, 0, 0)
	End Sub

	Private Sub SetBlackTheme()
		itemColors(0) = Color.FromArgb(216, 77, 77, 77)
		itemColors(1) = Color.FromArgb(216, 77, 77, 77)
		itemColors(2) = Color.FromArgb(50, 0, 0, 0)
		itemColors(3) = Color.FromArgb(255, 77, 77, 77)
		itemColors(4) = Color.FromArgb(164, 0, 0, 0)
		itemColors(5) = Color.FromArgb(255, 255, 255, 255)
		itemColors(6) = Color.FromArgb(255, 140, 140, 140)
		itemColors(7) = Color.FromArgb(255, 255, 255, 255)
		itemColors(8) = Color.FromArgb(255, 255, 255, 255)
		itemColors(9) = Color.FromArgb(164, 255, 255, 255)
		itemColors(10) = Color.FromArgb(255, 0, 0, 0)
		itemColors(11) = Color.FromArgb(255, 52, 52, 52)
		itemColors(12) = Color.FromArgb(64, 152, 152, 152)
		itemColors(13) = Color.FromArgb(64, 116, 116, 116)
		itemColors(14) = Color.FromArgb(90, 255, 255, 255)
		itemColors(15) = Color.FromArgb(48, 0, 0, 0)
	End Sub

	Private Sub ShowDesignColor()
		' Only one editor panel is visible at a time; the colour panel edits ordinary entries, and
		' the image panel edits entry 2.
		pnlColorEdit.Show()
		pnlImageEdit.Hide()
	End Sub

	Private Sub ShowDesignImage()
		pnlImageEdit.Show()
		pnlColorEdit.Hide()
	End Sub

	Private Sub SetImageEdit(ByVal c As Color)
		cbrBackImageAlpha.Color = c
	End Sub

	Private Sub ChangeImageAlpha()
		' The opacity bar writes straight into whichever entry cmbItem has selected, so this is
		' only correct while that selection is entry 2.
		itemColors(cmbItem.SelectedIndex) = cbrBackImageAlpha.Color
		cmbItem.Invalidate()
		picPreview.Invalidate()
	End Sub

	Private Sub SetColorEdit(ByVal c As Color)
		' Sets every bar to the same colour with no re-entry guard; callers use it to load a
		' colour into the editor, not to respond to a bar change.
		cbrRed.Color = c
		cbrGreen.Color = c
		cbrBlue.Color = c
		cbrAlpha.Color = c
		cbrHue.Color = c
		cbrSaturation.Color = c
		cbrValue.Color = c
		SetHex(c)
	End Sub

	Private Sub ChangeRgb(ByVal c As Color)
		' Setting the bars below may call back into ChangeRgb, ChangeAlpha or ChangeHsv, and the
		' flag makes those nested calls return without acting.
		If colorChanging Then Return
		colorChanging = True
		cbrRed.Color = c
		cbrGreen.Color = c
		cbrBlue.Color = c
		cbrAlpha.Color = c
		cbrHue.Color = c
		cbrSaturation.Color = c
		cbrValue.Color = c
		SetHex(c)
		colorChanging = False
		' The array is updated after the flag is cleared; a nested call that returned early never
		' reaches this write.
		itemColors(cmbItem.SelectedIndex) = c

		cmbItem.Invalidate()
		picPreview.Invalidate()
	End Sub

	Private Sub ChangeAlpha(ByVal alpha As Integer)
		If colorChanging Then Return
		colorChanging = True
		' Each bar applies the new alpha to its own colour; afterwards cbrRed.Color is read as the
		' combined result.
		cbrRed.SetAlpha(alpha)
		cbrGreen.SetAlpha(alpha)
		cbrBlue.SetAlpha(alpha)
		cbrAlpha.SetAlpha(alpha)
		cbrHue.SetAlpha(alpha)
		cbrSaturation.SetAlpha(alpha)
		cbrValue.SetAlpha(alpha)
		SetHex(cbrRed.Color)
		colorChanging = False
		itemColors(cmbItem.SelectedIndex) = cbrRed.Color

		cmbItem.Invalidate()
		picPreview.Invalidate()
	End Sub

	Private Sub ChangeHsv(ByVal h As Single, ByVal s As Single, ByVal v As Single)
		If colorChanging Then Return
		colorChanging = True
		' HSV components are pushed into every bar, including the RGB ones, and the resulting
		' colour is then read back from cbrRed.
		cbrRed.SetHsv(h, s, v)
		cbrGreen.SetHsv(h, s, v)
		cbrBlue.SetHsv(h, s, v)
		cbrAlpha.SetHsv(h, s, v)
		cbrHue.SetHsv(h, s, v)
		cbrSaturation.SetHsv(h, s, v)
		cbrValue.SetHsv(h, s, v)
		SetHex(cbrRed.Color)
		colorChanging = False
		itemColors(cmbItem.SelectedIndex) = cbrRed.Color
		cmbItem.Invalidate()
		picPreview.Invalidate()
	End Sub

	Private Sub SetHex(ByVal c As Color)
		' Shows only RGB as six hex digits and drops alpha; for example ARGB (216, 223, 254, 208)
		' shows as DFFED0.
		txtHex.Text = String.Format("{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
	End Sub

	Private Sub DrawBackImage(ByVal g As Graphics)
		' If a combo box text matches no case, srcPos and srcSize stay empty, and the image is
		' placed at the control origin or drawn at zero size.
		Dim srcPos As Point = Point.Empty
		Dim srcSize As Size = Size.Empty
		Dim destRect As Rectangle
		Dim matrix As ColorMatrix
		Dim att As ImageAttributes

		Dim layoutSize As Size = oneTouchKeyboardImageSize

		Dim imgPadding As Integer = 16
		' The image area is the preview's client area inset by 16 pixels on every side; a 400×200
		' preview gives a 368×168 area at (16, 16).
		Dim imgArea As New Rectangle(imgPadding, imgPadding, picPreview.ClientRectangle.Width - imgPadding * 2, picPreview.ClientRectangle.Height - imgPadding * 2)
		' A fixed reference rectangle; the two enlarging modes size the image by how much room the
		' area has beyond it.
		Dim dragRect As New Rectangle(16, 16, 306, 48)
		Select Case cmbBackImageStretch.Text
			Case "縦横比を維持したまま拡大"
				' Horizontal and vertical slack are summed and added to both dimensions; with a
				' 368×168 area, margin is (368−306)+(168−48) = 182.
				Dim margin As Integer = imgArea.Width - dragRect.Width + (imgArea.Height - dragRect.Height)
				' With a 200×40 image, width is min(306, 200)+182 = 382 and height is min(48,
				' 40)+182 = 222, clamped next to 368 and 168.
				Dim width As Integer = Math.Min(dragRect.Width, layoutSize.Width) + margin
				Dim height As Integer = Math.Min(dragRect.Height, layoutSize.Height) + margin
				width = Math.Min(width, imgArea.Width)
				height = Math.Min(height, imgArea.Height)

				' The clamped box is passed with the image size to KeyHelper.GetLayoutSize, which
				' gives the drawn size for this mode.
				srcSize = KeyHelper.GetLayoutSize(layoutSize, width, height)
			Case "サイズ変更に合わせて拡大"
				' Each dimension grows by its own slack only; with a 368×168 area, a 200×40 image
				' becomes 262×160.
				Dim hMargin As Integer = imgArea.Width - dragRect.Width
				Dim vMargin As Integer = imgArea.Height - dragRect.Height
				Dim width As Integer = layoutSize.Width + hMargin
				Dim height As Integer = layoutSize.Height + vMargin
				width = Math.Min(width, imgArea.Width)
				height = Math.Min(height, imgArea.Height)

				srcSize = New Size(width, height)
			Case "全体に広げる"
				' Fills the whole padded area, so the aspect ratio is not kept.
				srcSize = imgArea.Size
			Case "そのまま"
				srcSize = layoutSize
		End Select

		Select Case cmbBackImageLayout.Text
			Case "左上"
				srcPos = New Point(imgArea.X, imgArea.Y)
			Case "右上"
				' Right and bottom anchoring subtract the drawn size from the area size; that
				' offset is negative if the drawn size exceeds the area.
				srcPos = New Point(imgArea.X + (imgArea.Width - srcSize.Width), imgArea.Y)
			Case "左下"
				srcPos = New Point(imgArea.X, imgArea.Y + (imgArea.Height - srcSize.Height))
			Case "右下"
				srcPos = New Point(imgArea.X + (imgArea.Width - srcSize.Width), imgArea.Y + (imgArea.Height - srcSize.Height))
		End Select

		' Identity colour matrix except Matrix33, which scales every pixel's alpha by entry 2's
		' opacity.
		matrix = New ColorMatrix()
		matrix.Matrix00 = 1
		matrix.Matrix11 = 1
		matrix.Matrix22 = 1
		' VB's / operator is floating-point division, so A = 50 gives about 0.196, not an integer
		' 0.
		matrix.Matrix33 = Convert.ToSingle(itemColors(2).A / 255)
		matrix.Matrix44 = 1
		att = New ImageAttributes()
		att.SetColorMatrix(matrix)

		' Tiling does not appear in the sizing Select, so it never uses srcSize or srcPos and is
		' handled entirely here.
		If (cmbBackImageStretch.Text = "並べて表示") Then
			Using New ConstValueBlock(g, "Clip")
				Using clipRegion As New Region(imgArea)
					g.Clip = clipRegion
				End Using
				' Integer division gives the number of whole tiles; for example a 368-wide area
				' with a 200-wide image gives 1.
				Dim horizCount As Integer = imgArea.Width \ layoutSize.Width
				Dim vertCount As Integer = imgArea.Height \ layoutSize.Height

				' The loops run 0 To count inclusive, drawing one more tile per axis to cover the
				' partial remainder, which the clip region trims.
				For h As Integer = 0 To horizCount
					For v As Integer = 0 To vertCount
						g.DrawImage(oneTouchKeyboardImage, New Rectangle(layoutSize.Width * h + imgArea.X, layoutSize.Height * v + imgArea.Y, layoutSize.Width, layoutSize.Height), 0, 0, layoutSize.Width, layoutSize.Height, GraphicsUnit.Pixel, att)
					Next
				Next
			End Using
		Else
			' The source rectangle is always the whole image; only the destination rectangle
			' changes with the stretch and layout choices.
			g.DrawImage(oneTouchKeyboardImage, New Rectangle(srcPos.X, srcPos.Y, srcSize.Width, srcSize.Height), 0, 0, layoutSize.Width, layoutSize.Height, GraphicsUnit.Pixel, att)
		End If
		' The ImageAttributes is created per paint and released here once both drawing paths
		' finish.
		att.Dispose()
	End Sub
#End Region

#Region "各コントロールイベント"
	Private Sub OneTouchResidentSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		defaultDesign = New OneTouchKeyboardDesign()
		' New Color(15) {} creates 16 elements (indices 0–15), matching every index the theme
		' routines write.
		itemColors = New Color(15) {}
		transparentColorImage = My.Resources.Transparent64
		transparentColorImageSize = transparentColorImage.Size
		transparentKeyboardImage = My.Resources.Transparent400
		transparentKeyboardImageSize = transparentKeyboardImage.Size
		textFont = New Font(Me.Font.FontFamily, 12.0F)

		' Each stored value is read only when its key is present; otherwise a default applies. A
		' present value that isn't valid text makes the Parse call throw.
		If Setting.ContainsKey(OneTouchResidentSettingKey.SpotLeft) Then
			chkSpotLeft.Checked = Boolean.Parse(Setting(OneTouchResidentSettingKey.SpotLeft))
		Else
			chkSpotLeft.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.SpotRight) Then
			chkSpotRight.Checked = Boolean.Parse(Setting(OneTouchResidentSettingKey.SpotRight))
		Else
			chkSpotRight.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.SpotTop) Then
			chkSpotTop.Checked = Boolean.Parse(Setting(OneTouchResidentSettingKey.SpotTop))
		Else
			chkSpotTop.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.SpotBottom) Then
			chkSpotBottom.Checked = Boolean.Parse(Setting(OneTouchResidentSettingKey.SpotBottom))
		Else
			chkSpotBottom.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.Interval) Then
			trbResponse.Value = Integer.Parse(Setting(OneTouchResidentSettingKey.Interval))
		Else
			trbResponse.Value = 5
		End If
		' Called explicitly because assigning trbResponse.Value raises ValueChanged only when the
		' value actually changes.
		UpdateIntervalValue()

		' Both combo boxes get a selection before the stored theme is loaded, so handlers that
		' index itemColors by cmbItem.SelectedIndex have a valid index.
		cmbItem.SelectedIndex = 0
		cmbTheme.SelectedIndex = 0
		LoadThemeSetting(Setting)

		' Fills the colour editor from entry 0, the item just selected in cmbItem.
		SetColorEdit(itemColors(0))

		If Setting.ContainsKey(OneTouchResidentSettingKey.NotifyTimeout) Then
			nudNotifyTimeout.Value = Decimal.Parse(Setting(OneTouchResidentSettingKey.NotifyTimeout))
		Else
			nudNotifyTimeout.Value = 3
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.NotifyLocation) Then
			' A stored location matching none of the three texts leaves every location radio
			' button unchecked.
			Select Case Setting(OneTouchResidentSettingKey.NotifyLocation)
				Case "画面の隅"
					rdbNotifyCorner.Checked = True
				Case "座標指定"
					rdbNotifyPoint.Checked = True
				Case "マウスの近く"
					rdbNotifyMouse.Checked = True
			End Select
		Else
			rdbNotifyCorner.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.NotifyCorner) Then
			Select Case Setting(OneTouchResidentSettingKey.NotifyCorner)
				Case "左上"
					rdbNotifyCornerTopLeft.Checked = True
				Case "右上"
					rdbNotifyCornerTopRight.Checked = True
				Case "左下"
					rdbNotifyCornerBottomLeft.Checked = True
				Case "右下"
					rdbNotifyCornerBottomRight.Checked = True
			End Select
		Else
			rdbNotifyCornerBottomRight.Checked = True
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.NotifyPointLeft) Then
			nudNotifyPointLeft.Value = Integer.Parse(Setting(OneTouchResidentSettingKey.NotifyPointLeft))
		Else
			nudNotifyPointLeft.Value = 0
		End If

		If Setting.ContainsKey(OneTouchResidentSettingKey.NotifyPointTop) Then
			nudNotifyPointTop.Value = Integer.Parse(Setting(OneTouchResidentSettingKey.NotifyPointTop))
		Else
			nudNotifyPointTop.Value = 0
		End If

		' Runs after all notification radio buttons and values are set, so control state reflects
		' the loaded settings.
		UpdateNotifyControlState()

		picNotifyPointDrag.Image = NotifyStateForm.CreateNotifyBitmap(CreateNotifyDragImage())

		If Setting.ContainsKey(OneTouchResidentSettingKey.HookDisabled) Then
			chkHookDisabled.Checked = Boolean.Parse(Setting(OneTouchResidentSettingKey.HookDisabled))
		Else
			chkHookDisabled.Checked = False
		End If

		' Selecting the first category last fires SelectedIndexChanged, which shows its panel
		' after all controls are filled.
		lsbCategory.SelectedIndex = 0
	End Sub

	Private Sub lsbCategory_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lsbCategory.DrawItem
		' DrawItem can arrive with index −1, for example when the list has no items, and there is
		' no text to draw then.
		If e.Index = -1 Then Return

		Dim lsb As ListBox = DirectCast(sender, ListBox)

		Using brush As New SolidBrush(lsb.BackColor)
			e.Graphics.FillRectangle(brush, e.Bounds)

			'選択されているか調べる
			If (e.State And DrawItemState.Selected) <> 0 Then
				'選択されているとき、描画する
				Dim rect As New Rectangle(e.Bounds.X, e.Bounds.Y, lsb.Width, lsb.GetItemHeight(e.Index))

				Using selectedBrush As New SolidBrush(SystemColors.Highlight)
					e.Graphics.FillRectangle(selectedBrush, rect)
				End Using

				'フォーカスを示す四角を描画
				e.DrawFocusRectangle()
			End If

			'項目の文字を描く色を決定する
			Dim foreColor As Color = If(Convert.ToBoolean((e.State And DrawItemState.Selected)), SystemColors.HighlightText, SystemColors.WindowText)

			' The text goes into e.Bounds, so the full-width highlight does not move it.
			TextRenderer.DrawText(e.Graphics, lsb.Items(e.Index).ToString(), e.Font, e.Bounds, foreColor, TextFormatFlags.VerticalCenter)
		End Using
	End Sub

	Private Sub lsbCategory_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbCategory.SizeChanged
		' Repaints all items so the full-width selection highlight follows the new width.
		lsbCategory.Invalidate()
	End Sub

	Private Sub lsbCategory_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsbCategory.SelectedIndexChanged
		' Each index shows exactly one panel; index −1 hides all four.
		pnlShow.Visible = lsbCategory.SelectedIndex = 0
		pnlDesign.Visible = lsbCategory.SelectedIndex = 1
		pnlNotify.Visible = lsbCategory.SelectedIndex = 2
		pnlHook.Visible = lsbCategory.SelectedIndex = 3

		If pnlNotify.Visible Then
			' Leaving the notification page stops both preview timers and hides the preview label,
			' so the preview does not keep running on another page.
			ShowNotifyTimeoutPreview()
		Else
			timNotifyVisible.Stop()
			timNotifyHide.Stop()
			lblNotifyTimeoutPreview.Hide()
		End If
	End Sub

	Private Sub trbResponse_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbResponse.ValueChanged
		UpdateIntervalValue()
	End Sub

	Private Sub cmbTheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTheme.SelectedIndexChanged
		' Ignores a re-selection of the same theme, so reloading the current one does not
		' overwrite entries edited since.
		If prevThemeIndex = cmbTheme.SelectedIndex Then Return

		prevThemeIndex = cmbTheme.SelectedIndex

		Select Case cmbTheme.SelectedIndex
			Case 0
				' Index 0 is the custom theme; indices 1–6 overwrite the shared array with the
				' built-in palettes above.
				SetCustomTheme()
			Case 1
				SetDefaultTheme()
			Case 2
				SetGreenTheme()
			Case 3
				SetOrangeTheme()
			Case 4
				SetPinkTheme()
			Case 5
				SetWhiteTheme()
			Case 6
				SetBlackTheme()
		End Select

		' Entry 2 is the image opacity entry, so it loads the opacity bar instead of the colour
		' bars.
		If cmbItem.SelectedIndex = 2 Then
			SetImageEdit(itemColors(cmbItem.SelectedIndex))
		Else
			SetColorEdit(itemColors(cmbItem.SelectedIndex))
		End If

		cmbItem.Invalidate()
		picPreview.Invalidate()
	End Sub

	Private Sub btnThemeImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThemeImport.Click
		Using ofd As New OpenFileDialog()
			' Import accepts both theme files and whole settings files; ImportTheme gets the
			' chosen path.
			ofd.Filter = "テーマ ファイル (*.otktheme)|*.otktheme|設定ファイル (*.otk)|*.otk|すべてのファイル (*.*)|*.*"
			ofd.AutoUpgradeEnabled = True
			ofd.RestoreDirectory = True
			ofd.Multiselect = False

			If ofd.ShowDialog(Me) = DialogResult.OK Then
				ImportTheme(ofd.FileName)
			End If
		End Using
	End Sub

	Private Sub btnThemeExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThemeExport.Click
		Using sfd As New SaveFileDialog()
			sfd.Filter = "テーマ ファイル (*.otktheme)|*.otktheme|すべてのファイル (*.*)|*.*"
			sfd.AutoUpgradeEnabled = True
			sfd.RestoreDirectory = True

			' A new dialog starts with an empty file name, so this default is always offered.
			If sfd.FileName = String.Empty Then
				sfd.FileName = "ワンタッチキーボードテーマ.otktheme"
			End If

			If sfd.ShowDialog(Me) = DialogResult.OK Then
				ExportTheme(sfd.FileName)
			End If
		End Using
	End Sub
#End Region
End Class
End Namespace
