' Event handlers for the settings pages of the resident window plugin: snap, border, transparency,
' double-click, mouse wheel and custom positions. Most handlers copy a checkbox or radio state
' into the Enabled or Visible state of that page's controls, or copy combo text between the normal
' row and the Shift row. The custom page keeps six slots in string arrays that
' SetCustomValueFromSetting fills from Setting and SetSettingFromCustomValue writes back. The
' CcmbCustomNo selection swaps slots in and out of the editing controls, with CLastCustomNo
' tracking the slot they hold. A timer captures the last foreground window's bounds so they can be
' copied into that page.
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.PInvoke
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウのサイズ・位置を変更する常駐プラグインの設定操作コントロールクラスです。
''' </summary>
Partial Public Class WindowResidentSettingControl
	Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl
#Region "スナップイベント"
	''' <summary>
	''' Unchecking also raises CheckedChanged, so only the newly checked radio applies its layout.
	''' Snap mode hides the four corner combos in both rows but keeps the edge combos, panels and
	''' copy buttons enabled.
	''' </summary>
	Private Sub SrdbWindowSnap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SrdbWindowSnap.CheckedChanged
		If (Not Me.SrdbWindowSnap.Checked) Then
			Return
		End If
		Me.ScmbTopLeft.Visible = False
		Me.ScmbTopRight.Visible = False
		Me.ScmbBottomLeft.Visible = False
		Me.ScmbBottomRight.Visible = False
		Me.ScmbLeft.Enabled = True
		Me.ScmbRight.Enabled = True
		Me.ScmbTop.Enabled = True
		Me.ScmbBottom.Enabled = True

		Me.ScmbShiftTopLeft.Visible = False
		Me.ScmbShiftTopRight.Visible = False
		Me.ScmbShiftBottomLeft.Visible = False
		Me.ScmbShiftBottomRight.Visible = False
		Me.ScmbShiftLeft.Enabled = True
		Me.ScmbShiftRight.Enabled = True
		Me.ScmbShiftTop.Enabled = True
		Me.ScmbShiftBottom.Enabled = True

		Me.STableLayoutPanel1.Enabled = True
		Me.SlblShift.Enabled = True
		Me.STableLayoutPanel2.Enabled = True
		Me.SbtnCopyToBottom.Enabled = True
		Me.SbtnCopyToTop.Enabled = True
	End Sub

	''' <summary>
	''' Differs from the snap layout only in showing the corner combos; everything else is enabled
	''' the same way.
	''' </summary>
	Private Sub SrdbCustom_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SrdbCustom.CheckedChanged
		If (Not Me.SrdbCustom.Checked) Then
			Return
		End If
		Me.ScmbTopLeft.Visible = True
		Me.ScmbTopRight.Visible = True
		Me.ScmbBottomLeft.Visible = True
		Me.ScmbBottomRight.Visible = True
		Me.ScmbLeft.Enabled = True
		Me.ScmbRight.Enabled = True
		Me.ScmbTop.Enabled = True
		Me.ScmbBottom.Enabled = True

		Me.ScmbShiftTopLeft.Visible = True
		Me.ScmbShiftTopRight.Visible = True
		Me.ScmbShiftBottomLeft.Visible = True
		Me.ScmbShiftBottomRight.Visible = True
		Me.ScmbShiftLeft.Enabled = True
		Me.ScmbShiftRight.Enabled = True
		Me.ScmbShiftTop.Enabled = True
		Me.ScmbShiftBottom.Enabled = True

		Me.STableLayoutPanel1.Enabled = True
		Me.SlblShift.Enabled = True
		Me.STableLayoutPanel2.Enabled = True
		Me.SbtnCopyToBottom.Enabled = True
		Me.SbtnCopyToTop.Enabled = True
	End Sub

	''' <summary>
	''' Clearing first stops repeated calls from piling up duplicate entries of comboItems.
	''' </summary>
	Private Sub SetSnapItems(ByVal cmb As ComboBox)
		cmb.Items.Clear()
		cmb.Items.AddRange(comboItems)
	End Sub

	''' <summary>
	''' Copies by Text, so the corner values are copied even while those combos are hidden in snap
	''' mode.
	''' </summary>
	Private Sub SbtnCopyToBottom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SbtnCopyToBottom.Click
		Me.ScmbShiftTop.Text = Me.ScmbTop.Text
		Me.ScmbShiftBottom.Text = Me.ScmbBottom.Text
		Me.ScmbShiftLeft.Text = Me.ScmbLeft.Text
		Me.ScmbShiftRight.Text = Me.ScmbRight.Text

		Me.ScmbShiftTopLeft.Text = Me.ScmbTopLeft.Text
		Me.ScmbShiftTopRight.Text = Me.ScmbTopRight.Text
		Me.ScmbShiftBottomLeft.Text = Me.ScmbBottomLeft.Text
		Me.ScmbShiftBottomRight.Text = Me.ScmbBottomRight.Text
	End Sub

	''' <summary>
	''' Mirror of SbtnCopyToBottom_Click: the Shift row overwrites the normal row, corners included.
	''' </summary>
	Private Sub SbtnCopyToTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SbtnCopyToTop.Click
		Me.ScmbTop.Text = Me.ScmbShiftTop.Text
		Me.ScmbBottom.Text = Me.ScmbShiftBottom.Text
		Me.ScmbLeft.Text = Me.ScmbShiftLeft.Text
		Me.ScmbRight.Text = Me.ScmbShiftRight.Text

		Me.ScmbTopLeft.Text = Me.ScmbShiftTopLeft.Text
		Me.ScmbTopRight.Text = Me.ScmbShiftTopRight.Text
		Me.ScmbBottomLeft.Text = Me.ScmbShiftBottomLeft.Text
		Me.ScmbBottomRight.Text = Me.ScmbShiftBottomRight.Text
	End Sub
