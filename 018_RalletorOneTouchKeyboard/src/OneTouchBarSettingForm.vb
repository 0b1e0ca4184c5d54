' Edits the one-touch bar's docking options and its colour design in a settings dialog, keeping
' every colour being edited in the 22-slot itemColors array until OK copies it into Setting.Design
' and passes Setting to the bar. Load places the dialog next to the bar, fills the controls from
' Setting, and pushes Setting.Design through DesignToSetting and LoadThemeSetting; imported theme
' files and the keyboard-design import take the same dictionary path, while the preset theme
' methods write itemColors directly. The slot chosen in cmbItem is edited through linked colour
' bars, numeric boxes and a hex box, whose handlers all lead into ChangeRgb, ChangeAlpha or
' ChangeHsv, guarded against re-entry by colorChanging. Slot 2 is special: only its alpha counts,
' as the background image opacity, and it has its own editor panel. Each change invalidates
' cmbItem and picPreview, whose owner-draw handlers repaint the swatches and a live preview from
' itemColors and the loaded background image.
Imports System.IO

Imports Microsoft.VisualBasic.Devices

Imports Ralletor.IO
Imports Ralletor.Utility.ConfigurationHelper
Imports Ralletor.Utility.Drawing.Imaging.ColorMatrixHelper
Imports Ralletor.Utility.Drawing.ImageHelper
Imports Ralletor.Utility.IOHelper
Imports YwComponents = Ralletor.Windows.Forms

