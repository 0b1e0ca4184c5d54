' Provides a settings page for an indicator that shows the IME input mode near the caret, with
' separate text, visibility and colours for five modes. The Load handler parses every string from
' Setting into check boxes, number boxes, text boxes and fifteen colour fields, and
' UpdateParameter writes them back as strings in the same formats. One shared colour editor, made
' of seven colour bars, their number boxes and a hex box, edits whichever mode and role radio
' button is checked. ChangeRgb, ChangeAlpha and ChangeHsv sync the editor under the colorChanging
' guard, store the result through SetImeColor and repaint the swatches. Three timers animate a
' preview that shows and hides the indicator and blinks a caret.
Imports System.Globalization
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Public Class KeyboardResidentSettingControl

    ''' <summary>
    ''' Copies every control and colour field into Setting as text, so Load can parse each value
    ''' back. Check boxes are stored as "True" or "False", number boxes as the decimal string of
    ''' Value, text boxes verbatim, and colours as signed ARGB integers.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        Setting.Item(KeyboardResidentSettingKey.ShowImeState) = chkShowImeState.Checked.ToString()

        ' Text is rewritten from Value before it is read, so the stored string is the committed
        ' numeric value rather than whatever is still typed in the box.
        nudImeShowTime.Text = nudImeShowTime.Value.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeShowTime) = nudImeShowTime.Text

        nudImeFontSize.Text = nudImeFontSize.Value.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeFontSize) = nudImeFontSize.Text

        nudImeLocationX.Text = nudImeLocationX.Value.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeLocationX) = nudImeLocationX.Text

        nudImeLocationY.Text = nudImeLocationY.Value.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeLocationY) = nudImeLocationY.Text

        Setting.Item(KeyboardResidentSettingKey.ImeOffVisible) = chkImeOffVisible.Checked.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeOffText) = txtImeOffText.Text
        ' ToArgb packs alpha, red, green and blue into a signed 32-bit integer, so opaque colours
        ' come out negative; opaque white, for example, is stored as "-1", and Integer.Parse in
        ' Load reads that back.
        Setting.Item(KeyboardResidentSettingKey.ImeOffForeColor) = imeOffForeColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeOffBackColor) = imeOffBackColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeOffBorderColor) = imeOffBorderColor.ToArgb.ToString()

        Setting.Item(KeyboardResidentSettingKey.ImeHiraganaVisible) = chkImeHiraganaVisible.Checked.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeHiraganaText) = txtImeHiraganaText.Text
        Setting.Item(KeyboardResidentSettingKey.ImeHiraganaForeColor) = imeHiraganaForeColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeHiraganaBackColor) = imeHiraganaBackColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeHiraganaBorderColor) = imeHiraganaBorderColor.ToArgb.ToString()

        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaVisible) = chkImeKatakanaVisible.Checked.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaText) = txtImeKatakanaText.Text
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaForeColor) = imeKatakanaForeColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaBackColor) = imeKatakanaBackColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaBorderColor) = imeKatakanaBorderColor.ToArgb.ToString()
        ' The Same flag is saved alongside katakana's own three colours. Those colours are kept
        ' even while the swatch paints with the hiragana colours instead.
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaSame) = chkImeKatakanaSame.Checked.ToString()

        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfVisible) = chkImeKatakanaHalfVisible.Checked.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfText) = txtImeKatakanaHalfText.Text
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfForeColor) = imeKatakanaHalfForeColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfBackColor) = imeKatakanaHalfBackColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfBorderColor) = imeKatakanaHalfBorderColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfSame) = chkImeKatakanaHalfSame.Checked.ToString()

        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullVisible) = chkImeAlphaFullVisible.Checked.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullText) = txtImeAlphaFullText.Text
        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullForeColor) = imeAlphaFullForeColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullBackColor) = imeAlphaFullBackColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullBorderColor) = imeAlphaFullBorderColor.ToArgb.ToString()
        Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullSame) = chkImeAlphaFullSame.Checked.ToString()
    End Sub

    ''' <summary>
    ''' Always returns Nothing; this page does no validation of its own, beyond the ranges the
    ''' number boxes enforce.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Backing flag for IsImeColorEditing. The getter can turn it True but never back to False;
    ''' only the setter can clear it.
    ''' </summary>
    Private _IsImeColorEditing As Boolean
    ''' <summary>
    ''' Gates every colour-editor handler. Once any of the fifteen role radio buttons is found
    ''' checked, the getter latches True, so bar and box events that fire before a role is chosen
    ''' return at once.
    ''' </summary>
    Public Property IsImeColorEditing() As Boolean
        Get
            ' Each later test runs only while the flag is still False, so the scan stops at the
            ' first mode that has a checked role radio.
            If _IsImeColorEditing = False Then
                ' 色を変更していない場合、変更しているかどうか
                _IsImeColorEditing = rdbImeOffForeColor.Checked Or rdbImeOffBackColor.Checked Or rdbImeOffBorderColor.Checked
            End If
            If _IsImeColorEditing = False Then
                _IsImeColorEditing = rdbImeHiraganaForeColor.Checked Or rdbImeHiraganaBackColor.Checked Or rdbImeHiraganaBorderColor.Checked
            End If
            If _IsImeColorEditing = False Then
                _IsImeColorEditing = rdbImeKatakanaForeColor.Checked Or rdbImeKatakanaBackColor.Checked Or rdbImeKatakanaBorderColor.Checked
            End If
            If _IsImeColorEditing = False Then
                _IsImeColorEditing = rdbImeKatakanaHalfForeColor.Checked Or rdbImeKatakanaHalfBackColor.Checked Or rdbImeKatakanaHalfBorderColor.Checked
            End If
            If _IsImeColorEditing = False Then
                _IsImeColorEditing = rdbImeAlphaFullForeColor.Checked Or rdbImeAlphaFullBackColor.Checked Or rdbImeAlphaFullBorderColor.Checked
            End If
            Return _IsImeColorEditing
        End Get
        Set(ByVal value As Boolean)
            _IsImeColorEditing = value
        End Set
    End Property

    ''' <summary>
    ''' imeStateVisible says whether the preview draws the indicator box; the two state timers swap
    ''' it. imeCaretVisible is the blink phase of the preview caret.
    ''' </summary>
    Private imeStateVisible As Boolean
    Private imeCaretVisible As Boolean
    ''' <summary>
    ''' The fifteen working colours, three roles for each of five modes. Load fills them,
    ''' SetImeColor changes the one picked by the checked radio, the Paint handlers draw them, and
    ''' UpdateParameter saves them.
    ''' </summary>
    Private imeOffForeColor As Color
    Private imeOffBackColor As Color
    Private imeOffBorderColor As Color
    Private imeHiraganaForeColor As Color
    Private imeHiraganaBackColor As Color
    Private imeHiraganaBorderColor As Color
    Private imeKatakanaForeColor As Color
    Private imeKatakanaBackColor As Color
    Private imeKatakanaBorderColor As Color
    Private imeKatakanaHalfForeColor As Color
    Private imeKatakanaHalfBackColor As Color
    Private imeKatakanaHalfBorderColor As Color
    Private imeAlphaFullForeColor As Color
    Private imeAlphaFullBackColor As Color
    Private imeAlphaFullBorderColor As Color
    ''' <summary>
    ''' Re-entrancy guard for ChangeRgb, ChangeAlpha and ChangeHsv. While they push a colour into
    ''' the bars and the hex box, any ColorChanged or TextChanged raised by those assignments
    ''' returns at the guard instead of recursing.
    ''' </summary>
    Private colorChanging As Boolean

    ''' <summary>
    ''' Load reads values first, then sets control enable states, then selects the first role, then
    ''' starts the timers. Every key must be present and well formed, because each Parse throws on a
    ''' missing or malformed string.
    ''' </summary>
    Private Sub MouseResidentSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        chkShowImeState.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ShowImeState))

        ' The values are set, not the text: Mono's NumericUpDown does not parse text set in code.
        ' The designer ranges are: show time 0.1 to 9.9 s, font size 1 to 48 pt, offsets -99 to
        ' 99 px.
        nudImeShowTime.Value = Decimal.Parse(Setting.Item(KeyboardResidentSettingKey.ImeShowTime))
        ' A parsed value outside the box's Minimum to Maximum range makes the Value assignment
        ' throw, for example a show time of 12 against the 9.9 s maximum.
        nudImeFontSize.Value = Decimal.Parse(Setting.Item(KeyboardResidentSettingKey.ImeFontSize))
        nudImeLocationX.Value = Decimal.Parse(Setting.Item(KeyboardResidentSettingKey.ImeLocationX))
        nudImeLocationY.Value = Decimal.Parse(Setting.Item(KeyboardResidentSettingKey.ImeLocationY))

        chkImeOffVisible.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeOffVisible))
        txtImeOffText.Text = Setting.Item(KeyboardResidentSettingKey.ImeOffText)
        ' Color.FromArgb on the parsed integer is the inverse of ToArgb in UpdateParameter, so
        ' every stored colour, alpha included, comes back exactly.
        imeOffForeColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeOffForeColor)))
        imeOffBackColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeOffBackColor)))
        imeOffBorderColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeOffBorderColor)))

        chkImeHiraganaVisible.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeHiraganaVisible))
        txtImeHiraganaText.Text = Setting.Item(KeyboardResidentSettingKey.ImeHiraganaText)
        imeHiraganaForeColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeHiraganaForeColor)))
        imeHiraganaBackColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeHiraganaBackColor)))
        imeHiraganaBorderColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeHiraganaBorderColor)))

        chkImeKatakanaVisible.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaVisible))
        txtImeKatakanaText.Text = Setting.Item(KeyboardResidentSettingKey.ImeKatakanaText)
        imeKatakanaForeColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaForeColor)))
        imeKatakanaBackColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaBackColor)))
        imeKatakanaBorderColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaBorderColor)))
        ' The Same box is read after the Visible box for the same mode. Its CheckedChanged handler
        ' runs SetImeKatakanaControlState, which already sees the loaded visibility.
        chkImeKatakanaSame.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaSame))

        chkImeKatakanaHalfVisible.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfVisible))
        txtImeKatakanaHalfText.Text = Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfText)
        imeKatakanaHalfForeColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfForeColor)))
        imeKatakanaHalfBackColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfBackColor)))
        imeKatakanaHalfBorderColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfBorderColor)))
        chkImeKatakanaHalfSame.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeKatakanaHalfSame))

        chkImeAlphaFullVisible.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullVisible))
        txtImeAlphaFullText.Text = Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullText)
        imeAlphaFullForeColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullForeColor)))
        imeAlphaFullBackColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullBackColor)))
        imeAlphaFullBorderColor = Color.FromArgb(Integer.Parse(Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullBorderColor)))
        chkImeAlphaFullSame.Checked = Boolean.Parse(Setting.Item(KeyboardResidentSettingKey.ImeAlphaFullSame))

        ' 読み込んだ設定に合わせてコントロールの状態を設定する
        SetImeOffControlState()
        ' The state methods are called directly because CheckedChanged fires only when a loaded
        ' value differs from the designer default. Without these calls, an unchanged box would
        ' leave its controls in their designer enable state.
        SetImeHiraganaControlState()
        SetImeKatakanaControlState()
        SetImeKatakanaHalfControlState()
        SetImeAlphaFullControlState()

        ' イベント通知を発生させるため文字色描画
        rdbImeOffForeColor.Checked = True

        ' The preview starts in its shown phase. Seconds become milliseconds, so 1.5 s gives an
        ' Interval of 1500, and the range 0.1 to 9.9 s gives 100 to 9900 ms.
        imeStateVisible = True
        timImeStateVisible.Interval = CInt(nudImeShowTime.Value * 1000)
        timImeStateVisible.Start()

        ' The caret timer uses its designer interval and toggles the caret on each tick,
        ' independently of the show and hide cycle.
        timImeCaret.Start()

    End Sub

#Region "IME の状態を設定するイベントハンドラ"
    ''' <summary>
    ''' This is the same seconds-to-milliseconds conversion as in Load. The new Interval sets how
    ''' long the indicator stays shown in each visible phase.
    ''' </summary>
    Private Sub nudImeShowTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudImeShowTime.ValueChanged
        ' 表示時間(秒)
        timImeStateVisible.Interval = CInt(nudImeShowTime.Value * 1000)
        ' プレビュー再描画
        InvalidateImeShowPreview()
    End Sub

    ''' <summary>
    ''' PaintImeShowPreview reads the number boxes' Values at paint time, so this handler and the
    ''' location handlers below only need to invalidate the preview.
    ''' </summary>
    Private Sub nudImeFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudImeFontSize.ValueChanged
        ' 文字サイズ
        ' プレビュー再描画
        InvalidateImeShowPreview()
    End Sub

    Private Sub nudImeLocationY_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudImeLocationY.ValueChanged
        ' 縦位置
        ' プレビュー再描画
        InvalidateImeShowPreview()
    End Sub

    Private Sub nudImeLocationX_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudImeLocationX.ValueChanged
        ' 横位置
        ' プレビュー再描画
        InvalidateImeShowPreview()
    End Sub
#End Region

#Region "IME の状態を表示するプレビュー再描画"
    ''' <summary>
    ''' Single repaint request shared by the number-box handlers and all three timers. The drawing
    ''' itself happens in picShowPreview_Paint.
    ''' </summary>
    Private Sub InvalidateImeShowPreview()
        ' プレビュー再描画
        picShowPreview.Invalidate()
    End Sub

    Private Sub picShowPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picShowPreview.Paint
        ' プレビュー描画
        PaintImeShowPreview(e.Graphics)
    End Sub

    ''' <summary>
    ''' Draws sample text with a caret at (60, 70), 14 px tall, then the indicator box offset from
    ''' the caret by the X and Y boxes. With X = 5 and Y = -20, for example, the box's top-left
    ''' corner is at (65, 50).
    ''' </summary>
    Private Sub PaintImeShowPreview(ByVal g As Graphics)
        If imeCaretVisible Then
            g.DrawLine(Pens.Black, 60, 70, 60, 70 + 14)
        End If

        With g
            Using font As New Font("MS ゴシック", 9, FontStyle.Regular, GraphicsUnit.Point)
                ' {0} is the line break placed between the three phrases, so they appear as three
                ' lines starting at (61, 56), just right of the caret.
                .DrawString(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "キャレットの近くに", "IME の状態を", "表示します。"), font, Brushes.Black, 61, 56)
            End Using

            If imeStateVisible Then
                ' The caret point (60, 70) plus the user offsets gives the box origin; CInt rounds
                ' each offset to whole pixels.
                Dim x As Integer = CInt(nudImeLocationX.Value) + 60
                Dim y As Integer = CInt(nudImeLocationY.Value) + 70

                Dim size As Size
                Using f As New Font("MS ゴシック", CSng(nudImeFontSize.Value), FontStyle.Regular, GraphicsUnit.Point)
                    Using fm As New StringFormat()
                        ' The width comes from the measured width of one full-width character, and
                        ' the height from the font's line height. This sizes the box to a single
                        ' glyph at the chosen font size.
                        Dim sf As SizeF = g.MeasureString("あ", f, PointF.Empty, fm)
                        sf = New SizeF(sf.Width, f.GetHeight)
                        size = sf.ToSize
                    End Using
                End Using
                ' Adds one pixel of padding on each side, which matches the text drawn at x + 1.
                size = New Size(size.Width + 2, size.Height + 2)

                g.SmoothingMode = SmoothingMode.AntiAlias
                g.TextRenderingHint = TextRenderingHint.AntiAlias
                ' 背景色を塗る
                Using path As New GraphicsPath()
                    ' Builds a rounded rectangle from four 10 px corner arcs, clockwise from the
                    ' top right: 270 to 360, 0 to 90, 90 to 180, then 180 to 270 degrees. The path
                    ' joins consecutive arcs with straight edges, and CloseFigure closes the last
                    ' one.
                    Dim arcWidth As Integer = 10
                    Dim arcHeight As Integer = 10
                    path.StartFigure()
                    path.AddArc(x + size.Width - arcWidth, y + 0, arcWidth, arcHeight, 270, 90)
                    path.AddArc(x + size.Width - arcWidth, y + size.Height - arcHeight, arcWidth, arcHeight, 0, 90)
                    path.AddArc(x + 0, y + size.Height - arcHeight, arcWidth, arcHeight, 90, 90)
                    path.AddArc(x + 0, y + 0, arcWidth, arcHeight, 180, 90)
                    path.CloseFigure()
                    ' The position preview always uses a white fill, a red outline and black text.
                    ' Mode colours appear only in the per-mode swatches.
                    Using b As New SolidBrush(Color.White)
                        g.FillPath(b, path)
                        g.DrawPath(Pens.Red, path)
                    End Using
                End Using


                ' The glyph is drawn at (x + 1, y + 2), inside the padded box.
                Using f As New Font("MS ゴシック", CSng(nudImeFontSize.Value), FontStyle.Regular, GraphicsUnit.Point)
                    .DrawString("あ", f, Brushes.Black, x + 1, y + 2)
                End Using
            End If
        End With

    End Sub