#End Region

#Region "ボーダーイベント"
	Private Sub BchkEnable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BchkEnable.CheckedChanged
		Me.UpdateBorderControlState()
	End Sub

	''' <summary>
	''' One checkbox governs both the normal and the Shift border controls, labels included.
	''' </summary>
	Private Sub UpdateBorderControlState()
		Me.BlblHeight.Enabled = Me.BchkEnable.Checked
		Me.BlblWidth.Enabled = Me.BchkEnable.Checked
		Me.BcmbHeight.Enabled = Me.BchkEnable.Checked
		Me.BcmbWidth.Enabled = Me.BchkEnable.Checked

		Me.BlblShift.Enabled = Me.BchkEnable.Checked
		Me.BlblShiftHeight.Enabled = Me.BchkEnable.Checked
		Me.BlblShiftWidth.Enabled = Me.BchkEnable.Checked
		Me.BcmbShiftHeight.Enabled = Me.BchkEnable.Checked
		Me.BcmbShiftWidth.Enabled = Me.BchkEnable.Checked
	End Sub
#End Region

#Region "透過イベント"
	''' <summary>
	''' Unlike the border page, the transparency page gives the Shift row its own checkbox, handled
	''' in UpdateMoveShiftConrolState.
	''' </summary>
	Private Sub UpdateMoveConrolState()
		Me.MlblAlpha.Enabled = Me.MchkEnable.Checked
		Me.MlblLeft.Enabled = Me.MchkEnable.Checked
		Me.MlblRight.Enabled = Me.MchkEnable.Checked
		Me.MTrbAlpha.Enabled = Me.MchkEnable.Checked
	End Sub

	Private Sub UpdateMoveShiftConrolState()
		Me.MlblShiftAlpha.Enabled = Me.MchkShiftEnable.Checked
		Me.MlblShiftLeft.Enabled = Me.MchkShiftEnable.Checked
		Me.MlblShiftRight.Enabled = Me.MchkShiftEnable.Checked
		Me.MtrbShiftAlpha.Enabled = Me.MchkShiftEnable.Checked
	End Sub

	Private Sub MchkTransparent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MchkEnable.CheckedChanged
		Me.UpdateMoveConrolState()
	End Sub

	Private Sub MTrbAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MTrbAlpha.ValueChanged
		' VB's / divides as Double, so integer truncation does not occur; Math.Floor then drops
		' the fraction. For example, a value of 128 gives 128 / 255 * 100 = 50.19…, shown as "50
		' %", and 255 shows "100 %".
		Dim rate As Double = Me.MTrbAlpha.Value / 255 * 100
		Me.MlblAlpha.Text = String.Format("{0} %", Math.Floor(rate))
	End Sub

	Private Sub MchkShiftTransparent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MchkShiftEnable.CheckedChanged
		Me.UpdateMoveShiftConrolState()
	End Sub

	Private Sub MtrbShiftAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MtrbShiftAlpha.ValueChanged
		' Same floor-rounded percentage as the normal row, e.g. 64 gives 25.09… and shows "25 %".
		Dim rate As Double = Me.MtrbShiftAlpha.Value / 255 * 100
		Me.MlblShiftAlpha.Text = String.Format("{0} %", Math.Floor(rate))
	End Sub
#End Region

#Region "ダブルクリックイベント"
	Private Sub DchkEnable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DchkEnable.CheckedChanged
		Me.UpdateDoubleClickControlState()
	End Sub

	''' <summary>
	''' Enables whole table panels instead of each combo, so every control inside follows the
	''' checkbox at once.
	''' </summary>
	Private Sub UpdateDoubleClickControlState()
		Me.DTableLayoutPanel3.Enabled = Me.DchkEnable.Checked
		Me.DlblShift.Enabled = Me.DchkEnable.Checked
		Me.DTableLayoutPanel4.Enabled = Me.DchkEnable.Checked
		Me.DbtnCopyToBottom.Enabled = Me.DchkEnable.Checked
		Me.DbtnCopyToTop.Enabled = Me.DchkEnable.Checked
	End Sub

	''' <summary>
	''' Copies all nine entries, the caption included, from the normal row to the Shift row.
	''' </summary>
	Private Sub DbtnCopyToBottom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DbtnCopyToBottom.Click
		Me.DcmbShiftCaption.Text = Me.DcmbCaption.Text
		Me.DcmbShiftTop.Text = Me.DcmbTop.Text
		Me.DcmbShiftTopLeft.Text = Me.DcmbTopLeft.Text
		Me.DcmbShiftTopRight.Text = Me.DcmbTopRight.Text
		Me.DcmbShiftLeft.Text = Me.DcmbLeft.Text
		Me.DcmbShiftRight.Text = Me.DcmbRight.Text
		Me.DcmbShiftBottom.Text = Me.DcmbBottom.Text
		Me.DcmbShiftBottomLeft.Text = Me.DcmbBottomLeft.Text
		Me.DcmbShiftBottomRight.Text = Me.DcmbBottomRight.Text
	End Sub

	Private Sub DbtnCopyToTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DbtnCopyToTop.Click
		Me.DcmbCaption.Text = Me.DcmbShiftCaption.Text
		Me.DcmbTop.Text = Me.DcmbShiftTop.Text
		Me.DcmbTopLeft.Text = Me.DcmbShiftTopLeft.Text
		Me.DcmbTopRight.Text = Me.DcmbShiftTopRight.Text
		Me.DcmbLeft.Text = Me.DcmbShiftLeft.Text
		Me.DcmbRight.Text = Me.DcmbShiftRight.Text
		Me.DcmbBottom.Text = Me.DcmbShiftBottom.Text
		Me.DcmbBottomLeft.Text = Me.DcmbShiftBottomLeft.Text
		Me.DcmbBottomRight.Text = Me.DcmbShiftBottomRight.Text
	End Sub