''' <summary>
''' ワンタッチ バーの設定フォーム クラス。
''' </summary>
Partial Public Class OneTouchBarSettingForm

#Region " Member Variables "

    ''' <summary>
    ''' 背景画像のプレビューに使う画像。
    ''' </summary>
    Private oneTouchKeyboardImage As Bitmap

    ''' <summary>
    ''' 背景画像のプレビューに使う画像の大きさ。
    ''' </summary>
    Private oneTouchKeyboardImageSize As Size

    ''' <summary>
    ''' 透明色の表示に使う画像。
    ''' </summary>
    Private transparentColorImage As Bitmap

    ''' <summary>
    ''' 透明色の表示に使う画像の大きさ。
    ''' </summary>
    Private transparentColorImageSize As Size

    ''' <summary>
    ''' プレビューの背景に使う画像。
    ''' </summary>
    Private transparentKeyboardImage As Bitmap

    ''' <summary>
    ''' プレビューの背景に使う画像の大きさ。
    ''' </summary>
    Private transparentKeyboardImageSize As Size

    ''' <summary>
    ''' 文字表示用フォント。
    ''' </summary>
    Private textFont As Font

    ''' <summary>
    ''' 背景画像を読み込むためのデザイン。
    ''' </summary>
    Private ReadOnly backImageDesign As New OneTouchKeyboardDesign()

    ''' <summary>
    ''' デザインの色。
    ''' </summary>
    Private itemColors As Color()

    ''' <summary>
    ''' 以前選択されていたテーマのインデックス。
    ''' </summary>
    Private prevThemeIndex As Integer

    ''' <summary>
    ''' デフォルト デザイン。
    ''' </summary>
    Private defaultDesign As Plugin.OneTouchBarDesign

    ''' <summary>
    ''' ワンタッチ バー設定。
    ''' </summary>
    Private _Setting As OneTouchBarSetting

#End Region

#Region " Methods "

    ''' <summary>
    ''' 現在の設定内容をテーマに書き込みます。
    ''' </summary>
    ''' <param name="theme">テーマの内容。</param>
    Private Sub SetThemeSetting(ByVal theme As Dictionary(Of String, String))
        ' Slot layout of itemColors, shared with LoadThemeSetting, UpdateSettingDesign and the
        ' preset methods: 0–1 bar background pair, 2 image opacity, 3 text, 4 border, 5–8 gadget
        ' back1/back2/fore/border, 9–12 key back1/back2/fore/border, 13 drag border, then 14–17
        ' hover keys and 18–21 unsetting keys in the same order. Colours are stored as the signed
        ' Integer from ToArgb, so opaque black is written as -16777216.
        theme(OneTouchBarSettingKey.BackColor1) = itemColors(0).ToArgb.ToString
        theme(OneTouchBarSettingKey.BackColor2) = itemColors(1).ToArgb.ToString
        ' Path, layout and stretch are stored as the visible combo text, so LoadThemeSetting and
        ' DrawPreviewBackImage must match these exact strings.
        theme(OneTouchBarSettingKey.BackImagePath) = txtBackImagePath.Text
        theme(OneTouchBarSettingKey.BackImageLayout) = cmbBackImageLayout.Text
        theme(OneTouchBarSettingKey.BackImageStretch) = cmbBackImageStretch.Text
        ' Only the alpha of slot 2 is written, scaled to 0–1: A = 50 gives 50 / 255 ≈ 0.196; its
        ' RGB part is dropped.
        theme(OneTouchBarSettingKey.BackImageAlpha) = Convert.ToSingle(itemColors(2).A / 255.0).ToString
        theme(OneTouchBarSettingKey.ForeColor) = itemColors(3).ToArgb.ToString
        theme(OneTouchBarSettingKey.BorderColor) = itemColors(4).ToArgb.ToString
        theme(OneTouchBarSettingKey.GadgetBackColor1) = itemColors(5).ToArgb.ToString
        theme(OneTouchBarSettingKey.GadgetBackColor2) = itemColors(6).ToArgb.ToString
        theme(OneTouchBarSettingKey.GadgetForeColor) = itemColors(7).ToArgb.ToString
        theme(OneTouchBarSettingKey.GadgetBorderColor) = itemColors(8).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyBackColor1) = itemColors(9).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyBackColor2) = itemColors(10).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyForeColor) = itemColors(11).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyBorderColor) = itemColors(12).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyDragBorderColor) = itemColors(13).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyHoverBackColor1) = itemColors(14).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyHoverBackColor2) = itemColors(15).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyHoverForeColor) = itemColors(16).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyHoverBorderColor) = itemColors(17).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyUnsettingBackColor1) = itemColors(18).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyUnsettingBackColor2) = itemColors(19).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyUnsettingForeColor) = itemColors(20).ToArgb.ToString
        theme(OneTouchBarSettingKey.KeyUnsettingBorderColor) = itemColors(21).ToArgb.ToString
    End Sub

    ''' <summary>
    ''' テーマの内容をユーザー インターフェイスに反映します。
    ''' </summary>
    ''' <param name="theme">テーマの内容。</param>
    Private Sub LoadThemeSetting(ByVal theme As Dictionary(Of String, String))
        ' Each key missing from the theme falls back to defaultDesign, so a partial theme still
        ' fills all 22 slots; a colour key that is present but not an integer string makes
        ' Integer.Parse throw instead of falling back.
        If theme.ContainsKey(OneTouchBarSettingKey.BackColor1) Then
            itemColors(0) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.BackColor1)))
        Else
            itemColors(0) = defaultDesign.BackColor1
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BackColor2) Then
            itemColors(1) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.BackColor2)))
        Else
            itemColors(1) = defaultDesign.BackColor2
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BackImagePath) Then
            txtBackImagePath.Text = theme(OneTouchBarSettingKey.BackImagePath)
        Else
            txtBackImagePath.Text = String.Empty
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BackImageLayout) Then
            ' Setting Text selects the entry with that caption, which maps the saved string back
            ' to a choice; a missing key selects the first entry.
            cmbBackImageLayout.Text = theme(OneTouchBarSettingKey.BackImageLayout)
        Else
            cmbBackImageLayout.SelectedIndex = 0
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BackImageStretch) Then
            cmbBackImageStretch.Text = theme(OneTouchBarSettingKey.BackImageStretch)
        Else
            cmbBackImageStretch.SelectedIndex = 0
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BackImageAlpha) Then
            Dim alpha As Single
            ' The alpha is the only value range-checked: it must parse and lie within 0–1,
            ' otherwise the default opacity is used. A stored 0.196 gives 0.196 × 255 ≈ 49.98,
            ' which Convert.ToInt32 rounds back to 50, so the value written by SetThemeSetting
            ' survives the round trip.
            If Single.TryParse(theme(OneTouchBarSettingKey.BackImageAlpha), alpha) AndAlso alpha >= 0 AndAlso alpha <= 1 Then
                ' RGB is fixed to black because only A of slot 2 is ever read back.
                itemColors(2) = Color.FromArgb(Convert.ToInt32(alpha * 255), 0, 0, 0)
            Else
                itemColors(2) = Color.FromArgb(Convert.ToInt32(defaultDesign.BackImageAlpha * 255), 0, 0, 0)
            End If
        Else
            itemColors(2) = Color.FromArgb(Convert.ToInt32(defaultDesign.BackImageAlpha * 255), 0, 0, 0)
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.ForeColor) Then
            itemColors(3) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.ForeColor)))
        Else
            itemColors(3) = defaultDesign.ForeColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.BorderColor) Then
            itemColors(4) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.BorderColor)))
        Else
            itemColors(4) = defaultDesign.BorderColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.GadgetBackColor1) Then
            itemColors(5) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.GadgetBackColor1)))
        Else
            itemColors(5) = defaultDesign.GadgetBackColor1
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.GadgetBackColor2) Then
            itemColors(6) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.GadgetBackColor2)))
        Else
            itemColors(6) = defaultDesign.GadgetBackColor2
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.GadgetForeColor) Then
            itemColors(7) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.GadgetForeColor)))
        Else
            itemColors(7) = defaultDesign.GadgetForeColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.GadgetBorderColor) Then
            itemColors(8) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.GadgetBorderColor)))
        Else
            itemColors(8) = defaultDesign.GadgetBorderColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyBackColor1) Then
            itemColors(9) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyBackColor1)))
        Else
            itemColors(9) = defaultDesign.KeyBackColor1
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyBackColor2) Then
            itemColors(10) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyBackColor2)))
        Else
            itemColors(10) = defaultDesign.KeyBackColor2
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyForeColor) Then
            itemColors(11) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyForeColor)))
        Else
            itemColors(11) = defaultDesign.KeyForeColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyBorderColor) Then
            itemColors(12) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyBorderColor)))
        Else
            itemColors(12) = defaultDesign.KeyBorderColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyDragBorderColor) Then
            itemColors(13) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyDragBorderColor)))
        Else
            itemColors(13) = defaultDesign.KeyDragBorderColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyHoverBackColor1) Then
            itemColors(14) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyHoverBackColor1)))
        Else
            itemColors(14) = defaultDesign.KeyHoverBackColor1
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyHoverBackColor2) Then
            itemColors(15) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyHoverBackColor2)))
        Else
            itemColors(15) = defaultDesign.KeyHoverBackColor2
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyHoverForeColor) Then
            itemColors(16) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyHoverForeColor)))
        Else
            itemColors(16) = defaultDesign.KeyHoverForeColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyHoverBorderColor) Then
            itemColors(17) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyHoverBorderColor)))
        Else
            itemColors(17) = defaultDesign.KeyHoverBorderColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyUnsettingBackColor1) Then
            itemColors(18) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyUnsettingBackColor1)))
        Else
            itemColors(18) = defaultDesign.KeyUnsettingBackColor1
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyUnsettingBackColor2) Then
            itemColors(19) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyUnsettingBackColor2)))
        Else
            itemColors(19) = defaultDesign.KeyUnsettingBackColor2
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyUnsettingForeColor) Then
            itemColors(20) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyUnsettingForeColor)))
        Else
            itemColors(20) = defaultDesign.KeyUnsettingForeColor
        End If
        If theme.ContainsKey(OneTouchBarSettingKey.KeyUnsettingBorderColor) Then
            itemColors(21) = Color.FromArgb(Integer.Parse(theme(OneTouchBarSettingKey.KeyUnsettingBorderColor)))
        Else
            itemColors(21) = defaultDesign.KeyUnsettingBorderColor
        End If
    End Sub

    ''' <summary>
    ''' Loads a theme file into the editor only; Setting is not touched until OK. A Nothing result
    ''' from the reader leaves the editor as it was.
    ''' </summary>
    Private Sub ImportTheme(ByVal filePath As String)
        Dim v As ThemeValue = ImportAndExportReWriter.ImportTheme(filePath)
        If v Is Nothing Then Return
        ' The theme combo is moved to the custom entry first: if this changes the index, its
        ' handler reloads Setting.Design, and the imported values loaded next overwrite that
        ' instead of being overwritten by it.
        cmbTheme.SelectedIndex = 0
        LoadThemeSetting(v.Setting)
        ' Refreshes the visible editor for the current slot: slot 2 uses the opacity bar, every
        ' other slot the full set of colour bars.
        If cmbItem.SelectedIndex = 2 Then
            SetImageEdit(itemColors(cmbItem.SelectedIndex))
        Else
            SetColorEdit(itemColors(cmbItem.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Serialises the editor state rather than Setting.Design, so unsaved edits are included; any
    ''' exception while building or writing the file is shown in a message box and the dialog stays
    ''' open.
    ''' </summary>
    Private Sub ExportTheme(ByVal filePath As String)
        Try
            Dim d As New Dictionary(Of String, String)()
            SetThemeSetting(d)
            ImportAndExportReWriter.ExportTheme(filePath, New ThemeValue(d))
        Catch ex As Exception
            Dim msg As String = String.Format("テーマをエクスポートできませんでした。{0}{0}{1}", vbCrLf, ex.Message)
            MessageBox.Show(msg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a design object into the same string dictionary a theme file holds, so
    ''' LoadThemeSetting is the one path from any source into itemColors. BackImageAlpha is written
    ''' as the raw 0–1 number, the same form SetThemeSetting produces.
    ''' </summary>
    Private Function DesignToSetting(ByVal d As Plugin.OneTouchBarDesign) As Dictionary(Of String, String)
        Dim s As New Dictionary(Of String, String)
        s(OneTouchBarSettingKey.BackColor1) = d.BackColor1.ToArgb.ToString
        s(OneTouchBarSettingKey.BackColor2) = d.BackColor2.ToArgb.ToString
        s(OneTouchBarSettingKey.BackImagePath) = d.BackImagePath
        s(OneTouchBarSettingKey.BackImageLayout) = d.BackImageLayout
        s(OneTouchBarSettingKey.BackImageStretch) = d.BackImageStretch
        s(OneTouchBarSettingKey.BackImageAlpha) = d.BackImageAlpha.ToString
        s(OneTouchBarSettingKey.BorderColor) = d.BorderColor.ToArgb.ToString
        s(OneTouchBarSettingKey.ForeColor) = d.ForeColor.ToArgb.ToString
        s(OneTouchBarSettingKey.GadgetBackColor1) = d.GadgetBackColor1.ToArgb.ToString
        s(OneTouchBarSettingKey.GadgetBackColor2) = d.GadgetBackColor2.ToArgb.ToString
        s(OneTouchBarSettingKey.GadgetForeColor) = d.GadgetForeColor.ToArgb.ToString
        s(OneTouchBarSettingKey.GadgetBorderColor) = d.GadgetBorderColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyBackColor1) = d.KeyBackColor1.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyBackColor2) = d.KeyBackColor2.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyForeColor) = d.KeyForeColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyBorderColor) = d.KeyBorderColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyDragBorderColor) = d.KeyDragBorderColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyHoverBackColor1) = d.KeyHoverBackColor1.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyHoverBackColor2) = d.KeyHoverBackColor2.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyHoverForeColor) = d.KeyHoverForeColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyHoverBorderColor) = d.KeyHoverBorderColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyUnsettingBackColor1) = d.KeyUnsettingBackColor1.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyUnsettingBackColor2) = d.KeyUnsettingBackColor2.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyUnsettingForeColor) = d.KeyUnsettingForeColor.ToArgb.ToString
        s(OneTouchBarSettingKey.KeyUnsettingBorderColor) = d.KeyUnsettingBorderColor.ToArgb.ToString
        Return s
    End Function

    ''' <summary>
    ''' 保持する内部変数にデザイン設定を反映します。
    ''' </summary>
    Private Sub UpdateSettingDesign()
        ' Copies the working state into Setting.Design; it is called only from btnOK_Click, so
        ' Cancel or closing the window leaves the saved design unchanged.
        Setting.Design.BackColor1 = itemColors(0)
        Setting.Design.BackColor2 = itemColors(1)
        Setting.Design.BackImagePath = txtBackImagePath.Text
        Setting.Design.BackImageLayout = cmbBackImageLayout.Text
        Setting.Design.BackImageStretch = cmbBackImageStretch.Text
        ' Inverse of the slot 2 encoding: A = 128 gives 128 / 255 ≈ 0.502.
        Setting.Design.BackImageAlpha = Convert.ToSingle(itemColors(2).A / 255.0)
        Setting.Design.ForeColor = itemColors(3)
        Setting.Design.BorderColor = itemColors(4)

        Setting.Design.GadgetBackColor1 = itemColors(5)
        Setting.Design.GadgetBackColor2 = itemColors(6)
        Setting.Design.GadgetForeColor = itemColors(7)
        Setting.Design.GadgetBorderColor = itemColors(8)

        Setting.Design.KeyBackColor1 = itemColors(9)
        Setting.Design.KeyBackColor2 = itemColors(10)
        Setting.Design.KeyForeColor = itemColors(11)
        Setting.Design.KeyBorderColor = itemColors(12)
        Setting.Design.KeyDragBorderColor = itemColors(13)

        Setting.Design.KeyHoverBackColor1 = itemColors(14)
        Setting.Design.KeyHoverBackColor2 = itemColors(15)
        Setting.Design.KeyHoverForeColor = itemColors(16)
        Setting.Design.KeyHoverBorderColor = itemColors(17)

        Setting.Design.KeyUnsettingBackColor1 = itemColors(18)
        Setting.Design.KeyUnsettingBackColor2 = itemColors(19)
        Setting.Design.KeyUnsettingForeColor = itemColors(20)
        Setting.Design.KeyUnsettingBorderColor = itemColors(21)
    End Sub

    ''' <summary>
    ''' カスタム テーマに切り替えます。
    ''' </summary>
    Private Sub SetCustomTheme()
        ' The custom entry reverts to the last saved design, so switching to a preset and back
        ' drops every unsaved colour edit.
        LoadThemeSetting(DesignToSetting(Setting.Design))
    End Sub

    ''' <summary>
    ''' デフォルト テーマに切り替えます。
    ''' </summary>
    Private Sub SetDefaultTheme()
        ' Unlike the fallback in LoadThemeSetting, slot 2 is set to a fixed alpha of 50 (about
        ' 0.196 opacity) rather than derived from defaultDesign.BackImageAlpha.
        itemColors(0) = defaultDesign.BackColor1
        itemColors(1) = defaultDesign.BackColor2
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = defaultDesign.ForeColor
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = defaultDesign.GadgetBackColor1
        itemColors(6) = defaultDesign.GadgetBackColor2
        itemColors(7) = defaultDesign.GadgetForeColor
        itemColors(8) = defaultDesign.GadgetBorderColor
        itemColors(9) = defaultDesign.KeyBackColor1
        itemColors(10) = defaultDesign.KeyBackColor2
        itemColors(11) = defaultDesign.KeyForeColor
        itemColors(12) = defaultDesign.KeyBorderColor
        itemColors(13) = defaultDesign.KeyDragBorderColor
        itemColors(14) = defaultDesign.KeyHoverBackColor1
        itemColors(15) = defaultDesign.KeyHoverBackColor2
        itemColors(16) = defaultDesign.KeyHoverForeColor
        itemColors(17) = defaultDesign.KeyHoverBorderColor
        itemColors(18) = defaultDesign.KeyUnsettingBackColor1
        itemColors(19) = defaultDesign.KeyUnsettingBackColor2
        itemColors(20) = defaultDesign.KeyUnsettingForeColor
        itemColors(21) = defaultDesign.KeyUnsettingBorderColor
    End Sub

    ''' <summary>
    ''' グリーン テーマに切り替えます。
    ''' </summary>
    Private Sub SetGreenTheme()
        ' Each preset rewrites only colours: the background image path, layout and stretch stay as
        ' they are, slot 2 always gets alpha 50 and slot 4 always takes the default border colour.
        itemColors(0) = Color.FromArgb(216, 223, 254, 208)
        itemColors(1) = Color.FromArgb(216, 223, 254, 208)
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = Color.FromArgb(255, 0, 0, 0)
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = Color.FromArgb(216, 223, 254, 208)
        itemColors(6) = Color.FromArgb(216, 189, 254, 157)
        itemColors(7) = Color.FromArgb(255, 0, 0, 0)
        itemColors(8) = Color.FromArgb(255, 42, 42, 42)
        itemColors(9) = Color.FromArgb(255, 255, 255, 255)
        itemColors(10) = Color.FromArgb(164, 215, 215, 215)
        itemColors(11) = Color.FromArgb(255, 0, 0, 0)
        itemColors(12) = Color.FromArgb(255, 42, 42, 42)
        itemColors(13) = Color.FromArgb(255, 79, 240, 0)
        itemColors(14) = Color.FromArgb(255, 221, 254, 204)
        itemColors(15) = Color.FromArgb(164, 169, 255, 128)
        itemColors(16) = Color.FromArgb(255, 0, 0, 0)
        itemColors(17) = Color.FromArgb(255, 42, 42, 42)
        ' The unsetting-key slots 18–21 get alphas between 24 and 90 in every preset, so those
        ' keys draw faint over the bar background.
        itemColors(18) = Color.FromArgb(48, 255, 255, 255)
        itemColors(19) = Color.FromArgb(48, 217, 217, 217)
        itemColors(20) = Color.FromArgb(40, 0, 0, 0)
        itemColors(21) = Color.FromArgb(48, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' オレンジ テーマに切り替えます。
    ''' </summary>
    Private Sub SetOrangeTheme()
        itemColors(0) = Color.FromArgb(216, 249, 175, 100)
        itemColors(1) = Color.FromArgb(190, 249, 148, 49)
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = Color.FromArgb(255, 0, 0, 0)
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = Color.FromArgb(216, 249, 175, 100)
        itemColors(6) = Color.FromArgb(190, 249, 123, 0)
        itemColors(7) = Color.FromArgb(255, 0, 0, 0)
        itemColors(8) = Color.FromArgb(255, 42, 42, 42)
        itemColors(9) = Color.FromArgb(255, 255, 165, 78)
        itemColors(10) = Color.FromArgb(164, 213, 119, 29)
        itemColors(11) = Color.FromArgb(255, 0, 0, 0)
        itemColors(12) = Color.FromArgb(255, 101, 50, 0)
        itemColors(13) = Color.FromArgb(255, 255, 86, 0)
        itemColors(14) = Color.FromArgb(255, 255, 230, 204)
        itemColors(15) = Color.FromArgb(255, 242, 180, 120)
        itemColors(16) = Color.FromArgb(255, 0, 0, 0)
        itemColors(17) = Color.FromArgb(255, 204, 101, 0)
        itemColors(18) = Color.FromArgb(48, 255, 255, 255)
        itemColors(19) = Color.FromArgb(48, 217, 217, 217)
        itemColors(20) = Color.FromArgb(40, 0, 0, 0)
        itemColors(21) = Color.FromArgb(48, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' ピンク テーマに切り替えます。
    ''' </summary>
    Private Sub SetPinkTheme()
        itemColors(0) = Color.FromArgb(216, 254, 208, 239)
        itemColors(1) = Color.FromArgb(216, 254, 208, 239)
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = Color.FromArgb(255, 0, 0, 0)
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = Color.FromArgb(216, 254, 208, 239)
        itemColors(6) = Color.FromArgb(216, 254, 157, 222)
        itemColors(7) = Color.FromArgb(255, 0, 0, 0)
        itemColors(8) = Color.FromArgb(255, 42, 42, 42)
        itemColors(9) = Color.FromArgb(255, 255, 255, 255)
        itemColors(10) = Color.FromArgb(164, 215, 215, 215)
        itemColors(11) = Color.FromArgb(255, 0, 0, 0)
        itemColors(12) = Color.FromArgb(255, 42, 42, 42)
        itemColors(13) = Color.FromArgb(255, 255, 0, 170)
        itemColors(14) = Color.FromArgb(255, 254, 229, 246)
        itemColors(15) = Color.FromArgb(164, 255, 169, 226)
        itemColors(16) = Color.FromArgb(255, 0, 0, 0)
        itemColors(17) = Color.FromArgb(255, 42, 42, 42)
        itemColors(18) = Color.FromArgb(48, 255, 255, 255)
        itemColors(19) = Color.FromArgb(48, 217, 217, 217)
        itemColors(20) = Color.FromArgb(40, 0, 0, 0)
        itemColors(21) = Color.FromArgb(48, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' ホワイト テーマに切り替えます。
    ''' </summary>
    Private Sub SetWhiteTheme()
        itemColors(0) = Color.FromArgb(220, 255, 255, 255)
        itemColors(1) = Color.FromArgb(196, 244, 244, 244)
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = Color.FromArgb(255, 0, 0, 0)
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = Color.FromArgb(220, 255, 255, 255)
        itemColors(6) = Color.FromArgb(169, 218, 218, 218)
        itemColors(7) = Color.FromArgb(255, 0, 0, 0)
        itemColors(8) = Color.FromArgb(255, 42, 42, 42)
        itemColors(9) = Color.FromArgb(255, 255, 255, 255)
        itemColors(10) = Color.FromArgb(164, 244, 244, 244)
        itemColors(11) = Color.FromArgb(255, 0, 0, 0)
        itemColors(12) = Color.FromArgb(255, 128, 128, 128)
        itemColors(13) = Color.FromArgb(255, 0, 0, 0)
        itemColors(14) = Color.FromArgb(255, 127, 127, 127)
        itemColors(15) = Color.FromArgb(164, 26, 26, 26)
        itemColors(16) = Color.FromArgb(255, 255, 255, 255)
        itemColors(17) = Color.FromArgb(255, 203, 203, 203)
        itemColors(18) = Color.FromArgb(24, 204, 204, 204)
        itemColors(19) = Color.FromArgb(24, 204, 204, 204)
        itemColors(20) = Color.FromArgb(86, 0, 0, 0)
        itemColors(21) = Color.FromArgb(48, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' ブラック テーマに切り替えます。
    ''' </summary>
    Private Sub SetBlackTheme()
        itemColors(0) = Color.FromArgb(216, 77, 77, 77)
        itemColors(1) = Color.FromArgb(216, 77, 77, 77)
        itemColors(2) = Color.FromArgb(50, 0, 0, 0)
        itemColors(3) = Color.FromArgb(255, 255, 255, 255)
        itemColors(4) = defaultDesign.BorderColor
        itemColors(5) = Color.FromArgb(216, 77, 77, 77)
        itemColors(6) = Color.FromArgb(216, 52, 52, 52)
        itemColors(7) = Color.FromArgb(255, 255, 255, 255)
        itemColors(8) = Color.FromArgb(255, 140, 140, 140)
        itemColors(9) = Color.FromArgb(255, 77, 77, 77)
        itemColors(10) = Color.FromArgb(164, 0, 0, 0)
        itemColors(11) = Color.FromArgb(255, 255, 255, 255)
        itemColors(12) = Color.FromArgb(255, 140, 140, 140)
        itemColors(13) = Color.FromArgb(255, 255, 255, 255)
        itemColors(14) = Color.FromArgb(255, 255, 255, 255)
        itemColors(15) = Color.FromArgb(164, 255, 255, 255)
        itemColors(16) = Color.FromArgb(255, 0, 0, 0)
        itemColors(17) = Color.FromArgb(255, 52, 52, 52)
        itemColors(18) = Color.FromArgb(64, 152, 152, 152)
        itemColors(19) = Color.FromArgb(64, 116, 116, 116)
        itemColors(20) = Color.FromArgb(90, 255, 255, 255)
        itemColors(21) = Color.FromArgb(48, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' 色の設定を表示します。
    ''' </summary>
    Private Sub ShowDesignColor()
        ' Only one of the two editor panels is visible at a time; cmbItem_SelectedIndexChanged
        ' decides which.
        pnlColorEdit.Show()
        pnlImageEdit.Hide()
    End Sub

    ''' <summary>
    ''' 背景画像の設定を表示します。
    ''' </summary>
    Private Sub ShowDesignImage()
        pnlImageEdit.Show()
        pnlColorEdit.Hide()
    End Sub

    ''' <summary>
    ''' 背景画像の透明度を設定します。
    ''' </summary>
    ''' <param name="c">設定する色。</param>
    Private Sub SetImageEdit(ByVal c As Color)
        ' Only the alpha of this bar's colour is used later, by ChangeImageAlpha and through slot
        ' 2 by SetThemeSetting and UpdateSettingDesign.
        cbrBackImageAlpha.Color = c
    End Sub

    ''' <summary>
    ''' Stores the opacity bar's colour into whichever slot is selected, which is slot 2 whenever
    ''' cmbItem_SelectedIndexChanged has shown the opacity panel; the swatch list and preview are
    ''' then repainted.
    ''' </summary>
    Private Sub ChangeImageAlpha()
        itemColors(cmbItem.SelectedIndex) = cbrBackImageAlpha.Color
        cmbItem.Invalidate()
        picPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' 色の一覧を設定します。
    ''' </summary>
    ''' <param name="c">設定する色。</param>
    Private Sub SetColorEdit(ByVal c As Color)
        ' All seven bars receive the same colour so each can show its own channel of it, and
        ' SetHex mirrors it into the hex box.
        cbrRed.Color = c
        cbrGreen.Color = c
        cbrBlue.Color = c
        cbrAlpha.Color = c
        cbrHue.Color = c
        cbrSaturation.Color = c
        cbrValue.Color = c
        SetHex(c)
    End Sub

#Region " 現在の色の変更 "

    ''' <summary>
    ''' Re-entry guard for ChangeRgb, ChangeAlpha and ChangeHsv. Updating the bars or the hex box
    ''' can lead back into these methods through the bars' ColorChanged handlers or
    ''' txtHex_TextChanged; while the flag is set, those nested calls return at once, so only the
    ''' outermost call writes itemColors.
    ''' </summary>
    Private colorChanging As Boolean

    ''' <summary>
    ''' 赤・緑・青の値を変更します。
    ''' </summary>
    ''' <param name="c">色。</param>
    Private Sub ChangeRgb(ByVal c As Color)
        If colorChanging Then Return
        ' The flag covers only the control updates; it is cleared before itemColors is written so
        ' later user edits are processed normally.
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

        ' Writes the slot chosen in cmbItem; the bar and numeric-box handlers return early while
        ' SelectedIndex is -1, which would be out of range here.
        itemColors(cmbItem.SelectedIndex) = c
        ' Both owner-drawn views read itemColors when painting, so invalidating them is what makes
        ' the swatch and the preview show the new colour.
        cmbItem.Invalidate()
        picPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' 透明度を変更します。
    ''' </summary>
    ''' <param name="alpha">透明度。</param>
    Private Sub ChangeAlpha(ByVal alpha As Integer)
        If colorChanging Then Return
        colorChanging = True
        ' SetAlpha replaces only the alpha channel of each bar, keeping the current RGB;
        ' cbrRed.Color then holds the combined colour used for the hex box and the slot.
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

    ''' <summary>
    ''' 色相・彩度・明度の値を変更します。
    ''' </summary>
    ''' <param name="h">色相の値。</param>
    ''' <param name="s">彩度の値。</param>
    ''' <param name="v">明度の値。</param>
    Private Sub ChangeHsv(ByVal h As Single, ByVal s As Single, ByVal v As Single)
        If colorChanging Then Return
        colorChanging = True
        ' h, s and v are fractions from 0 to 1 (the numeric boxes show hue × 360 and the others ×
        ' 100); after all bars are set, cbrRed.Color is read as the resulting colour.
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

#End Region

    ''' <summary>
    ''' Alpha is left out, so the box always holds six hex digits: R = 255, G = 128, B = 0 gives
    ''' "FF8000". The text change raises txtHex_TextChanged, whose ChangeRgb call returns at once
    ''' while colorChanging is set.
    ''' </summary>
    Private Sub SetHex(ByVal c As Color)
        txtHex.Text = String.Format("{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
    End Sub

#Region " フォーム イベント "

    ''' <summary>
    ''' Order matters here: defaultDesign and itemColors must exist before any control selection
    ''' below raises handlers that read them, and Setting must already be assigned because placement
    ''' and control values are read from it.
    ''' </summary>
    Private Sub OneTouchBarSettingForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.OneTouchKeyboard
        defaultDesign = New Plugin.OneTouchBarDesign()
        itemColors = New Color(21) {}
        transparentColorImage = My.Resources.Transparent64
        transparentColorImageSize = transparentColorImage.Size
        transparentKeyboardImage = My.Resources.Transparent400
        transparentKeyboardImageSize = transparentKeyboardImage.Size
        textFont = New Font(Me.Font.FontFamily, 12.0F)
        ' The client area is first set to 368×155 so MinimumSize captures the matching outer size,
        ' then enlarged to 549×396; the user can shrink the dialog only down to the smaller size.
        Me.ClientSize = New Size(368, 155)
        Me.MinimumSize = Me.Size
        Me.ClientSize = New Size(549, 396)

        ' The dialog is placed beside the bar on the screen the bar is docked to, centred on the
        ' mouse along the bar's length, then pushed back inside that screen's working area.
        Dim area As Rectangle = Screen.AllScreens(Setting.OneTouchBar.DockingScreenIndex).WorkingArea
        Select Case Setting.OneTouchBar.ScreenDock
            Case YwComponents.ScreenDockStyle.Top
                ' Bar docked at the top: the dialog opens just below it and is clamped left and
                ' right. With the mouse at X = 100 and a width of 560, Left = 100 − 280 = −180,
                ' which the second check raises to area.Left.
                Me.Location = New Point(MousePosition.X - Me.Width \ 2 - 0, Setting.OneTouchBar.Bottom)
                If Me.Right > area.Right Then
                    Me.Left -= Me.Right - area.Right
                End If
                If Me.Left < area.Left Then
                    Me.Left = area.Left
                End If
            Case YwComponents.ScreenDockStyle.Bottom
                ' Bar docked at the bottom: the dialog sits just above the bar, so its top can run
                ' off the working area and is clamped as well.
                Me.Location = New Point(MousePosition.X - Me.Width \ 2 - 0, Setting.OneTouchBar.Top - Me.Height)
                If Me.Right > area.Right Then
                    Me.Left -= Me.Right - area.Right
                End If
                If Me.Left < area.Left Then
                    Me.Left = area.Left
                End If
                If Me.Top < area.Top Then
                    Me.Top = area.Top
                End If
            Case YwComponents.ScreenDockStyle.Left
                ' Bar docked left: the dialog opens to the right of the bar with its centre 100
                ' pixels above the mouse Y, and only vertical clamping applies.
                Me.Location = New Point(Setting.OneTouchBar.Right, MousePosition.Y - (Me.Height \ 2) - (100))
                If Me.Bottom > area.Bottom Then
                    Me.Top -= Me.Bottom - area.Bottom
                End If
                If Me.Top < area.Top Then
                    Me.Top = area.Top
                End If
            Case Else
                ' Any other dock value is treated as right: the dialog opens to the bar's left, so
                ' Left is clamped in case it falls off the working area.
                Me.Location = New Point(Setting.OneTouchBar.Left - Me.Width, MousePosition.Y - (Me.Height \ 2) - (100))
                If Me.Left < area.Left Then
                    Me.Left = area.Left
                End If
                If Me.Bottom > area.Bottom Then
                    Me.Top -= Me.Bottom - area.Bottom
                End If
                If Me.Top < area.Top Then
                    Me.Top = area.Top
                End If
        End Select

        ' Any dock value other than Top, Bottom or Left checks the Right button, matching the Else
        ' branch in btnOK_Click.
        Select Case Setting.ScreenDock
            Case YwComponents.ScreenDockStyle.Top
                rdbScreenDockTop.Checked = True
            Case YwComponents.ScreenDockStyle.Bottom
                rdbScreenDockBottom.Checked = True
            Case YwComponents.ScreenDockStyle.Left
                rdbScreenDockLeft.Checked = True
            Case Else
                rdbScreenDockRight.Checked = True
        End Select
        chkTopMost.Checked = Setting.TopMost
        ' The check box is the inverse of CanSizeChange: checked means resizing is not allowed.
        chkSizeChange.Checked = (Not Setting.CanSizeChange)
        ' A saved screen index at or beyond the current screen count falls back to the primary
        ' screen's index.
        If Setting.DockingScreenIndex < Screen.AllScreens.Count Then
            cmbScreenIndex.SelectedIndex = Setting.DockingScreenIndex
        Else
            cmbScreenIndex.SelectedIndex = Setting.OneTouchBar.GetPrimaryScreenIndex()
        End If

        ' cmbItem gets index 0 before the design is loaded; anything its handler writes into
        ' itemColors at this point is overwritten by LoadThemeSetting two lines below.
        cmbItem.SelectedIndex = 0
        ' prevThemeIndex starts at 0, so selecting index 0 here does not get past the guard in
        ' cmbTheme_SelectedIndexChanged; that is why the saved design is loaded explicitly on the
        ' next line.
        cmbTheme.SelectedIndex = 0
        LoadThemeSetting(DesignToSetting(Setting.Design))
        SetColorEdit(itemColors(0))

        ' Selecting the first category shows pnlShow and hides pnlDesign through
        ' lsbCategory_SelectedIndexChanged.
        lsbCategory.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Only a user close brings the main form back, and only while it still exists; None and
    ''' ApplicationExitCall fall into the same Case but do nothing further, and other reasons are
    ''' ignored.
    ''' </summary>
    Private Sub OneTouchBarSettingForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall
                If e.CloseReason = CloseReason.UserClosing AndAlso Not App.MainForm.IsDisposed Then
                    App.MainForm.Show()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Collects the dock side, top-most, resize and screen choices plus the colour editor state
    ''' into Setting, hands Setting to the bar, then closes.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If rdbScreenDockTop.Checked Then
            Setting.ScreenDock = YwComponents.ScreenDockStyle.Top
        ElseIf rdbScreenDockBottom.Checked Then
            Setting.ScreenDock = YwComponents.ScreenDockStyle.Bottom
        ElseIf rdbScreenDockLeft.Checked Then
            Setting.ScreenDock = YwComponents.ScreenDockStyle.Left
        Else
            Setting.ScreenDock = YwComponents.ScreenDockStyle.Right
        End If
        Setting.TopMost = chkTopMost.Checked
        Setting.CanSizeChange = Not chkSizeChange.Checked
        Setting.DockingScreenIndex = cmbScreenIndex.SelectedIndex
        UpdateSettingDesign()

        ' The bar is updated only after every field, the design included, has been written.
        Setting.OneTouchBar.UpdateOneTouchBarSetting(Setting)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

#Region " Category "

    ''' <summary>
    ''' Owner-draws the category list: clears the item, paints the highlight and focus frame when
    ''' selected, then draws the caption vertically centred. An index of -1 draws nothing.
    ''' </summary>
    Private Sub lsbCategory_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles lsbCategory.DrawItem
        If e.Index = -1 Then Return

        Dim lsb As ListBox = DirectCast(sender, ListBox)
        Using b As SolidBrush = New SolidBrush(lsb.BackColor)
            e.Graphics.FillRectangle(b, e.Bounds)

            If (e.State And DrawItemState.Selected) <> 0 Then
                ' The highlight width comes from the list's Width, not e.Bounds, which is why
                ' lsbCategory_SizeChanged invalidates the whole list.
                Dim r As New Rectangle(e.Bounds.X, e.Bounds.Y, lsb.Width, lsb.GetItemHeight(e.Index))
                Using b2 As New SolidBrush(SystemColors.Highlight)
                    e.Graphics.FillRectangle(b2, r)
                End Using
                ' フォーカス枠を描画する
                e.DrawFocusRectangle()
            End If

            Dim fc As Color = If(CBool(e.State And DrawItemState.Selected), SystemColors.HighlightText, SystemColors.WindowText)
            TextRenderer.DrawText(e.Graphics, lsb.Items(e.Index).ToString, e.Font, e.Bounds, fc, TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    Private Sub lsbCategory_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lsbCategory.SizeChanged
        lsbCategory.Invalidate()
    End Sub

    ''' <summary>
    ''' Index 0 shows the display options panel and index 1 the design panel; any other index hides
    ''' both.
    ''' </summary>
    Private Sub lsbCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lsbCategory.SelectedIndexChanged
        Me.pnlShow.Visible = (lsbCategory.SelectedIndex = 0)
        Me.pnlDesign.Visible = (lsbCategory.SelectedIndex = 1)
    End Sub

#End Region

#Region " Design - Color "

    ''' <summary>
    ''' Selecting a theme replaces all 22 working colours: 0 restores the saved design, 1 the
    ''' defaults, 2–6 the fixed presets. prevThemeIndex skips the work when the index equals the
    ''' last theme applied, which also covers the explicit selections made by Load and the import
    ''' handlers.
    ''' </summary>
    Private Sub cmbTheme_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTheme.SelectedIndexChanged
        If prevThemeIndex = cmbTheme.SelectedIndex Then Return
        prevThemeIndex = cmbTheme.SelectedIndex
        Select Case cmbTheme.SelectedIndex
            Case 0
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
        If cmbItem.SelectedIndex = 2 Then
            SetImageEdit(itemColors(cmbItem.SelectedIndex))
        Else
            SetColorEdit(itemColors(cmbItem.SelectedIndex))
        End If
        ' Repaints the swatches and the preview from the new colours.
        cmbItem.Invalidate()
        picPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' The chosen file is passed to ImportTheme; cancelling the dialog changes nothing.
    ''' </summary>
    Private Sub btnThemeImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnThemeImport.Click
        Using ofd As New OpenFileDialog()
            ofd.Filter = "テーマ ファイル (*.otktheme)|*.otktheme|設定ファイル (*.otk)|*.otk|すべてのファイル (*.*)|*.*"
            ofd.AutoUpgradeEnabled = True
            ofd.RestoreDirectory = True
            ofd.Multiselect = False
            If ofd.ShowDialog(Me) = DialogResult.OK Then
                ImportTheme(ofd.FileName)
            End If
        End Using
    End Sub

    Private Sub btnThemeExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnThemeExport.Click
        Using sfd As New SaveFileDialog()
            sfd.Filter = "テーマ ファイル (*.otktheme)|*.otktheme|すべてのファイル (*.*)|*.*"
            sfd.AutoUpgradeEnabled = True
            sfd.RestoreDirectory = True
            ' A new dialog starts with an empty FileName, so the suggested name is offered on
            ' every export.
            If sfd.FileName = String.Empty Then
                sfd.FileName = "ワンタッチキーボードテーマ.otktheme"
            End If
            If sfd.ShowDialog(Me) = DialogResult.OK Then
                ExportTheme(sfd.FileName)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Loads the colours from the keyboard's own design, converted by ToOneTouchBarDesign, through
    ''' the same dictionary path; the theme combo is switched to custom first for the same reason as
    ''' in ImportTheme.
    ''' </summary>
    Private Sub btnOneTouchKeyboardImport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOneTouchKeyboardImport.Click
        cmbTheme.SelectedIndex = 0
        LoadThemeSetting(DesignToSetting(App.Design.ToOneTouchBarDesign))
        If cmbItem.SelectedIndex = 2 Then
            SetImageEdit(itemColors(cmbItem.SelectedIndex))
        Else
            SetColorEdit(itemColors(cmbItem.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each slot in cmbItem as a swatch plus its caption. The background is cleared
    ''' before the -1 check so the edit area is blank when nothing is selected.
    ''' </summary>
    Private Sub cmbItem_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles cmbItem.DrawItem
        Using b1 As New SolidBrush(cmbItem.BackColor)
            e.Graphics.FillRectangle(b1, e.Bounds)
        End Using
        If e.Index = -1 Then Return

        Dim cmb As ComboBox = DirectCast(sender, ComboBox)

        Dim itemSelected As Boolean = CBool(e.State And DrawItemState.Selected)

        Dim textRect As Rectangle = Nothing
        If itemSelected Then
            Dim r1 As New Rectangle(e.Bounds.X, e.Bounds.Y, cmb.Width, cmb.GetItemHeight(e.Index))
            Using b2 As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(b2, r1)
            End Using
        End If

        ' Slot 2 shows the background image itself, at its own cached size, instead of a colour
        ' swatch, and nothing while no path is set.
        If e.Index = 2 Then
            If Not txtBackImagePath.Text = String.Empty Then
                e.Graphics.DrawImage(oneTouchKeyboardImage, e.Bounds.X + 15, e.Bounds.Y + 4, oneTouchKeyboardImageSize.Width, oneTouchKeyboardImageSize.Height)
            End If
        Else
            Using b As New SolidBrush(itemColors(e.Index))
                Dim r As New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8)
                ' The checker image is clipped to the swatch rectangle and drawn beneath the fill,
                ' so a translucent colour lets the pattern show through; the same rectangle is
                ' then filled and outlined in black.
                Using c As New ConstValueBlock(e.Graphics, "Clip")
                    Using clipRegion As New Region(r)
                        e.Graphics.Clip = clipRegion
                    End Using
                    e.Graphics.DrawImage(transparentColorImage, r.X, r.Y, transparentColorImageSize.Width, transparentColorImageSize.Height)
                End Using
                e.Graphics.FillRectangle(b, New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8))
                Using p As New Pen(Color.Black)
                    e.Graphics.DrawRectangle(p, New Rectangle(e.Bounds.X + 3, e.Bounds.Y + 4, 40, e.Bounds.Height - 8))
                End Using
            End Using
        End If
        ' Text starts 55 pixels in, past the 40-pixel swatch that begins at X + 3.
        textRect = New Rectangle(e.Bounds.X + 55, e.Bounds.Y, e.Bounds.Width - 55, e.Bounds.Height)

        If itemSelected Then
            TextRenderer.DrawText(e.Graphics, cmb.Items(e.Index).ToString, e.Font, textRect, SystemColors.HighlightText, TextFormatFlags.VerticalCenter)
        Else
            TextRenderer.DrawText(e.Graphics, cmb.Items(e.Index).ToString, e.Font, textRect, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
        End If
    End Sub

    ''' <summary>
    ''' Switches between the opacity editor for slot 2 and the colour editor for every other slot,
    ''' loading the slot's current colour into it first.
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

#Region " Design - Preview "

    Private Sub picPreview_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles picPreview.SizeChanged
        picPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' Paints a live mock-up from itemColors: a checker background, the bar area in the top half
    ''' with gradient, image and border, then a gadget and four keys showing the normal, hover,
    ''' unsetting and dragged states.
    ''' </summary>
    Private Sub picPreview_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles picPreview.Paint
        ' The loops run 0 To count inclusive so a partial tile covers the remainder: a
        ' 500-pixel-wide box with 200-pixel tiles gives countX = 2 and tiles at 0, 200 and 400,
        ' the last cut off at the control edge.
        Dim countX As Integer = picPreview.Width \ transparentKeyboardImageSize.Width
        Dim countY As Integer = picPreview.Height \ transparentKeyboardImageSize.Height
        For x As Integer = 0 To countX
            For y As Integer = 0 To countY
                e.Graphics.DrawImage(transparentKeyboardImage, transparentKeyboardImageSize.Width * x, transparentKeyboardImageSize.Height * y, transparentKeyboardImageSize.Width, transparentKeyboardImageSize.Height)
            Next y
        Next x

        ' The 14-pixel-wide layout box makes the text wrap into a narrow column at X = 296.
        e.Graphics.DrawString("プレビューを表示しています。", Me.Font, Brushes.Black, New Rectangle(296, 1, 14, picPreview.ClientSize.Height))

        ' The bar mock-up fills the top half: a height of 200 gives rect.Height = 100, and
        ' DrawPreviewBackColor puts the 2-pixel border at Y = 100 just beneath it.
        Dim rect As New Rectangle(0, 0, picPreview.ClientSize.Width, picPreview.ClientSize.Height \ 2)
        DrawPreviewBackColor(e.Graphics, rect)
        If Not txtBackImagePath.Text = String.Empty Then
            ' The clip keeps a stretched or tiled image inside the bar area so it cannot spill
            ' into the lower half.
            Using c As New ConstValueBlock(e.Graphics, "Clip")
                Using clipRegion As New Region(rect)
                    e.Graphics.Clip = clipRegion
                End Using
                DrawPreviewBackImage(e.Graphics, rect)
            End Using
        End If

        Using b As New SolidBrush(itemColors(3))
            e.Graphics.DrawString("文字色", Me.Font, b, New Rectangle(10, 10, 14, picPreview.ClientSize.Height \ 2 - 10))
        End Using

        ' Gadget: slots 5 and 6 are its background pair, 8 its border and 7 its text colour.
        Plugin.GadgetHelper.DrawBackground(e.Graphics, New Rectangle(30, 2, 244, picPreview.ClientSize.Height \ 2 - 4), itemColors(5), itemColors(6), itemColors(8))
        Using b As New SolidBrush(itemColors(7))
            e.Graphics.DrawString("ガジェット", textFont, b, 34.0F, 5.0F)
        End Using

        ' The normal key uses slots 9–12, the hover key 14–17 and the unsetting key 18–21; the
        ' fourth key reuses the normal colours with slot 13 as its border to show the drag state.
        KeyHelper.DrawButton(e.Graphics, New Rectangle(115, 6, 34, 34), itemColors(9), itemColors(10), itemColors(12))
        Using b As New SolidBrush(itemColors(11))
            e.Graphics.DrawString("あ", textFont, b, 117.0F, 23.0F)
        End Using

        KeyHelper.DrawButton(e.Graphics, New Rectangle(155, 6, 34, 34), itemColors(14), itemColors(15), itemColors(17))
        Using b As New SolidBrush(itemColors(16))
            e.Graphics.DrawString("い", textFont, b, 157.0F, 23.0F)
        End Using

        KeyHelper.DrawButton(e.Graphics, New Rectangle(195, 6, 34, 34), itemColors(18), itemColors(19), itemColors(21))
        Using b As New SolidBrush(itemColors(20))
            e.Graphics.DrawString("う", textFont, b, 197.0F, 23.0F)
        End Using

        KeyHelper.DrawButton(e.Graphics, New Rectangle(235, 6, 34, 34), itemColors(9), itemColors(10), itemColors(13))
        Using b As New SolidBrush(itemColors(11))
            e.Graphics.DrawString("え", textFont, b, 237.0F, 23.0F)
        End Using
    End Sub

    ''' <summary>
    ''' The vertical gradient puts its first colour at the top, so slot 1 is at the top and slot 0
    ''' at the bottom; slot 4 then fills a 2-pixel strip just below rect.
    ''' </summary>
    Private Sub DrawPreviewBackColor(ByVal g As Graphics, ByVal rect As Rectangle)
        Using b1 As New Drawing2D.LinearGradientBrush(rect, itemColors(1), itemColors(0), Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(b1, rect)
        End Using

        Using b2 As New SolidBrush(itemColors(4))
            g.FillRectangle(b2, New Rectangle(0, rect.Height, rect.Width, 2))
        End Using
    End Sub

    ''' <summary>
    ''' Sizes and places the background image according to the stretch and layout combo texts, then
    ''' draws it with its alpha scaled by slot 2.
    ''' </summary>
    Private Sub DrawPreviewBackImage(ByVal g As Graphics, ByVal rect As Rectangle)
        Dim layoutLocation As Point = Point.Empty
        Dim stretchSize As Size = Size.Empty
        Dim keyboardImageSize As Size = oneTouchKeyboardImageSize
        ' The first stretch case asks KeyHelper.GetLayoutSize, the second uses min(image width,
        ' rect width) by full rect height, the third rect.Size and the fourth the image's own
        ' size. "並べて表示" has no case here and is handled by the tiling branch; unmatched text
        ' leaves Size.Empty.
        Select Case cmbBackImageStretch.Text
            Case "縦横比を維持したまま拡大"
                stretchSize = KeyHelper.GetLayoutSize(keyboardImageSize, rect.Width, rect.Height)
            Case "サイズ変更に合わせて拡大"
                ' With a 549×100 rect, a 300×50 image becomes 300×100 and an 800×50 image becomes
                ' 549×100.
                stretchSize = New Size(Math.Min(keyboardImageSize.Width, rect.Width), rect.Height)
            Case "全体に広げる"
                stretchSize = rect.Size
            Case "そのまま"
                stretchSize = keyboardImageSize
        End Select
        ' Each layout text picks a corner; right and bottom corners subtract the drawn size from
        ' the rect's extent. A 549×100 rect at (0, 0) with a 300×100 image at "右下" gives (249, 0).
        Select Case cmbBackImageLayout.Text
            Case "左上"
                layoutLocation = New Point(rect.X, rect.Y)
            Case "右上"
                layoutLocation = New Point(rect.X + (rect.Width - stretchSize.Width), rect.Y)
            Case "左下"
                layoutLocation = New Point(rect.X, rect.Y + (rect.Height - stretchSize.Height))
            Case "右下"
                layoutLocation = New Point(rect.X + (rect.Width - stretchSize.Width), rect.Y + (rect.Height - stretchSize.Height))
        End Select

        ' Identity matrix except Matrix33, which multiplies every pixel's alpha: slot 2 with A =
        ' 50 draws the image at about 19.6% of its own opacity.
        Dim cm As New Drawing.Imaging.ColorMatrix()
        cm.Matrix00 = 1
        cm.Matrix11 = 1
        cm.Matrix22 = 1
        cm.Matrix33 = Convert.ToSingle(itemColors(2).A / 255.0)
        cm.Matrix44 = 1

        Dim ia As New Drawing.Imaging.ImageAttributes()
        ia.SetColorMatrix(cm)

        ' Tiling repeats the image at natural size from the chosen corner; the inclusive loops add
        ' one more column and row for the partial edge, which the clip set in picPreview_Paint
        ' trims. For right-anchored tiles X = rect.Width − w × (i + 1): width 500 and w = 200 give
        ' 300, 100 and −100.
        If cmbBackImageStretch.Text = "並べて表示" Then
            Dim columnsNumber As Integer = rect.Width \ keyboardImageSize.Width
            Dim rowsNumber As Integer = rect.Height \ keyboardImageSize.Height
            For columnsIndex As Integer = 0 To columnsNumber
                For rowsIndex As Integer = 0 To rowsNumber
                    Select Case cmbBackImageLayout.Text
                        Case "左上"
                            g.DrawImage(oneTouchKeyboardImage, New Rectangle(keyboardImageSize.Width * columnsIndex + rect.X, keyboardImageSize.Height * rowsIndex + rect.Y, keyboardImageSize.Width, keyboardImageSize.Height), 0, 0, keyboardImageSize.Width, keyboardImageSize.Height, GraphicsUnit.Pixel, ia)
                        Case "右上"
                            g.DrawImage(oneTouchKeyboardImage, New Rectangle(rect.Width - keyboardImageSize.Width * (columnsIndex + 1) + rect.X, keyboardImageSize.Height * rowsIndex + rect.Y, keyboardImageSize.Width, keyboardImageSize.Height), 0, 0, keyboardImageSize.Width, keyboardImageSize.Height, GraphicsUnit.Pixel, ia)
                        Case "左下"
                            g.DrawImage(oneTouchKeyboardImage, New Rectangle(keyboardImageSize.Width * columnsIndex + rect.X, rect.Height - keyboardImageSize.Height * (rowsIndex + 1) + rect.Y, keyboardImageSize.Width, keyboardImageSize.Height), 0, 0, keyboardImageSize.Width, keyboardImageSize.Height, GraphicsUnit.Pixel, ia)
                        Case "右下"
                            g.DrawImage(oneTouchKeyboardImage, New Rectangle(rect.Width - keyboardImageSize.Width * (columnsIndex + 1) + rect.X, rect.Height - keyboardImageSize.Height * (rowsIndex + 1) + rect.Y, keyboardImageSize.Width, keyboardImageSize.Height), 0, 0, keyboardImageSize.Width, keyboardImageSize.Height, GraphicsUnit.Pixel, ia)
                    End Select
                Next
            Next
        Else
            ' Otherwise the whole source image is scaled into stretchSize at the layout point,
            ' through the same alpha attributes.
            g.DrawImage(oneTouchKeyboardImage, New Rectangle(layoutLocation.X, layoutLocation.Y, stretchSize.Width, stretchSize.Height), 0, 0, keyboardImageSize.Width, keyboardImageSize.Height, GraphicsUnit.Pixel, ia)
        End If
        ia.Dispose()
    End Sub

#End Region

#Region " Custom Design "

#Region " RGB "

    ''' <summary>
    ''' Bar to box: mirror the red channel into the numeric box, then apply the bar's full colour.
    ''' The -1 check skips events raised before a slot is chosen.
    ''' </summary>
    Private Sub cbrRed_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrRed.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        nudRed.Value = cbrRed.Color.R
        ChangeRgb(cbrRed.Color)
    End Sub

    Private Sub nudRed_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudRed.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' Box to bar: rebuild the bar colour with only red replaced. If the bar then raises
        ' ColorChanged, its handler sets nudRed to the same value, and since NumericUpDown raises
        ' ValueChanged only on an actual change, the exchange stops there.
        cbrRed.Color = Color.FromArgb(cbrRed.Color.A, Convert.ToInt32(nudRed.Value), cbrRed.Color.G, cbrRed.Color.B)
    End Sub

    Private Sub cbrGreen_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrGreen.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        nudGreen.Value = cbrGreen.Color.G
        ChangeRgb(cbrGreen.Color)
    End Sub

    Private Sub nudGreen_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudGreen.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        cbrGreen.Color = Color.FromArgb(cbrGreen.Color.A, cbrGreen.Color.R, Convert.ToInt32(nudGreen.Value), cbrGreen.Color.B)
    End Sub

    Private Sub cbrBlue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrBlue.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        nudBlue.Value = cbrBlue.Color.B
        ChangeRgb(cbrBlue.Color)
    End Sub

    Private Sub nudBlue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudBlue.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        cbrBlue.Color = Color.FromArgb(cbrBlue.Color.A, cbrBlue.Color.R, cbrBlue.Color.G, Convert.ToInt32(nudBlue.Value))
    End Sub

    Private Sub cbrAlpha_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrAlpha.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        nudAlpha.Value = cbrAlpha.Color.A
        ' Alpha goes through ChangeAlpha rather than ChangeRgb so only the alpha of each bar is
        ' replaced.
        ChangeAlpha(cbrAlpha.Color.A)
    End Sub

    Private Sub nudAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudAlpha.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        cbrAlpha.Color = Color.FromArgb(Convert.ToInt32(nudAlpha.Value), cbrAlpha.Color.R, cbrAlpha.Color.G, cbrAlpha.Color.B)
    End Sub

#End Region

#Region " HSV "

    Private Sub cbrHue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrHue.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' The bar Value is a 0–1 fraction and the box shows degrees, so 0.5 becomes 180.
        nudHue.Value = Convert.ToDecimal(cbrHue.Value * 360.0F)
        ' All three current bar values are passed, not just hue, so ChangeHsv sets one consistent
        ' colour.
        ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
    End Sub

    Private Sub nudHue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudHue.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' Box to bar: each box is scaled back to 0–1 (hue 180 → 0.5, saturation 40 → 0.4) and all
        ' three are passed together.
        cbrHue.SetHsv(Convert.ToSingle(nudHue.Value / 360D), Convert.ToSingle(nudSaturation.Value / 100D), Convert.ToSingle(nudValue.Value / 100D))
    End Sub
    Private Sub cbrSaturation_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrSaturation.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' The saturation and value boxes use percent: 0.25 becomes 25.
        nudSaturation.Value = Convert.ToDecimal(cbrSaturation.Value * 100.0F)
        ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
    End Sub

    Private Sub nudSaturation_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudSaturation.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        cbrSaturation.SetHsv(Convert.ToSingle(nudHue.Value / 360D), Convert.ToSingle(nudSaturation.Value / 100D), Convert.ToSingle(nudValue.Value / 100D))
    End Sub

    Private Sub cbrValue_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrValue.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        nudValue.Value = Convert.ToDecimal(cbrValue.Value * 100.0F)
        ChangeHsv(cbrHue.Value, cbrSaturation.Value, cbrValue.Value)
    End Sub

    Private Sub nudValue_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudValue.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        cbrValue.SetHsv(Convert.ToSingle(nudHue.Value / 360D), Convert.ToSingle(nudSaturation.Value / 100D), Convert.ToSingle(nudValue.Value / 100D))
    End Sub

#End Region

#Region " Hex "

    Private Sub txtHex_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHex.TextChanged
        ' Only a six-character entry is applied; shorter or longer text waits. Each pair is parsed
        ' as hex, and any invalid pair abandons the update.
        If Not txtHex.TextLength.Equals(6) Then Return

        Dim r, g, b As Integer
        If Not Integer.TryParse(txtHex.Text.Substring(0, 2), Globalization.NumberStyles.HexNumber, Nothing, r) Then Return
        If Not Integer.TryParse(txtHex.Text.Substring(2, 2), Globalization.NumberStyles.HexNumber, Nothing, g) Then Return
        If Not Integer.TryParse(txtHex.Text.Substring(4, 2), Globalization.NumberStyles.HexNumber, Nothing, b) Then Return
        ' The box carries only RGB, so the current alpha from cbrAlpha is kept: "FF8000" with
        ' alpha 200 becomes ARGB (200, 255, 128, 0).
        ChangeRgb(Color.FromArgb(cbrAlpha.Color.A, r, g, b))
    End Sub

#End Region

#End Region

#Region " BackImage Design "

    Private Sub txtBackImagePath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBackImagePath.TextChanged
        ' The preview shows the image at the path, or the transparent pattern when it cannot be read.
        backImageDesign.BackImagePath = txtBackImagePath.Text
        ' The two-argument If takes transparentColorImage whenever BackImage is Nothing, so the
        ' draw calls that follow still get an image.
        oneTouchKeyboardImage = If(backImageDesign.BackImage, transparentColorImage)
        ' The size is cached for cmbItem_DrawItem and DrawPreviewBackImage, which use it for the
        ' thumbnail, stretch and tiling arithmetic.
        oneTouchKeyboardImageSize = oneTouchKeyboardImage.Size
        cmbItem.Invalidate()
        picPreview.Invalidate()
    End Sub

    Private Sub txtBackImagePath_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtBackImagePath.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Only the first dropped file is used; setting Text raises
            ' txtBackImagePath_TextChanged, which loads the image.
            Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            txtBackImagePath.Text = files(0)
        End If
    End Sub

    Private Sub txtBackImagePath_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtBackImagePath.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Accepting file drops here is what lets DragDrop receive them; other data is refused.
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub btnBackImagePathReference_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackImagePathReference.Click
        Using ofd As New OpenFileDialog()
            ofd.AutoUpgradeEnabled = True
            ofd.RestoreDirectory = True
            ofd.Multiselect = False

            Try
                ' The dialog starts in the folder of the current path; when GetDirectoryName
                ' throws for an empty or malformed path, the default folder is used.
                ofd.InitialDirectory = Path.GetDirectoryName(txtBackImagePath.Text)
            Catch ex As Exception
            End Try

            If ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                txtBackImagePath.Text = ofd.FileName
            End If
        End Using
    End Sub

    Private Sub trbBackImageAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        picPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' The preview reads the combo texts when painting, so a repaint is all a change needs.
    ''' </summary>
    Private Sub cmbBackImageLayout_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBackImageLayout.SelectedIndexChanged
        picPreview.Invalidate()
    End Sub

    Private Sub cmbBackImageStretch_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBackImageStretch.SelectedIndexChanged
        picPreview.Invalidate()
    End Sub

    Private Sub cbrBackImageAlpha_ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbrBackImageAlpha.ColorChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' Mirrors the alpha (0–255) into the box, then stores the colour into the selected slot
        ' through ChangeImageAlpha.
        nudBackImageAlpha.Value = cbrBackImageAlpha.Color.A
        ChangeImageAlpha()
    End Sub

    Private Sub nudBackImageAlpha_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles nudBackImageAlpha.ValueChanged
        If cmbItem.SelectedIndex = -1 Then Return

        ' Only alpha is replaced and RGB stays as it was, since only A is read back from slot 2.
        cbrBackImageAlpha.Color = Color.FromArgb(Convert.ToInt32(nudBackImageAlpha.Value), cbrBackImageAlpha.Color.R, cbrBackImageAlpha.Color.G, cbrBackImageAlpha.Color.B)
    End Sub

#End Region

    ''' <summary>
    ''' Must be assigned before the form loads: Load reads Setting and Setting.OneTouchBar, and
    ''' btnOK_Click writes back into this same object before passing it to the bar.
    ''' </summary>
    Public Property Setting() As OneTouchBarSetting
        Get
            Return _Setting
        End Get
        Set(ByVal value As OneTouchBarSetting)
            _Setting = value
        End Set
    End Property

#End Region

End Class