#End Region

#Region "IME の状態を設定を行うコントロールの状態を設定する"
    ''' <summary>
    ''' The two state timers alternate, and each stops itself before starting the other, so one
    ''' phase runs at a time. The visible phase lasts the configured show time; the hidden phase
    ''' lasts the hide timer's designer interval.
    ''' </summary>
    Private Sub timImeStateVisible_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timImeStateVisible.Tick
        timImeStateVisible.Stop()
        imeStateVisible = False
        timImeStateHide.Start()
        InvalidateImeShowPreview()
    End Sub
    Private Sub timImeStateHide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timImeStateHide.Tick
        timImeStateHide.Stop()
        imeStateVisible = True
        timImeStateVisible.Start()
        InvalidateImeShowPreview()
    End Sub
    ''' <summary>
    ''' Toggles the caret on each tick and repaints, which makes the preview caret blink.
    ''' </summary>
    Private Sub timImeCaret_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timImeCaret.Tick
        imeCaretVisible = Not imeCaretVisible
        InvalidateImeShowPreview()
    End Sub
    ''' <summary>
    ''' While a mode's indicator is hidden, its text and all three colour roles are disabled, so
    ''' none of that mode's colours can be picked for editing.
    ''' </summary>
    Private Sub SetImeOffControlState()
        txtImeOffText.Enabled = chkImeOffVisible.Checked
        rdbImeOffForeColor.Enabled = chkImeOffVisible.Checked
        rdbImeOffBackColor.Enabled = chkImeOffVisible.Checked
        rdbImeOffBorderColor.Enabled = chkImeOffVisible.Checked
    End Sub
    Private Sub chkImeOff_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeOffVisible.CheckedChanged
        SetImeOffControlState()
    End Sub

    Private Sub SetImeHiraganaControlState()
        txtImeHiraganaText.Enabled = chkImeHiraganaVisible.Checked
        rdbImeHiraganaForeColor.Enabled = chkImeHiraganaVisible.Checked
        rdbImeHiraganaBackColor.Enabled = chkImeHiraganaVisible.Checked
        rdbImeHiraganaBorderColor.Enabled = chkImeHiraganaVisible.Checked
    End Sub
    Private Sub chkImeHiragana_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeHiraganaVisible.CheckedChanged
        SetImeHiraganaControlState()
    End Sub

    ''' <summary>
    ''' The Same box is enabled only when katakana is visible. The colour radios also need Same to
    ''' be off; for example, with visible on and Same on, the text box and Same box are enabled but
    ''' the radios are not.
    ''' </summary>
    Private Sub SetImeKatakanaControlState()
        txtImeKatakanaText.Enabled = chkImeKatakanaVisible.Checked
        chkImeKatakanaSame.Enabled = chkImeKatakanaVisible.Checked
        rdbImeKatakanaForeColor.Enabled = chkImeKatakanaVisible.Checked And (chkImeKatakanaSame.Checked = False)
        rdbImeKatakanaBackColor.Enabled = chkImeKatakanaVisible.Checked And (chkImeKatakanaSame.Checked = False)
        rdbImeKatakanaBorderColor.Enabled = chkImeKatakanaVisible.Checked And (chkImeKatakanaSame.Checked = False)
    End Sub
    Private Sub chkImeKatakana_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeKatakanaVisible.CheckedChanged
        SetImeKatakanaControlState()
    End Sub
    ''' <summary>
    ''' Toggling Same switches the swatch between katakana's own colours and the hiragana colours,
    ''' so the swatch is repainted as well as re-enabled.
    ''' </summary>
    Private Sub chkImeKatakanaSame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeKatakanaSame.CheckedChanged
        SetImeKatakanaControlState()
        picImeKatakana.Invalidate()
    End Sub

    ''' <summary>
    ''' Follows the same enable rule as katakana: the radios need the mode visible and Same off.
    ''' </summary>
    Private Sub SetImeKatakanaHalfControlState()
        txtImeKatakanaHalfText.Enabled = chkImeKatakanaHalfVisible.Checked
        chkImeKatakanaHalfSame.Enabled = chkImeKatakanaHalfVisible.Checked
        rdbImeKatakanaHalfForeColor.Enabled = chkImeKatakanaHalfVisible.Checked And (chkImeKatakanaHalfSame.Checked = False)
        rdbImeKatakanaHalfBackColor.Enabled = chkImeKatakanaHalfVisible.Checked And (chkImeKatakanaHalfSame.Checked = False)
        rdbImeKatakanaHalfBorderColor.Enabled = chkImeKatakanaHalfVisible.Checked And (chkImeKatakanaHalfSame.Checked = False)
    End Sub
    Private Sub chkImeKatakanaHalf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeKatakanaHalfVisible.CheckedChanged
        SetImeKatakanaHalfControlState()
    End Sub
    Private Sub chkImeKatakanaHalfSame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeKatakanaHalfSame.CheckedChanged
        SetImeKatakanaHalfControlState()
        picImeKatakanaHalf.Invalidate()
    End Sub

    ''' <summary>
    ''' Follows the same enable rule as katakana: the radios need the mode visible and Same off.
    ''' </summary>
    Private Sub SetImeAlphaFullControlState()
        txtImeAlphaFullText.Enabled = chkImeAlphaFullVisible.Checked
        chkImeAlphaFullSame.Enabled = chkImeAlphaFullVisible.Checked
        rdbImeAlphaFullForeColor.Enabled = chkImeAlphaFullVisible.Checked And (chkImeAlphaFullSame.Checked = False)
        rdbImeAlphaFullBackColor.Enabled = chkImeAlphaFullVisible.Checked And (chkImeAlphaFullSame.Checked = False)
        rdbImeAlphaFullBorderColor.Enabled = chkImeAlphaFullVisible.Checked And (chkImeAlphaFullSame.Checked = False)
    End Sub
    Private Sub chkImeAlphaFull_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeAlphaFullVisible.CheckedChanged
        SetImeAlphaFullControlState()
    End Sub
    Private Sub chkImeAlphaFullSame_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkImeAlphaFullSame.CheckedChanged
        SetImeAlphaFullControlState()
        picImeAlphaFull.Invalidate()
    End Sub
#End Region

#Region "IME 色を設定するイベントハンドラ"
    ''' <summary>
    ''' Each channel has a bar and box pair. The bar handler copies its channel into the box, then
    ''' broadcasts the bar's whole colour through ChangeRgb. The box handler only rebuilds the bar's
    ''' colour with that one channel replaced.
    ''' </summary>
    Private Sub cbrRed_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrRed.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.nudRed.Value = Me.cbrRed.Color.R
        Me.ChangeRgb(Me.cbrRed.Color)
    End Sub

    Private Sub nudRed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudRed.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        ' Only red is taken from the box; alpha, green and blue are kept from the bar's current
        ' colour.
        Me.cbrRed.Color = Color.FromArgb(Me.cbrRed.Color.A, CInt(Me.nudRed.Value), Me.cbrRed.Color.G, Me.cbrRed.Color.B)
    End Sub

    Private Sub cbrGreen_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrGreen.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.nudGreen.Value = Me.cbrGreen.Color.G
        Me.ChangeRgb(Me.cbrGreen.Color)
    End Sub

    Private Sub nudGreen_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudGreen.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.cbrGreen.Color = Color.FromArgb(Me.cbrGreen.Color.A, Me.cbrGreen.Color.R, CInt(Me.nudGreen.Value), Me.cbrGreen.Color.B)
    End Sub

    Private Sub cbrBlue_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrBlue.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.nudBlue.Value = Me.cbrBlue.Color.B
        Me.ChangeRgb(Me.cbrBlue.Color)
    End Sub

    Private Sub nudBlue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudBlue.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.cbrBlue.Color = Color.FromArgb(Me.cbrBlue.Color.A, Me.cbrBlue.Color.R, Me.cbrBlue.Color.G, CInt(Me.nudBlue.Value))
    End Sub

    ''' <summary>
    ''' Alpha goes through ChangeAlpha instead of ChangeRgb, so the other bars keep their own RGB
    ''' and take only the new alpha.
    ''' </summary>
    Private Sub cbrAlpha_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrAlpha.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.nudAlpha.Value = Me.cbrAlpha.Color.A
        Me.ChangeAlpha(Me.cbrAlpha.Color.A)
    End Sub

    Private Sub nudAlpha_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudAlpha.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.cbrAlpha.Color = Color.FromArgb(CInt(Me.nudAlpha.Value), Me.cbrAlpha.Color.R, Me.cbrAlpha.Color.G, Me.cbrAlpha.Color.B)
    End Sub

    Private Sub cbrHue_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrHue.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        ' The bar's Value is a fraction from 0 to 1, and the box shows degrees, so 0.5 becomes
        ' 180.
        Me.nudHue.Value = CDec(Me.cbrHue.Value * 360)
        Me.ChangeHsv(Me.cbrHue.Value, Me.cbrSaturation.Value, Me.cbrValue.Value)
    End Sub

    Private Sub nudHue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudHue.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        ' The box divides back, so 180 degrees becomes 0.5. All three HSV boxes are passed, so the
        ' bar gets a complete HSV triple, not just the hue.
        Me.cbrHue.SetHsv(CSng(Me.nudHue.Value / CDec(360)), CSng(Me.nudSaturation.Value / CDec(100)), CSng(Me.nudValue.Value / CDec(100)))
    End Sub

    Private Sub cbrSaturation_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrSaturation.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        ' Saturation and value use percent, so a bar Value of 0.25 shows as 25.
        Me.nudSaturation.Value = CDec(Me.cbrSaturation.Value * 100)
        Me.ChangeHsv(Me.cbrHue.Value, Me.cbrSaturation.Value, Me.cbrValue.Value)
    End Sub

    Private Sub nudSaturation_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudSaturation.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.cbrSaturation.SetHsv(CSng(Me.nudHue.Value / CDec(360)), CSng(Me.nudSaturation.Value / CDec(100)), CSng(Me.nudValue.Value / CDec(100)))
    End Sub

    Private Sub cbrValue_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbrValue.ColorChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.nudValue.Value = CDec(Me.cbrValue.Value * 100)
        Me.ChangeHsv(Me.cbrHue.Value, Me.cbrSaturation.Value, Me.cbrValue.Value)
    End Sub

    Private Sub nudValue_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudValue.ValueChanged
        If IsImeColorEditing = False Then Exit Sub

        Me.cbrValue.SetHsv(CSng(Me.nudHue.Value / CDec(360)), CSng(Me.nudSaturation.Value / CDec(100)), CSng(Me.nudValue.Value / CDec(100)))
    End Sub

    ''' <summary>
    ''' Only text of exactly six characters is parsed, as three two-digit hex pairs; any other
    ''' length, or a pair that is not hex, is ignored. "FF8000", for example, gives r = 255, g = 128
    ''' and b = 0, and alpha is kept from the alpha bar.
    ''' </summary>
    Private Sub txtHex_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHex.TextChanged
        If Me.txtHex.TextLength = 6 Then
            Dim r As Integer = 0
            If Integer.TryParse(Me.txtHex.Text.Substring(0, 2), System.Globalization.NumberStyles.HexNumber, Nothing, r) = False Then Exit Sub

            Dim g As Integer = 0
            If Integer.TryParse(Me.txtHex.Text.Substring(2, 2), System.Globalization.NumberStyles.HexNumber, Nothing, g) = False Then Exit Sub

            Dim b As Integer = 0
            If Integer.TryParse(Me.txtHex.Text.Substring(4, 2), System.Globalization.NumberStyles.HexNumber, Nothing, b) = False Then Exit Sub

            Me.ChangeRgb(Color.FromArgb(Me.cbrAlpha.Color.A, r, g, b))
        End If
    End Sub
    ''' <summary>
    ''' Pushes one colour into all seven bars and the hex box under the guard, then stores it in the
    ''' field of the checked role and repaints. SetHex runs while the guard is still set, so the hex
    ''' box's TextChanged returns at the guard instead of re-entering here.
    ''' </summary>
    Private Sub ChangeRgb(ByVal c As Color)
        If Me.colorChanging Then Exit Sub

        Me.colorChanging = True

        Me.cbrRed.Color = c
        Me.cbrGreen.Color = c
        Me.cbrBlue.Color = c
        Me.cbrAlpha.Color = c

        Me.cbrHue.Color = c
        Me.cbrSaturation.Color = c
        Me.cbrValue.Color = c

        Me.SetHex(c)

        ' The guard is cleared before SetImeColor and the repaint because neither of them touches
        ' the bars or the hex box.
        Me.colorChanging = False

        Me.SetImeColor(c)

        Me.InvalidateImeColorPreview()
    End Sub

    ''' <summary>
    ''' Applies only a new alpha to every bar and keeps each bar's RGB. The combined colour is then
    ''' read back from cbrRed.
    ''' </summary>
    Private Sub ChangeAlpha(ByVal alpha As Integer)
        If Me.colorChanging Then Exit Sub

        Me.colorChanging = True

        Me.cbrRed.SetAlpha(alpha)
        Me.cbrGreen.SetAlpha(alpha)
        Me.cbrBlue.SetAlpha(alpha)
        Me.cbrAlpha.SetAlpha(alpha)

        Me.cbrHue.SetAlpha(alpha)
        Me.cbrSaturation.SetAlpha(alpha)
        Me.cbrValue.SetAlpha(alpha)

        ' After the update, cbrRed holds the full ARGB colour, so the hex box and the stored field
        ' are both taken from it.
        Me.SetHex(Me.cbrRed.Color)

        Me.colorChanging = False

        SetImeColor(Me.cbrRed.Color)

        Me.InvalidateImeColorPreview()
    End Sub

    ''' <summary>
    ''' Sets the same HSV triple on every bar, then, as ChangeAlpha does, reads the resulting colour
    ''' back from cbrRed for the hex box and the stored field.
    ''' </summary>
    Private Sub ChangeHsv(ByVal h As Single, ByVal s As Single, ByVal v As Single)
        If Me.colorChanging Then Exit Sub

        Me.colorChanging = True

        Me.cbrRed.SetHsv(h, s, v)
        Me.cbrGreen.SetHsv(h, s, v)
        Me.cbrBlue.SetHsv(h, s, v)
        Me.cbrAlpha.SetHsv(h, s, v)

        Me.cbrHue.SetHsv(h, s, v)
        Me.cbrSaturation.SetHsv(h, s, v)
        Me.cbrValue.SetHsv(h, s, v)

        Me.SetHex(Me.cbrRed.Color)

        Me.colorChanging = False

        SetImeColor(Me.cbrRed.Color)

        Me.InvalidateImeColorPreview()
    End Sub

    Private Sub SetHex(ByVal c As Color)
        ' X2 gives two uppercase hex digits per channel, so R = 255, G = 128 and B = 0 becomes
        ' "FF8000". Alpha is not included.
        Me.txtHex.Text = String.Format("{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
    End Sub

    ''' <summary>
    ''' Select Case True assigns c to the field of the first checked radio in this order. If none is
    ''' checked, no field changes.
    ''' </summary>
    Private Sub SetImeColor(ByVal c As Color)
        Select Case True
            Case rdbImeOffForeColor.Checked
                imeOffForeColor = c
            Case rdbImeOffBackColor.Checked
                imeOffBackColor = c
            Case rdbImeOffBorderColor.Checked
                imeOffBorderColor = c

            Case rdbImeHiraganaForeColor.Checked
                imeHiraganaForeColor = c
            Case rdbImeHiraganaBackColor.Checked
                imeHiraganaBackColor = c
            Case rdbImeHiraganaBorderColor.Checked
                imeHiraganaBorderColor = c

            Case rdbImeKatakanaForeColor.Checked
                imeKatakanaForeColor = c
            Case rdbImeKatakanaBackColor.Checked
                imeKatakanaBackColor = c
            Case rdbImeKatakanaBorderColor.Checked
                imeKatakanaBorderColor = c

            Case rdbImeKatakanaHalfForeColor.Checked
                imeKatakanaHalfForeColor = c
            Case rdbImeKatakanaHalfBackColor.Checked
                imeKatakanaHalfBackColor = c
            Case rdbImeKatakanaHalfBorderColor.Checked
                imeKatakanaHalfBorderColor = c

            Case rdbImeAlphaFullForeColor.Checked
                imeAlphaFullForeColor = c
            Case rdbImeAlphaFullBackColor.Checked
                imeAlphaFullBackColor = c
            Case rdbImeAlphaFullBorderColor.Checked
                imeAlphaFullBorderColor = c

        End Select
    End Sub

    ''' <summary>
    ''' The large colour sample follows cbrRed. Only the swatches that show the colours of the mode
    ''' being edited are invalidated.
    ''' </summary>
    Private Sub InvalidateImeColorPreview()
        'IME色のプレビュー更新
        Me.picColorPreview.BackColor = Me.cbrRed.Color

        ' Repaints only the swatch whose colours may have changed. A hiragana change also repaints
        ' every swatch whose Same box is on, because those swatches draw the hiragana colours.
        Select Case True
            Case rdbImeOffForeColor.Checked, rdbImeOffBackColor.Checked, rdbImeOffBorderColor.Checked
                picImeOff.Invalidate()

            Case rdbImeHiraganaForeColor.Checked, rdbImeHiraganaBackColor.Checked, rdbImeHiraganaBorderColor.Checked
                picImeHiragana.Invalidate()
                If chkImeKatakanaSame.Checked Then picImeKatakana.Invalidate()
                If chkImeKatakanaHalfSame.Checked Then picImeKatakanaHalf.Invalidate()
                If chkImeAlphaFullSame.Checked Then picImeAlphaFull.Invalidate()

            Case rdbImeKatakanaForeColor.Checked, rdbImeKatakanaBackColor.Checked, rdbImeKatakanaBorderColor.Checked
                picImeKatakana.Invalidate()

            Case rdbImeKatakanaHalfForeColor.Checked, rdbImeKatakanaHalfBackColor.Checked, rdbImeKatakanaHalfBorderColor.Checked
                picImeKatakanaHalf.Invalidate()

            Case rdbImeAlphaFullForeColor.Checked, rdbImeAlphaFullBackColor.Checked, rdbImeAlphaFullBorderColor.Checked
                picImeAlphaFull.Invalidate()

        End Select

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both uncheck and check, so only the newly checked radio acts. It
    ''' loads that role's stored colour into the editor and captions the group box with the mode and
    ''' role.
    ''' </summary>
    Private Sub rdbImeOffForeColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeOffForeColor.CheckedChanged
        If rdbImeOffForeColor.Checked = False Then Exit Sub

        SetColorEdit(imeOffForeColor)
        SetColorSettingName("直接入力 - 文字色")
    End Sub
    Private Sub rdbImeOffBackColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeOffBackColor.CheckedChanged
        If rdbImeOffBackColor.Checked = False Then Exit Sub

        SetColorEdit(imeOffBackColor)
        SetColorSettingName("直接入力 - 背景色")
    End Sub
    Private Sub rdbImeOffBorderColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeOffBorderColor.CheckedChanged
        If rdbImeOffBorderColor.Checked = False Then Exit Sub

        SetColorEdit(imeOffBorderColor)
        SetColorSettingName("直接入力 - 枠線色")
    End Sub

    Private Sub rdbImeHiraganaForeColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeHiraganaForeColor.CheckedChanged
        If rdbImeHiraganaForeColor.Checked = False Then Exit Sub

        SetColorEdit(imeHiraganaForeColor)
        SetColorSettingName("ひらがな - 文字色")
    End Sub
    Private Sub rdbImeHiraganaBackColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeHiraganaBackColor.CheckedChanged
        If rdbImeHiraganaBackColor.Checked = False Then Exit Sub

        SetColorEdit(imeHiraganaBackColor)
        SetColorSettingName("ひらがな - 背景色")
    End Sub
    Private Sub rdbImeHiraganaBorderColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeHiraganaBorderColor.CheckedChanged
        If rdbImeHiraganaBorderColor.Checked = False Then Exit Sub

        SetColorEdit(imeHiraganaBorderColor)
        SetColorSettingName("ひらがな - 枠線色")
    End Sub

    Private Sub rdbImeKatakanaForeColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaForeColor.CheckedChanged
        If rdbImeKatakanaForeColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaForeColor)
        SetColorSettingName("全角カタカナ - 文字色")
    End Sub
    Private Sub rdbImeKatakanaBackColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaBackColor.CheckedChanged
        If rdbImeKatakanaBackColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaBackColor)
        SetColorSettingName("全角カタカナ - 背景色")
    End Sub
    Private Sub rdbImeKatakanaBorderColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaBorderColor.CheckedChanged
        If rdbImeKatakanaBorderColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaBorderColor)
        SetColorSettingName("全角カタカナ - 枠線色")
    End Sub

    Private Sub rdbImeKatakanaHalfForeColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaHalfForeColor.CheckedChanged
        If rdbImeKatakanaHalfForeColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaHalfForeColor)
        SetColorSettingName("半角カタカナ - 文字色")
    End Sub
    Private Sub rdbImeKatakanaHalfBackColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaHalfBackColor.CheckedChanged
        If rdbImeKatakanaHalfBackColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaHalfBackColor)
        SetColorSettingName("半角カタカナ - 背景色")
    End Sub
    Private Sub rdbImeKatakanaHalfBorderColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeKatakanaHalfBorderColor.CheckedChanged
        If rdbImeKatakanaHalfBorderColor.Checked = False Then Exit Sub

        SetColorEdit(imeKatakanaHalfBorderColor)
        SetColorSettingName("半角カタカナ - 枠線色")
    End Sub

    Private Sub rdbImeAlphaFullForeColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeAlphaFullForeColor.CheckedChanged
        If rdbImeAlphaFullForeColor.Checked = False Then Exit Sub

        SetColorEdit(imeAlphaFullForeColor)
        SetColorSettingName("全角英数 - 文字色")
    End Sub
    Private Sub rdbImeAlphaFullBackColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeAlphaFullBackColor.CheckedChanged
        If rdbImeAlphaFullBackColor.Checked = False Then Exit Sub

        SetColorEdit(imeAlphaFullBackColor)
        SetColorSettingName("全角英数 - 背景色")
    End Sub
    Private Sub rdbImeAlphaFullBorderColor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbImeAlphaFullBorderColor.CheckedChanged
        If rdbImeAlphaFullBorderColor.Checked = False Then Exit Sub

        SetColorEdit(imeAlphaFullBorderColor)
        SetColorSettingName("全角英数 - 枠線色")
    End Sub

    ''' <summary>
    ''' Loads a colour into all seven bars and the hex box without setting colorChanging.
    ''' SetColorEdit itself writes no colour field; storing happens only in ChangeRgb, ChangeAlpha
    ''' and ChangeHsv.
    ''' </summary>
    Private Sub SetColorEdit(ByVal c As Color)
        cbrRed.Color = c
        cbrGreen.Color = c
        cbrBlue.Color = c
        cbrAlpha.Color = c
        cbrHue.Color = c
        cbrSaturation.Color = c
        cbrValue.Color = c

        SetHex(c)
    End Sub

    Private Sub SetColorSettingName(ByVal settingName As String)
        grpColorSetting.Text = settingName
    End Sub

    ''' <summary>
    ''' Each swatch paints its mode's three colours. The katakana, half-width katakana and
    ''' full-width alphanumeric swatches use the hiragana colours when their Same box is checked.
    ''' </summary>
    Private Sub picImeOff_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImeOff.Paint
        PaintImeColorPreview(imeOffForeColor, imeOffBackColor, imeOffBorderColor, e.Graphics)
    End Sub
    Private Sub picImeHiragana_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImeHiragana.Paint
        PaintImeColorPreview(imeHiraganaForeColor, imeHiraganaBackColor, imeHiraganaBorderColor, e.Graphics)
    End Sub
    ''' <summary>
    ''' The Same box picks which colour set is drawn; its CheckedChanged handler invalidates this
    ''' swatch so the choice shows at once.
    ''' </summary>
    Private Sub picImeKatakana_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImeKatakana.Paint
        If chkImeKatakanaSame.Checked Then
            PaintImeColorPreview(imeHiraganaForeColor, imeHiraganaBackColor, imeHiraganaBorderColor, e.Graphics)
        Else
            PaintImeColorPreview(imeKatakanaForeColor, imeKatakanaBackColor, imeKatakanaBorderColor, e.Graphics)
        End If
    End Sub
    Private Sub picImeKatakanaHalf_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImeKatakanaHalf.Paint
        If chkImeKatakanaHalfSame.Checked Then
            PaintImeColorPreview(imeHiraganaForeColor, imeHiraganaBackColor, imeHiraganaBorderColor, e.Graphics)
        Else
            PaintImeColorPreview(imeKatakanaHalfForeColor, imeKatakanaHalfBackColor, imeKatakanaHalfBorderColor, e.Graphics)
        End If
    End Sub
    Private Sub picImeAlphaFull_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picImeAlphaFull.Paint
        If chkImeAlphaFullSame.Checked Then
            PaintImeColorPreview(imeHiraganaForeColor, imeHiraganaBackColor, imeHiraganaBorderColor, e.Graphics)
        Else
            PaintImeColorPreview(imeAlphaFullForeColor, imeAlphaFullBackColor, imeAlphaFullBorderColor, e.Graphics)
        End If
    End Sub
    ''' <summary>
    ''' Draws a rounded swatch at the size of picImeOff for every swatch, so all swatches assume
    ''' that size. The one-pixel reduction keeps the right and bottom outline inside the control; a
    ''' 24 by 20 box, for example, gives a path spanning 0 to 23 and 0 to 19.
    ''' </summary>
    Private Sub PaintImeColorPreview(ByVal fore As Color, ByVal back As Color, ByVal border As Color, ByVal g As Graphics)
        Dim size As Size = New Size(picImeOff.Width - 1, picImeOff.Height - 1)

        'アンチエイリアスにする
        g.SmoothingMode = SmoothingMode.AntiAlias
        g.TextRenderingHint = TextRenderingHint.AntiAlias
        '角丸四角を描く
        'GraphicsPathオブジェクトを作成
        Using path As New GraphicsPath()
            'パスに円弧を追加
            Dim arcWidth As Integer = 10
            Dim arcHeight As Integer = 10
            path.StartFigure()
            ' Uses the same four 10 px corner arcs as the position preview, here starting at the
            ' swatch's own origin.
            path.AddArc(size.Width - arcWidth, 0, arcWidth, arcHeight, 270, 90)
            path.AddArc(size.Width - arcWidth, size.Height - arcHeight, arcWidth, arcHeight, 0, 90)
            path.AddArc(0, size.Height - arcHeight, arcWidth, arcHeight, 90, 90)
            path.AddArc(0, 0, arcWidth, arcHeight, 180, 90)
            '現在の図形を閉じる
            path.CloseFigure()
            ' The fill is drawn before the outline, so the border colour stays visible on top of
            ' the background.
            Using brush As New SolidBrush(back)
                '四角を塗りつぶす
                g.FillPath(brush, path)
            End Using
            Using pen As New Pen(border)
                g.DrawPath(pen, path)
            End Using
        End Using
        Using font As New Font("MS ゴシック", 9, FontStyle.Regular, GraphicsUnit.Point)
            Using brush As New SolidBrush(fore)
                ' The sample glyph is drawn at a fixed 9 pt and a fixed position, so the swatch
                ' shows only colours, not the configured font size.
                g.DrawString("あ", font, brush, 2, 3)
            End Using
        End Using
    End Sub
#End Region

End Class