#End Region

#Region "マウスホイールイベント"
	Private Sub TchkEnable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TchkEnable.CheckedChanged
		Me.UpdateMouseWheelControlState()
	End Sub

	''' <summary>
	''' As on the border page, one checkbox drives both rows and both copy buttons.
	''' </summary>
	Private Sub UpdateMouseWheelControlState()
		Me.TpicWheel.Enabled = Me.TchkEnable.Checked

		Me.TcmbUp.Enabled = Me.TchkEnable.Checked
		Me.TcmbDown.Enabled = Me.TchkEnable.Checked
		Me.TcmbLeft.Enabled = Me.TchkEnable.Checked
		Me.TcmbRight.Enabled = Me.TchkEnable.Checked

		Me.TlblShift.Enabled = Me.TchkEnable.Checked
		Me.TcmbShiftUp.Enabled = Me.TchkEnable.Checked
		Me.TcmbShiftDown.Enabled = Me.TchkEnable.Checked
		Me.TcmbShiftLeft.Enabled = Me.TchkEnable.Checked
		Me.TcmbShiftRight.Enabled = Me.TchkEnable.Checked
		Me.TbtnCopyToBottom.Enabled = Me.TchkEnable.Checked
		Me.TbtnCopyToTop.Enabled = Me.TchkEnable.Checked
	End Sub

	''' <summary>
	''' Copies the four wheel directions from the normal row to the Shift row.
	''' </summary>
	Private Sub TbtnCopyToBottom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TbtnCopyToBottom.Click
		Me.TcmbShiftUp.Text = Me.TcmbUp.Text
		Me.TcmbShiftDown.Text = Me.TcmbDown.Text
		Me.TcmbShiftLeft.Text = Me.TcmbLeft.Text
		Me.TcmbShiftRight.Text = Me.TcmbRight.Text
	End Sub

	''' <summary>
	''' Copies the four wheel directions from the Shift row back to the normal row.
	''' </summary>
	Private Sub TbtnCopyToTop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TbtnCopyToTop.Click
		Me.TcmbUp.Text = Me.TcmbShiftUp.Text
		Me.TcmbDown.Text = Me.TcmbShiftDown.Text
		Me.TcmbLeft.Text = Me.TcmbShiftLeft.Text
		Me.TcmbRight.Text = Me.TcmbShiftRight.Text
	End Sub
#End Region

#Region "カスタムイベント"
	Private Sub SetCustomValueFromSetting()
		' Slots 0 to 5, six in all. A missing key gets a default: position "変更しない", left and top
		' "0", size 640 by 480, state "現在の状態", screen "現在のモニター", restore True. Stored strings must
		' stay parseable, because SetCustomControlFromSetting feeds them to Decimal.Parse and
		' Boolean.Parse.
		For i As Integer = 0 To 5
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CPosition(i)) Then
				Me.CPosition(i) = Me.Setting(WindowResidentSettingKey.CPosition(i))
			Else
				Me.CPosition(i) = "変更しない"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CLeft(i)) Then
				Me.CLeft(i) = Me.Setting(WindowResidentSettingKey.CLeft(i))
			Else
				Me.CLeft(i) = "0"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CTop(i)) Then
				Me.CTop(i) = Me.Setting(WindowResidentSettingKey.CTop(i))
			Else
				Me.CTop(i) = "0"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CWidth(i)) Then
				Me.CWidth(i) = Me.Setting(WindowResidentSettingKey.CWidth(i))
			Else
				Me.CWidth(i) = "640"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CHeight(i)) Then
				Me.CHeight(i) = Me.Setting(WindowResidentSettingKey.CHeight(i))
			Else
				Me.CHeight(i) = "480"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CWindowState(i)) Then
				Me.CWindowState(i) = Me.Setting(WindowResidentSettingKey.CWindowState(i))
			Else
				Me.CWindowState(i) = "現在の状態"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CScreen(i)) Then
				Me.CScreen(i) = Me.Setting(WindowResidentSettingKey.CScreen(i))
			Else
				Me.CScreen(i) = "現在のモニター"
			End If
			If Me.Setting.ContainsKey(WindowResidentSettingKey.CRestore(i)) Then
				Me.CRestore(i) = Me.Setting(WindowResidentSettingKey.CRestore(i))
			Else
				Me.CRestore(i) = Boolean.TrueString
			End If
		Next i
	End Sub
	Private Sub SetSettingFromCustomValue()
		' Writes all six slots back unconditionally. The slot currently shown in the controls
		' holds only what SetSettingFromCustomControl last copied from them.
		For i As Integer = 0 To 5
			Me.Setting(WindowResidentSettingKey.CPosition(i)) = Me.CPosition(i)
			Me.Setting(WindowResidentSettingKey.CLeft(i)) = Me.CLeft(i)
			Me.Setting(WindowResidentSettingKey.CTop(i)) = Me.CTop(i)
			Me.Setting(WindowResidentSettingKey.CWidth(i)) = Me.CWidth(i)
			Me.Setting(WindowResidentSettingKey.CHeight(i)) = Me.CHeight(i)
			Me.Setting(WindowResidentSettingKey.CWindowState(i)) = Me.CWindowState(i)
			Me.Setting(WindowResidentSettingKey.CScreen(i)) = Me.CScreen(i)
			Me.Setting(WindowResidentSettingKey.CRestore(i)) = Me.CRestore(i)
		Next i
	End Sub

	Private Sub SetCustomControlFromSetting(ByVal [index] As Integer)
		' The position text is set and UpdatePositionState runs before the numbers load, so the
		' enabled states match the slot. Assigning a NumericUpDown Value outside its Minimum to
		' Maximum range throws ArgumentOutOfRangeException.
		Me.CcmbPosition.Text = Me.CPosition(index)
		UpdatePositionState()
		Me.CnudLeft.Value = Decimal.Parse(CLeft(index))
		Me.CnudTop.Value = Decimal.Parse(Me.CTop(index))
		Me.CnudWidth.Value = Decimal.Parse(Me.CWidth(index))
		Me.CnudHeight.Value = Decimal.Parse(Me.CHeight(index))
		Me.CcmbWindowState.Text = Me.CWindowState(index)
		Me.CcmbScreen.Text = Me.CScreen(index)
		Me.CchkRestore.Checked = Boolean.Parse(Me.CRestore(index))
	End Sub
	Private Sub SetSettingFromCustomControl(ByVal [index] As Integer)
		Me.CPosition(index) = Me.CcmbPosition.Text
		' Reading Value commits any text the user is still typing, and writing it back to Text
		' makes the stored string the validated number instead of the raw input.
		Me.CnudLeft.Text = Me.CnudLeft.Value.ToString()
		Me.CnudTop.Text = Me.CnudTop.Value.ToString()
		Me.CLeft(index) = Me.CnudLeft.Text
		Me.CTop(index) = Me.CnudTop.Text
		Me.CnudWidth.Text = Me.CnudWidth.Value.ToString()
		Me.CnudHeight.Text = Me.CnudHeight.Value.ToString()
		Me.CWidth(index) = Me.CnudWidth.Text
		Me.CHeight(index) = Me.CnudHeight.Text
		Me.CWindowState(index) = Me.CcmbWindowState.Text
		Me.CScreen(index) = Me.CcmbScreen.Text
		Me.CRestore(index) = Me.CchkRestore.Checked.ToString()
	End Sub

	Private Sub CcmbCustomNo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CcmbCustomNo.SelectedIndexChanged
		' An index of -1, for a cleared selection, is ignored.
		If (Me.CcmbCustomNo.SelectedIndex < 0) Then
			Return
		End If
		' The controls are saved into the old slot before the new slot loads, so edits are kept.
		' For example, switching from 2 to 4 saves slot 2, loads slot 4 and sets CLastCustomNo to
		' 4. A negative CLastCustomNo means no slot is loaded yet, so nothing is saved, and
		' reselecting the same index does nothing.
		If (Me.CLastCustomNo >= 0) AndAlso (Me.CLastCustomNo <> Me.CcmbCustomNo.SelectedIndex) Then
			Me.SetSettingFromCustomControl(Me.CLastCustomNo)
		End If
		If (Me.CLastCustomNo <> Me.CcmbCustomNo.SelectedIndex) Then
			Me.SetCustomControlFromSetting(Me.CcmbCustomNo.SelectedIndex)
		End If
		Me.CLastCustomNo = Me.CcmbCustomNo.SelectedIndex
	End Sub

	Private Sub CcmbPosition_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CcmbPosition.SelectedIndexChanged
		Me.UpdatePositionState()
	End Sub

	Private Sub CbtnWindowRect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CbtnWindowRect.Click
		' Copies the rectangle last captured by timWindow_Tick. A coordinate outside a
		' NumericUpDown's range throws, for example a negative X on a monitor left of the primary
		' one if Minimum is 0.
		Me.CnudLeft.Value = Me.CLastWindowRect.X
		Me.CnudTop.Value = Me.CLastWindowRect.Y
		Me.CnudWidth.Value = Me.CLastWindowRect.Width
		Me.CnudHeight.Value = Me.CLastWindowRect.Height
	End Sub

	Private Sub timWindow_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timWindow.Tick
		Dim hWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
		' Skips ticks with no foreground window or when the foreground window is this settings
		' window itself, so focusing the dialog to press the button does not overwrite the
		' captured rectangle.
		If hWnd = IntPtr.Zero Then
			Return
		End If
		If Me.TopLevelControl Is Nothing Then
			Return
		End If
		If hWnd = Me.TopLevelControl.Handle Then
			Return
		End If
		Dim bounds As Rectangle
		' A failure to read the bounds drops this tick silently and keeps the previous capture.
		Try
			bounds = NativeMethodManaged.GetWindowBounds(hWnd)
		Catch ex As Exception
			Return
		End Try
		Me.ClblLastWindowText.Text = NativeMethodManaged.GetWindowText(hWnd)
		Me.CLastWindowRect = bounds
		Me.ClblLastWindowSize.Text = String.Format("左,上:{0}, {1},  幅,高さ:{2}, {3}", bounds.X, bounds.Y, bounds.Width, bounds.Height)

		' The button appears only after the first successful capture, so CLastWindowRect has real
		' data before it can be copied.
		If (Not Me.CbtnWindowRect.Visible) Then
			Me.CbtnWindowRect.Show()
		End If

	End Sub

	Private Sub UpdatePositionState()
		' Indices 0 and 8, and any unlisted index such as 4 to 7, lock location and size. Indices
		' 1 and 3 enable the location and disable the screen combo. Indices 2, 3 and 9 enable the
		' size and the restore checkbox, so restore is enabled exactly when the size is editable.
		Select Case Me.CcmbPosition.SelectedIndex
			Case 0
				Me.DisabledLocationControl()
				Me.DisabledSizeControl()
				Me.CbtnWindowRect.Enabled = False
				Me.CcmbScreen.Enabled = True
				Me.CchkRestore.Enabled = False
			Case 1
				Me.EnabledLocationControl()
				Me.DisabledSizeControl()
				Me.CbtnWindowRect.Enabled = True
				Me.CcmbScreen.Enabled = False
				Me.CchkRestore.Enabled = False
			Case 2
				Me.DisabledLocationControl()
				Me.EnabledSizeControl()
				Me.CbtnWindowRect.Enabled = True
				Me.CcmbScreen.Enabled = True
				Me.CchkRestore.Enabled = True
			Case 3
				Me.EnabledLocationControl()
				Me.EnabledSizeControl()
				Me.CbtnWindowRect.Enabled = True
				Me.CcmbScreen.Enabled = False
				Me.CchkRestore.Enabled = True
			Case 8
				Me.DisabledLocationControl()
				Me.DisabledSizeControl()
				Me.CbtnWindowRect.Enabled = False
				Me.CcmbScreen.Enabled = True
				Me.CchkRestore.Enabled = False
			Case 9
				Me.DisabledLocationControl()
				Me.EnabledSizeControl()
				Me.CbtnWindowRect.Enabled = True
				Me.CcmbScreen.Enabled = True
				Me.CchkRestore.Enabled = True
			Case Else
				Me.DisabledLocationControl()
				Me.DisabledSizeControl()
				Me.CbtnWindowRect.Enabled = False
				Me.CcmbScreen.Enabled = True
				Me.CchkRestore.Enabled = False
		End Select
	End Sub
	
	Private Sub EnabledSizeControl()
		Me.CnudWidth.Enabled = True
		Me.CnudHeight.Enabled = True
	End Sub

	Private Sub DisabledSizeControl()
		Me.CnudWidth.Enabled = False
		Me.CnudHeight.Enabled = False
	End Sub

	Private Sub EnabledLocationControl()
		Me.CnudLeft.Enabled = True
		Me.CnudTop.Enabled = True
	End Sub

	Private Sub DisabledLocationControl()
		Me.CnudLeft.Enabled = False
		Me.CnudTop.Enabled = False
	End Sub
#End Region

	Private Sub SbtnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SbtnDefault.Click
		' On IsWindows7Over the snap mode defaults to disabled, otherwise to the built-in snap.
		' Both rows then get the same eight edge and corner names.
		If CommandHelper.IsWindows7Over() Then
			Me.SrdbDisable.Checked = True
		Else
			Me.SrdbWindowSnap.Checked = True
		End If
		Me.ScmbTopLeft.Text = "左上側"
		Me.ScmbTop.Text = "上側"
		Me.ScmbTopRight.Text = "右上側"
		Me.ScmbLeft.Text = "左側"
		Me.ScmbRight.Text = "右側"
		Me.ScmbBottomLeft.Text = "左下側"
		Me.ScmbBottom.Text = "下側"
		Me.ScmbBottomRight.Text = "右下側"

		Me.ScmbShiftTopLeft.Text = "左上側"
		Me.ScmbShiftTop.Text = "上側"
		Me.ScmbShiftTopRight.Text = "右上側"
		Me.ScmbShiftLeft.Text = "左側"
		Me.ScmbShiftRight.Text = "右側"
		Me.ScmbShiftBottomLeft.Text = "左下側"
		Me.ScmbShiftBottom.Text = "下側"
		Me.ScmbShiftBottomRight.Text = "右下側"
	End Sub

	Private Sub TbtnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TbtnDefault.Click
		Me.TchkEnable.Checked = True
		Me.TcmbUp.Text = "最大化"
		' Only the Down action depends on the platform check; the Shift row defaults to opacity
		' and monitor-switching actions.
		If CommandHelper.IsWindowsXP() Then
			Me.TcmbDown.Text = "次のウィンドウをアクティブ"
		Else
			Me.TcmbDown.Text = "ウィンドウを切り替える"
		End If
		Me.TcmbLeft.Text = "左側"
		Me.TcmbRight.Text = "右側"
		Me.TcmbShiftUp.Text = "不透明"
		Me.TcmbShiftDown.Text = "透明"
		Me.TcmbShiftLeft.Text = "前のモニターに表示"
		Me.TcmbShiftRight.Text = "次のモニターに表示"
	End Sub

	Private Sub DbtnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DbtnDefault.Click
		Me.DchkEnable.Checked = True
		Me.DcmbCaption.Text = "全体に広げる"
		Me.DcmbTopLeft.Text = "左上端まで広げる"
		' On IsWindows7Over the top and bottom edges default to "そのまま" in both rows, and the
		' remaining defaults are the same on every platform.
		If CommandHelper.IsWindows7Over() Then
			Me.DcmbTop.Text = "そのまま"
		Else
			Me.DcmbTop.Text = "上端まで広げる"
		End If
		Me.DcmbTopRight.Text = "右上端まで広げる"
		Me.DcmbLeft.Text = "左端まで広げる"
		Me.DcmbRight.Text = "右端まで広げる"
		Me.DcmbBottomLeft.Text = "左下端まで広げる"
		If CommandHelper.IsWindows7Over() Then
			Me.DcmbBottom.Text = "そのまま"
		Else
			Me.DcmbBottom.Text = "下端まで広げる"
		End If
		Me.DcmbBottomRight.Text = "右下端まで広げる"

		Me.DcmbShiftCaption.Text = "最大化"
		Me.DcmbShiftTopLeft.Text = "全体に広げる"
		If CommandHelper.IsWindows7Over() Then
			Me.DcmbShiftTop.Text = "そのまま"
		Else
			Me.DcmbShiftTop.Text = "高さを画面に合わせる"
		End If
		Me.DcmbShiftTopRight.Text = "全体に広げる"
		Me.DcmbShiftLeft.Text = "幅を画面に合わせる"
		Me.DcmbShiftRight.Text = "幅を画面に合わせる"
		Me.DcmbShiftBottomLeft.Text = "全体に広げる"
		If CommandHelper.IsWindows7Over() Then
			Me.DcmbShiftBottom.Text = "そのまま"
		Else
			Me.DcmbShiftBottom.Text = "高さを画面に合わせる"
		End If
		Me.DcmbShiftBottomRight.Text = "全体に広げる"
	End Sub

	Private Sub BbtnDefault_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BbtnDefault.Click
		Me.BchkEnable.Checked = True
		' Only the height defaults depend on IsWindows7Over; both width defaults are fixed.
		If CommandHelper.IsWindows7Over() Then
			Me.BcmbHeight.Text = "そのまま"
		Else
			Me.BcmbHeight.Text = "高さを画面に合わせる"
		End If
		Me.BcmbWidth.Text = "幅を画面に合わせる"
		If CommandHelper.IsWindows7Over() Then
			Me.BcmbShiftHeight.Text = "そのまま"
		Else
			Me.BcmbShiftHeight.Text = "全体に広げる"
		End If
		Me.BcmbShiftWidth.Text = "全体に広げる"
	End Sub
End Class
