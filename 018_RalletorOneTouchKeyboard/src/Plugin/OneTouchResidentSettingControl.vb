' Copies settings between this control's widgets and the string dictionary Setting.
' UpdateParameter writes every control into Setting as text and hands the theme part to
' SetThemeSetting. LoadThemeSetting does the reverse: it fills slots 0 to 15 of itemColors and the
' image controls from any such dictionary, and uses defaults for missing keys. Colors travel as
' ToArgb integer strings, while slot 2 carries only an alpha fraction. The same pair serves theme
' files: ExportTheme fills a new dictionary with SetThemeSetting, and ImportTheme loads one and
' then refreshes the editor for the item chosen in cmbItem.
Namespace Plugin
Partial Public Class OneTouchResidentSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.ResidentSettingControl

    ''' <summary>
    ''' パラメータを更新します。
    ''' </summary>
    Public Overrides Sub UpdateParameter()

        ' 表示領域を指定します。(ShowMode系)
        Setting(OneTouchResidentSettingKey.SpotLeft) = chkSpotLeft.Checked.ToString()
        ' Each edge flag is stored as Boolean.ToString, so "True" or "False". The four edges are
        ' written independently, so any combination is kept, including none.
        Setting(OneTouchResidentSettingKey.SpotRight) = chkSpotRight.Checked.ToString()
        Setting(OneTouchResidentSettingKey.SpotTop) = chkSpotTop.Checked.ToString()
        Setting(OneTouchResidentSettingKey.SpotBottom) = chkSpotBottom.Checked.ToString()

        ' マウス監視タイマーの間隔を指定します。(WatchTimer系)
        Setting(OneTouchResidentSettingKey.Interval) = trbResponse.Value.ToString()

        ' テーマ設定を保存します。
        SetThemeSetting(Setting)

        ' 通知関連の設定を行います。
        nudNotifyTimeout.Text = nudNotifyTimeout.Value.ToString()
        Setting(OneTouchResidentSettingKey.NotifyTimeout) = nudNotifyTimeout.Text
        ' Select Case True takes the first checked radio button in this order. If none is checked,
        ' NotifyLocation is not written and keeps whatever it already held.
        Select Case True
            Case rdbNotifyCorner.Checked
                Setting(OneTouchResidentSettingKey.NotifyLocation) = "画面の隅"
            Case rdbNotifyPoint.Checked
                Setting(OneTouchResidentSettingKey.NotifyLocation) = "座標指定"
            Case rdbNotifyMouse.Checked
                Setting(OneTouchResidentSettingKey.NotifyLocation) = "マウスの近く"
        End Select
        ' The corner follows the same first-match rule. It is written whatever location mode is
        ' chosen, so switching back to the corner mode later still finds the last corner.
        Select Case True
            Case rdbNotifyCornerTopLeft.Checked
                Setting(OneTouchResidentSettingKey.NotifyCorner) = "左上"
            Case rdbNotifyCornerTopRight.Checked
                Setting(OneTouchResidentSettingKey.NotifyCorner) = "右上"
            Case rdbNotifyCornerBottomLeft.Checked
                Setting(OneTouchResidentSettingKey.NotifyCorner) = "左下"
            Case rdbNotifyCornerBottomRight.Checked
                Setting(OneTouchResidentSettingKey.NotifyCorner) = "右下"
        End Select
        ' Both point coordinates are normalised from Value the same way as the timeout before they
        ' are stored.
        nudNotifyPointLeft.Text = nudNotifyPointLeft.Value.ToString()
        nudNotifyPointTop.Text = nudNotifyPointTop.Value.ToString()
        Setting(OneTouchResidentSettingKey.NotifyPointLeft) = nudNotifyPointLeft.Text
        Setting(OneTouchResidentSettingKey.NotifyPointTop) = nudNotifyPointTop.Text
        Setting(OneTouchResidentSettingKey.HookDisabled) = chkHookDisabled.Checked.ToString()

    End Sub

    ''' <summary>
    ''' パラメータのバリデート
    ''' </summary>
    Public Overrides Function ValidateMessage() As String

        ' Returns Nothing for every state of the controls; no value on this control is checked
        ' here.
        Return Nothing

    End Function

    ''' <summary>
    ''' 反応時間の値をラベルに表示します。
    ''' </summary>
    Private Sub UpdateIntervalValue()

        ' The track bar counts tenths of a second. A Value of 15 gives 1.5 and is shown as "1.5
        ' 秒", while UpdateParameter stores the raw 15 as Interval.
        lblResponceSub.Text = String.Format("{0:0.0} 秒", trbResponse.Value / 10.0)

    End Sub

    ''' <summary>
    ''' 現在のテーマ設定を保存します。
    ''' </summary>
    Private Sub SetThemeSetting(ByVal theme As Dictionary(Of String, String))

        ' 背景色1
        theme(OneTouchResidentSettingKey.BackColor1) = itemColors(0).ToArgb().ToString()
        ' 背景色2
        theme(OneTouchResidentSettingKey.BackColor2) = itemColors(1).ToArgb().ToString()
        ' 背景画像パス
        theme(OneTouchResidentSettingKey.BackImagePath) = txtBackImagePath.Text
        ' 背景画像配置
        theme(OneTouchResidentSettingKey.BackImageLayout) = cmbBackImageLayout.Text
        ' 背景画像ストレッチ
        theme(OneTouchResidentSettingKey.BackImageStretch) = cmbBackImageStretch.Text
        ' 透過色
        theme(OneTouchResidentSettingKey.BackImageAlpha) = Convert.ToSingle(itemColors(2).A / 255.0).ToString()

        ' キー背景色1
        theme(OneTouchResidentSettingKey.KeyBackColor1) = itemColors(3).ToArgb().ToString()
        ' キー背景色2
        theme(OneTouchResidentSettingKey.KeyBackColor2) = itemColors(4).ToArgb().ToString()
        ' キー文字色
        theme(OneTouchResidentSettingKey.KeyForeColor) = itemColors(5).ToArgb().ToString()
        ' キー枠色
        theme(OneTouchResidentSettingKey.KeyBorderColor) = itemColors(6).ToArgb().ToString()
        ' キードラッグ枠色
        theme(OneTouchResidentSettingKey.KeyDragBorderColor) = itemColors(7).ToArgb().ToString()

        ' ホバー時の背景色1
        theme(OneTouchResidentSettingKey.KeyHoverBackColor1) = itemColors(8).ToArgb().ToString()
        ' ホバー時の背景色2
        theme(OneTouchResidentSettingKey.KeyHoverBackColor2) = itemColors(9).ToArgb().ToString()
        ' ホバー時の文字色
        theme(OneTouchResidentSettingKey.KeyHoverForeColor) = itemColors(10).ToArgb().ToString()
        ' ホバー時の枠色
        theme(OneTouchResidentSettingKey.KeyHoverBorderColor) = itemColors(11).ToArgb().ToString()

        ' 非設定の背景色1
        theme(OneTouchResidentSettingKey.KeyUnsettingBackColor1) = itemColors(12).ToArgb().ToString()
        ' 非設定の背景色2
        theme(OneTouchResidentSettingKey.KeyUnsettingBackColor2) = itemColors(13).ToArgb().ToString()
        ' 非設定の文字色
        theme(OneTouchResidentSettingKey.KeyUnsettingForeColor) = itemColors(14).ToArgb().ToString()
        ' 非設定の枠色
        theme(OneTouchResidentSettingKey.KeyUnsettingBorderColor) = itemColors(15).ToArgb().ToString()

    End Sub

    ''' <summary>
    ''' テーマ設定を読み込みます。
    ''' </summary>
    Private Sub LoadThemeSetting(ByVal theme As Dictionary(Of String, String))

        ' 背景色1
        If theme.ContainsKey(OneTouchResidentSettingKey.BackColor1) Then
            ' ToArgb gives a signed 32-bit integer, and Color.FromArgb rebuilds the same four
            ' channels from it, so opaque white round-trips as "-1". Text that is not an integer
            ' makes Integer.Parse throw, and the exception leaves this method with the earlier
            ' slots already replaced.
            itemColors(0) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.BackColor1)))
        Else
            ' A missing key falls back to the matching defaultDesign value, so a partial theme
            ' still sets every slot from 0 to 15.
            itemColors(0) = defaultDesign.BackColor1
        End If
        ' 背景色2
        If theme.ContainsKey(OneTouchResidentSettingKey.BackColor2) Then
            itemColors(1) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.BackColor2)))
        Else
            itemColors(1) = defaultDesign.BackColor2
        End If
        ' 背景画像パス
        If theme.ContainsKey(OneTouchResidentSettingKey.BackImagePath) Then
            txtBackImagePath.Text = theme(OneTouchResidentSettingKey.BackImagePath)
        Else
            ' A missing path clears the box instead of keeping the previous path, so a theme
            ' without an image drops the old one.
            txtBackImagePath.Text = String.Empty
        End If
        ' 背景画像配置
        If theme.ContainsKey(OneTouchResidentSettingKey.BackImageLayout) Then
            cmbBackImageLayout.Text = theme(OneTouchResidentSettingKey.BackImageLayout)
        Else
            ' Without a stored value, the first entry in the list is chosen.
            cmbBackImageLayout.SelectedIndex = 0
        End If
        ' 背景画像ストレッチ
        If theme.ContainsKey(OneTouchResidentSettingKey.BackImageStretch) Then
            cmbBackImageStretch.Text = theme(OneTouchResidentSettingKey.BackImageStretch)
        Else
            cmbBackImageStretch.SelectedIndex = 0
        End If
        ' 透過色
        If theme.ContainsKey(OneTouchResidentSettingKey.BackImageAlpha) Then
            ' The stored alpha is a fraction from 0 to 1, not a byte. It is scaled back to 0 to
            ' 255 and kept in the A channel of black. For example, "0.5" gives 127.5, which
            ' Convert.ToInt32 rounds to even as 128. A value that is no number or lies outside 0
            ' to 1 gives the default alpha.
            Dim alpha As Single
            If Single.TryParse(theme(OneTouchResidentSettingKey.BackImageAlpha), alpha) AndAlso alpha >= 0 AndAlso alpha <= 1 Then
                ' Only the A channel of slot 2 carries data and RGB is always black, which matches
                ' SetThemeSetting reading only A from this slot.
                itemColors(2) = Color.FromArgb(Convert.ToInt32(alpha * 255), 0, 0, 0)
            Else
                itemColors(2) = Color.FromArgb(Convert.ToInt32(defaultDesign.BackImageAlpha * 255), 0, 0, 0)
            End If
        Else
            ' A missing key ends the same way as an unreadable or out-of-range value.
            itemColors(2) = Color.FromArgb(Convert.ToInt32(defaultDesign.BackImageAlpha * 255), 0, 0, 0)
        End If

        ' キー背景色1
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyBackColor1) Then
            itemColors(3) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyBackColor1)))
        Else
            itemColors(3) = defaultDesign.KeyBackColor1
        End If
        ' キー背景色2
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyBackColor2) Then
            itemColors(4) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyBackColor2)))
        Else
            itemColors(4) = defaultDesign.KeyBackColor2
        End If
        ' キー文字色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyForeColor) Then
            itemColors(5) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyForeColor)))
        Else
            itemColors(5) = defaultDesign.KeyForeColor
        End If
        ' キー枠色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyBorderColor) Then
            itemColors(6) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyBorderColor)))
        Else
            itemColors(6) = defaultDesign.KeyBorderColor
        End If
        ' キードラッグ枠色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyDragBorderColor) Then
            itemColors(7) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyDragBorderColor)))
        Else
            itemColors(7) = defaultDesign.KeyDragBorderColor
        End If

        ' ホバー時の背景色1
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyHoverBackColor1) Then
            itemColors(8) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyHoverBackColor1)))
        Else
            itemColors(8) = defaultDesign.KeyHoverBackColor1
        End If
        ' ホバー時の背景色2
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyHoverBackColor2) Then
            itemColors(9) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyHoverBackColor2)))
        Else
            itemColors(9) = defaultDesign.KeyHoverBackColor2
        End If
        ' ホバー時の文字色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyHoverForeColor) Then
            itemColors(10) = Color.FromArgb(Integer.Parse(
                theme(OneTouchResidentSettingKey.KeyHoverForeColor)))
        Else
            itemColors(10) = defaultDesign.KeyHoverForeColor
        End If
        ' ホバー時の枠色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyHoverBorderColor) Then
            itemColors(11) = Color.FromArgb(Integer.Parse(
                theme(OneTouchResidentSettingKey.KeyHoverBorderColor)))
        Else
            itemColors(11) = defaultDesign.KeyHoverBorderColor
        End If

        ' 非設定の背景色1
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBackColor1) Then
            itemColors(12) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyUnsettingBackColor1)))
        Else
            itemColors(12) = defaultDesign.KeyUnsettingBackColor1
        End If
        ' 非設定の背景色2
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBackColor2) Then
            itemColors(13) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyUnsettingBackColor2)))
        Else
            itemColors(13) = defaultDesign.KeyUnsettingBackColor2
        End If
        ' 非設定の文字色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingForeColor) Then
            itemColors(14) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyUnsettingForeColor)))
        Else
            itemColors(14) = defaultDesign.KeyUnsettingForeColor
        End If
        ' 非設定の枠色
        If theme.ContainsKey(OneTouchResidentSettingKey.KeyUnsettingBorderColor) Then
            ' Slot 15 is the last slot read; SetThemeSetting writes the same slots 0 to 15 under
            ' the same keys.
            itemColors(15) = Color.FromArgb(Integer.Parse(theme(OneTouchResidentSettingKey.KeyUnsettingBorderColor)))
        Else
            itemColors(15) = defaultDesign.KeyUnsettingBorderColor
        End If

    End Sub

    ''' <summary>
    ''' テーマをインポートします。
    ''' </summary>
    Private Sub ImportTheme(ByVal filePath As String)

        ' The returned ThemeValue exposes a Setting dictionary that LoadThemeSetting reads with
        ' the same keys that ExportTheme writes through SetThemeSetting.
        Dim theme As ThemeValue = Ralletor.OneTouchKeyboard.ImportAndExportReWriter.ImportTheme(filePath)

        ' When no theme comes back, the controls and itemColors stay unchanged.
        If theme Is Nothing Then Return

        ' The selector is moved to its first entry before the slots are replaced with the imported
        ' values.
        cmbTheme.SelectedIndex = 0 ' カスタムテーマ
        LoadThemeSetting(theme.Setting)
        ' The index of cmbItem is used directly as an index into itemColors, so its entries must
        ' follow the slot order. Entry 2 is the background-image alpha slot and gets the image
        ' editor; every other entry gets the color editor.
        If cmbItem.SelectedIndex = 2 Then
            SetImageEdit(itemColors(cmbItem.SelectedIndex))
        Else
            SetColorEdit(itemColors(cmbItem.SelectedIndex))
        End If

    End Sub

    ''' <summary>
    ''' テーマをXMLにエクスポートします。
    ''' </summary>
    Private Sub ExportTheme(ByVal filePath As String)

        Try

            ' A fresh dictionary is filled, so exporting leaves Setting untouched.
            Dim theme As New Dictionary(Of String, String)
            SetThemeSetting(theme)
            Ralletor.OneTouchKeyboard.ImportAndExportReWriter.ExportTheme(filePath, New ThemeValue(theme))

        Catch ex As Exception

            ' {0} is used twice, which puts a blank line between the heading and the exception
            ' text.
            Dim message As String = String.Format("テーマをエクスポートできませんでした。{0}{0}{1}",
                vbCrLf, ex.Message)
            ' Any failure, whether in building the theme or writing the file, ends here as a
            ' warning box titled with the form caption, and nothing is rethrown.
            MessageBox.Show(message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try

    End Sub

    ''' <summary>
    ''' カスタムテーマを設定します。
    ''' </summary>
    Private Sub SetCustomTheme()

        ' Reads the theme back from Setting, the same dictionary that UpdateParameter fills
        ' through SetThemeSetting. The custom entry therefore shows the last stored custom values,
        ' with defaults for missing keys.
        LoadThemeSetting(Setting)

    End Sub

End Class
End Namespace
