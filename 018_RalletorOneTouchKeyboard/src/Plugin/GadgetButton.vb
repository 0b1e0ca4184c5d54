' Shows a set of user-defined buttons, each holding a list of command settings that run when the
' button is clicked. The button list is stored as Base64 in the gadget's Setting dictionary,
' together with the button size and the two caption flags. Every change rewrites that value and
' calls UpdateSettingGadget. SetHBounds or SetVBounds first computes one rectangle per button into
' buttonBounds; drawing, hit testing and drag images all index into that list, so it has to match
' gadgetButtonSettings. A left click runs a button's enabled commands. Dragging a button moves it,
' and dropped one-touch settings, command lists, files, text or shell items add, insert or replace
' buttons, sometimes through a selector popup whose CommandSelected handler finishes the work.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

Namespace Plugin
Partial Public Class GadgetButton
    Inherits OneTouchGadget

#Region "コンストラクタ"

    Public Sub New()
        InitializeComponent()
        ' Settings are read in the Load event rather than in the constructor, so GadgetButton_Load
        ' does all the work of applying stored size and caption options.
        AddHandler Me.Load, AddressOf GadgetButton_Load
    End Sub

#End Region

    ''' <summary>
    ''' 設定からボタンの一覧、ボタンサイズ、表示方法を読み込みます。
    ''' </summary>
    Private Sub GadgetButton_Load(ByVal sender As Object, ByVal e As EventArgs)
        ' -1 means no button is hovered and no tooltip is bound; MouseMove and DrawGadget compare
        ' new indices against these.
        lastOverButton = -1
        toolTipButton = -1

        ' The size is stored as a decimal string; Integer.Parse throws if the stored text is not a
        ' number. Values other than 32, 40 or 72 are kept as given but shown under the small menu
        ' item.
        If Setting.ContainsKey(GadgetButtonSettingKey.ButtonSize) Then
            SetButtonSize(Integer.Parse(Setting(GadgetButtonSettingKey.ButtonSize)))
        Else
            ' With no stored size, medium (32 px) is used and, through SetButtonSize, immediately
            ' written back to Setting.
            SetButtonSize(ButtonSizeM)
        End If
        If Setting.ContainsKey(GadgetButtonSettingKey.ShowButtonName) Then
            ' The size has to be set before this call, because SetButtonName re-applies the
            ' current buttonSize; with buttonSize still 0 it would pick the small menu item and an
            ' icon size of -8.
            SetButtonName(Boolean.Parse(Setting(GadgetButtonSettingKey.ShowButtonName)))
        Else
            SetButtonName(False)
        End If
        ' Like the two settings above, a missing key is replaced by the default and saved.
        If Setting.ContainsKey(GadgetButtonSettingKey.ShowParameterOnly) Then
            SetParameterOnly(Boolean.Parse(Setting(GadgetButtonSettingKey.ShowParameterOnly)))
        Else
            SetParameterOnly(False)
        End If

        ' UpdateSetting loads the button list itself; the display options above must already be
        ' set so the following render uses the right geometry.
        UpdateSetting()
        RenderGadget()
    End Sub

#Region "定数"

    'パディングマージン(数値)
    Const paddingMargin As Integer = 4
    'パディングマージン(倍)
    Const paddingDouble As Integer = paddingMargin + paddingMargin

    '参照のみ
    Private ReadOnly ButtonSizeS As Integer = 24
    ''' <summary>
    ''' These four sizes double as Select Case keys in SetButtonSize, GetButtonSize and
    ''' DrawGadgetButton; any other value falls to the Case Else branch, which behaves like the
    ''' small size.
    ''' </summary>
    Private ReadOnly ButtonSizeM As Integer = 32
    Private ReadOnly ButtonSizeL As Integer = 40
    Private ReadOnly ButtonSizeX As Integer = 72

#End Region

#Region "メンバー"

    'ワンタッチ ボタンの設定
    Dim gadgetButtonSettings As New List(Of GadgetButtonSetting)

    'ボタンサイズ
    Dim buttonSize As Integer
    ''' <summary>
    ''' Edge length of the drawn icon, always buttonSize - paddingDouble: 24→16, 32→24, 40→32,
    ''' 72→64.
    ''' </summary>
    Dim buttonImageSize As Integer

    'ボタンの表示位置
    Dim buttonBounds As New List(Of Rectangle)

    'ボタン名を表示
    Dim showButtonName As Boolean
    'コマンドのパラメーターのみ表示
    Dim showParameterOnly As Boolean
    'マウスオーバーしていたボタンのインデックス
    Dim lastOverButton As Integer
    'マウスの座標
    Dim lastMousePosition As Point
    'アクティブなヒントが表示されているボタンのインデックス
    Dim toolTipButton As Integer

#End Region

#Region "プロパティ"

    '表示名
    Public Overrides ReadOnly Property GadgetName() As String
        Get
            Return "ワンタッチ ボタン"
        End Get
    End Property

    '説明
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ワンタッチ キーと同じようにコマンドを実行します。"
        End Get
    End Property

    '分類
    Public Overrides ReadOnly Property Category() As String
        Get
            Return String.Empty
        End Get
    End Property

    '表示アイコン
    Public Overrides ReadOnly Property Image() As Image
        Get
            Return My.Resources.OneTouchKeyboard16x16
        End Get
    End Property

#End Region

#Region "実際のサイズ"

    '実際の高さ
    Public Overrides Function ActualHeight(ByVal gadgetWidth As Integer) As Integer
        ' Lays buttons out left to right with wrapping for the given width and returns the bottom
        ' of the last rectangle. Rows only move downward, so that is the total height. Example:
        ' width 100, size 32, no names, five buttons → x 0, 32, 64, then a wrap to y 32, so the
        ' height is 64.
        SetHBounds(gadgetWidth)

        Dim lastIndex As Integer = buttonBounds.Count - 1
        ' An empty button list yields an empty buttonBounds and a height of zero.
        If lastIndex = -1 Then
            'ボタンがない場合
            Return 0
        End If

        Return buttonBounds(lastIndex).Bottom
    End Function

    '実際の幅
    Public Overrides Function ActualWidth(ByVal gadgetHeight As Integer) As Integer
        ' Same idea as ActualHeight but column-wise: buttons stack downward and wrap into new
        ' columns, and the last rectangle's right edge is the total width.
        SetVBounds(gadgetHeight)

        Dim lastIndex As Integer = buttonBounds.Count - 1
        If lastIndex = -1 Then
            'ボタンがない場合
            Return 0
        End If

        Return buttonBounds(lastIndex).Right
    End Function

#End Region

#Region "設定ダイアログ表示"

    '閉じる
    Public Overrides Sub Close()
    End Sub

    '設定を変更できるか
    Public Overrides ReadOnly Property UseSettingControl() As Boolean
        Get
            Return True
        End Get
    End Property

    '設定タブ
    Public Overrides Function CreateSettingControl() As GadgetSettingControl
        Return New GadgetButtonSettingControl
    End Function

#End Region

#Region "設定を見て処理を行う"

    '設定の更新
    Public Overrides Sub UpdateSetting()

        '設定の読み込み
        If Setting.ContainsKey(GadgetButtonSettingKey.GadgetButtonSetting) = True Then
            ' Replaces the whole in-memory list with the stored one; if the key is absent, the
            ' current list is kept unchanged.
            gadgetButtonSettings = CommandHelper.FromBase64(Of List(Of GadgetButtonSetting))(Setting(GadgetButtonSettingKey.GadgetButtonSetting))
        End If

        ' Each button's command settings are passed back through the plugin manager every time the
        ' setting is re-read, not only when the list was deserialized.
        For Each gbs As GadgetButtonSetting In gadgetButtonSettings
            '設定の読み直し
            App.PluginManager.SetToCommandSettings(gbs.CommandSettings)
        Next

        ' The difference between stored buttons and laid-out rectangles; only when it is 0,
        ' meaning no buttons were added or removed since the last layout, is a pending execution
        ' looked for.
        Dim defCount As Integer = gadgetButtonSettings.Count - buttonBounds.Count
        Select Case defCount
            Case 0
                ' Only the first setting flagged IsExecute is handled per call.
                Dim gbs As GadgetButtonSetting = gadgetButtonSettings.FirstOrDefault(Function(s) s.IsExecute)
                If gbs IsNot Nothing Then
                    ' The file data is taken before it is cleared. Clearing IsExecute and
                    ' FileDropBase64 before saving means a later UpdateSetting will not find the
                    ' flag again and will not run the command twice. The command then runs through
                    ' BeginInvoke, so it happens after this method returns; the cursor position is
                    ' read when BeginInvoke is called.
                    Dim fileBase64 As String = gbs.FileDropBase64
                    gbs.IsExecute = False
                    gbs.FileDropBase64 = String.Empty

                    '変更を保存
                    Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

                    '実行
                    BeginInvoke(New Action(Of GadgetButtonSetting, Point, String)(AddressOf ExecuteCommand), gbs, MousePosition, fileBase64)
                End If

        End Select

    End Sub

#End Region

#Region "ガジェット描画"

    Public Overrides Sub DrawGadget(ByVal g As Graphics, ByVal rect As Rectangle)
        ' The hover index is recomputed on every paint from the real cursor position, so the
        ' highlight stays correct even when the repaint was not caused by a mouse move.
        lastOverButton = IndexOfButton(btnGadget.PointToClient(MousePosition))

        ' With no buttons, only a hint text is drawn, filling the given rectangle.
        If gadgetButtonSettings.Count = 0 Then
            g.DrawString("ここを右クリックしてワンタッチ ボタンを追加します。", Me.Font, HostDesign.ForeBrush, rect)
            Exit Sub
        End If

        Using cvb As New ConstValueBlock(g, "InterpolationMode")
            ' Nearest-neighbour scaling keeps icon pixels hard-edged when they are stretched to
            ' buttonImageSize, inside the ConstValueBlock scope opened for InterpolationMode.
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

            For i As Integer = 0 To gadgetButtonSettings.Count - 1
                DrawGadgetButton(g, rect, i)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' buttonBounds holds positions relative to the gadget origin, and rect only supplies the
    ''' offset. CreateDragImage passes a negated offset so the button lands at (0,0) of its bitmap:
    ''' bounds (64,32) with rect (-64,-32) gives buttonRect (0,0).
    ''' </summary>
    Private Sub DrawGadgetButton(ByVal g As Graphics, ByVal rect As Rectangle, ByVal index As Integer)
        Dim buttonBase As Integer = rect.X
        Dim marginTop As Integer = rect.Y

        Dim gbs As GadgetButtonSetting = gadgetButtonSettings(index)
        ' Requires a layout computed after the last list change; an index beyond buttonBounds
        ' throws.
        Dim boxRect As Rectangle = buttonBounds(index)

        '描画範囲
        Dim buttonRect As New Rectangle(buttonBase + boxRect.X, marginTop + boxRect.Y, boxRect.Width, boxRect.Height)

        '背景
        If dragOverGbs IsNot Nothing AndAlso dragOverGbs Is gbs = True Then
            '移動中のものをドラッグしてきたところ
            GadgetHelper.DrawButton(g, buttonRect, HostDesign.KeyBackColor1, HostDesign.KeyBackColor2, HostDesign.KeyDragBorderColor)
        ElseIf dragForm Is Nothing = True Then
            ' The hover background is drawn only while no drag image window exists, so a drag in
            ' progress shows no hover highlight except on the drop target.
            If index = lastOverButton Then
                'マウスオーバー背景表示
                GadgetHelper.DrawButton(g, buttonRect, HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
            End If
        End If

        '最初のコマンドのみ判定
        Dim cs As CommandSetting = gbs.CommandSettings(0)
        ' Only the first command decides the icon, the caption and whether anything is drawn; a
        ' button whose first command is disabled shows at most its background. A button with an
        ' empty command list would throw here.
        If cs.Enabled = True Then
            '有効
            Dim img As Image = cs.Command.Image(cs.Parameter)

            'アイコンと文字表示
            If img Is Nothing = False Then
                ' With captions on, the L and X sizes put the icon centred above the text, while
                ' the S and M sizes put it at the left with the text beside it.
                If showButtonName = True Then
                    If buttonSize = ButtonSizeL OrElse buttonSize = ButtonSizeX Then
                        ' Horizontal centring within the box plus a one-pixel nudge: L with a 70
                        ' px box and a 32 px icon gives 4 + (70-8-32)\2 + 1 = 20 px from the box's
                        ' left edge.
                        g.DrawImage(img, buttonBase + boxRect.X + paddingMargin + (boxRect.Width - paddingDouble - buttonImageSize) \ 2 + 1, marginTop + boxRect.Y + paddingMargin, buttonImageSize, buttonImageSize)
                    Else
                        ' Small and medium named buttons put the icon at the left padding, leaving
                        ' the rest of the width for the caption.
                        g.DrawImage(img, buttonBase + boxRect.X + paddingMargin, marginTop + boxRect.Y + paddingMargin, buttonImageSize, buttonImageSize)
                    End If

                Else
                    ' Without captions, the icon is centred in the square box. For M, (32-8-24)\2
                    ' = 0, so the icon sits at the 4 px padding. S keeps both offsets at 0, while
                    ' L and X shift one pixel right and down.
                    Dim paddingX As Integer = 0
                    Dim paddingY As Integer = 0

                    Select Case buttonSize
                        Case ButtonSizeM
                            '普通

                        Case ButtonSizeL
                            '大きい
                            paddingX = 1
                            paddingY = 1

                        Case ButtonSizeX
                            '特大
                            paddingX = 1
                            paddingY = 1
                    End Select

                    g.DrawImage(img, buttonBase + boxRect.X + paddingMargin + (boxRect.Width - paddingDouble - buttonImageSize) \ 2 + paddingX, marginTop + boxRect.Y + paddingMargin + paddingY, buttonImageSize, buttonImageSize)
                End If
            End If

            ' The caption is the first command's text; showParameterOnly is passed through to
            ' GetCommandText.
            If showButtonName = True Then
                'キャプション表示
                Dim caption As New StringBuilder

                'ボタン名
                caption.Append(App.PluginManager.GetCommandText(cs, False, showParameterOnly))

                'コマンド数
                If gbs.CommandSettings.Count >= 2 Then
                    ' Buttons with several commands get the total count appended, e.g. " (3)".
                    caption.AppendFormat(" ({0})", gbs.CommandSettings.Count)
                End If

                Using sformat As New StringFormat
                    ' Text that does not fit ends with an ellipsis instead of being clipped
                    ' mid-character.
                    sformat.Trimming = StringTrimming.EllipsisCharacter

                    Dim txtRect As Rectangle = buttonRect

                    ' The text rectangle depends on the size: beside the icon for M and for other
                    ' sizes (S), and below the icon for L and X.
                    Select Case buttonSize
                        Case ButtonSizeM
                            sformat.LineAlignment = StringAlignment.Center
                            sformat.FormatFlags = StringFormatFlags.LineLimit

                            ' The text starts after the icon and both paddings: for M, 24 + 8 = 32
                            ' px into the button.
                            txtRect.X += (buttonImageSize + paddingDouble)
                            txtRect.Width = buttonRect.Right - txtRect.X

                        Case ButtonSizeL, ButtonSizeX
                            sformat.LineAlignment = StringAlignment.Near
                            sformat.FormatFlags = StringFormatFlags.LineLimit

                            txtRect.X += paddingMargin
                            ' For L, the text begins 32 + 8 = 40 px below the top. The named L box
                            ' is 68 px tall (see GetButtonSize), which leaves 28 px of text
                            ' height.
                            txtRect.Y += (buttonImageSize + paddingDouble)

                            txtRect.Width = boxRect.Width - paddingDouble
                            txtRect.Height = buttonRect.Bottom - txtRect.Y

                        Case Else
                            ' The small size allows only one unwrapped line; its text starts 16 +
                            ' 8 = 24 px in.
                            sformat.FormatFlags = StringFormatFlags.NoWrap
                            sformat.LineAlignment = StringAlignment.Center

                            txtRect.X += (buttonImageSize + paddingDouble)
                            txtRect.Width = buttonRect.Right - txtRect.X
                    End Select

                    ' Brush priority: the drop target of a button move, then any drag in progress
                    ' (plain colour, no hover), then hover, then normal.
                    Dim textBrush As Brush = Nothing
                    If dragOverGbs IsNot Nothing AndAlso dragOverGbs Is gbs = True Then
                        '移動中のものをドラッグしてきたところ
                        textBrush = HostDesign.KeyForeBrush
                    ElseIf dragForm Is Nothing = False Then
                        'ドラッグ中
                        textBrush = HostDesign.ForeBrush
                    Else
                        If index = lastOverButton Then
                            textBrush = HostDesign.KeyHoverForeBrush
                        Else
                            textBrush = HostDesign.ForeBrush
                        End If
                    End If

                    g.DrawString(caption.ToString, Me.Font, textBrush, txtRect, sformat)
                End Using
            End If
        Else
            '無効
        End If
    End Sub

#End Region

#Region "ボタンの位置を表す配列"

    '横幅
    Private Sub SetHBounds(ByVal gadgetWidth As Integer)
        ' The wrap test uses the default width from GetButtonSize, while the advance uses the
        ' actual buttonWidth, which may be stretched when captions are shown.
        Dim buttonWidthDefault As Integer = GetButtonSize.Width

        Dim buttonWidth As Integer = 0

        Dim buttonX As Integer = 0
        Dim buttonY As Integer = 0

        ' The layout is rebuilt from scratch on every call, so it always matches the current list
        ' order and count.
        buttonBounds.Clear()

        For Each gbs As GadgetButtonSetting In gadgetButtonSettings
            '折り返し
            If gadgetWidth >= buttonWidthDefault OrElse buttonX <> 0 Then
                ' Wraps when the next default-width button would overflow. The enclosing test
                ' skips this at the start of a row that is narrower than one button, so a
                ' too-narrow gadget never opens an empty first row; each button simply gets its
                ' own row.
                If gadgetWidth < buttonX + buttonWidthDefault Then
                    buttonX = 0
                    buttonY += GetButtonSize.Height
                End If
            End If

            If showButtonName = True Then
                '幅の自動調整
                Dim cols As Integer = gadgetWidth \ buttonWidthDefault

                ' With captions, the buttons are stretched so whole columns fill the width: width
                ' 400 with an M default of 150 gives 2 columns of 200 each. If the gadget is
                ' narrower than one button, the button takes the full width.
                If cols = 0 Then
                    buttonWidth = gadgetWidth
                Else
                    buttonWidth = (gadgetWidth \ cols)
                End If
            Else
                ' Without captions, the width equals buttonSize, which is also the default width,
                ' so wrapping and advancing agree.
                buttonWidth = buttonSize
            End If

            ' The row height is always the default height, even when widths are stretched.
            buttonBounds.Add(New Rectangle(buttonX, buttonY, buttonWidth, GetButtonSize.Height))

            buttonX += buttonWidth
        Next
    End Sub

    '縦幅
    Private Sub SetVBounds(ByVal gadgetHeight As Integer)
        ' Column layout with fixed button size. Example: height 70, size 32 → y 0 and 32, then 70
        ' < 64+32 moves the third button to x 32, y 0.
        Dim buttonWidthDefault As Integer = GetButtonSize.Width

        Dim buttonX As Integer = 0
        Dim buttonY As Integer = 0

        buttonBounds.Clear()

        For Each gbs As GadgetButtonSetting In gadgetButtonSettings
            '折り返し
            If gadgetHeight >= GetButtonSize.Height OrElse buttonY <> 0 Then
                ' The same guard as in SetHBounds: a column start never wraps, so a gadget shorter
                ' than one button puts each button in its own column.
                If gadgetHeight < buttonY + GetButtonSize.Height Then
                    buttonX += GetButtonSize.Width
                    buttonY = 0
                End If
            End If

            buttonBounds.Add(New Rectangle(buttonX, buttonY, GetButtonSize.Width, GetButtonSize.Height))

            buttonY += GetButtonSize.Height
        Next
    End Sub

#End Region

#Region "ボタン関連"

    'ボタンサイズ
    Private Function GetButtonSize() As Size
        ' Named sizes: M → 150×32, L → 70×68, X → 114×100, S or unknown → 142×24 (buttonSize + 118
        ' wide). Unnamed buttons are always buttonSize squared.
        If showButtonName = True Then
            Select Case buttonSize
                Case ButtonSizeM
                    Return New Size(buttonSize + 118, buttonSize)
                Case ButtonSizeL
                    Return New Size(70, buttonSize + 28)
                Case ButtonSizeX
                    Return New Size(114, buttonSize + 28)
                Case Else
                    Return New Size(buttonSize + 118, buttonSize)
            End Select
        Else
            Return New Size(buttonSize, buttonSize)
        End If
    End Function

    'ツールチップ
    Private Function CreateToolTipText(ByVal index As Integer) As String
        'ボタン表示名のツールチップ作成
        Dim gbs As GadgetButtonSetting = gadgetButtonSettings(index)
        ' One tooltip line per command, in list order, including disabled commands.
        Dim tipText As New StringBuilder
        For Each cs As CommandSetting In gbs.CommandSettings
            tipText.AppendLine(PluginHelper.GetTooltipText(App.PluginManager.GetCommandText(cs, True)))
        Next

        Return tipText.ToString
    End Function

    'マウスがのってるボタン
    Public Function IndexOfButton(ByVal pt As Point) As Integer
        ' If the window under the screen cursor is some other window, there is no hit, unless the
        ' context menu or a selector popup is showing. A zero handle falls through to the
        ' rectangle test.
        Dim active As IntPtr = NativeMethod.WindowFromPoint(MousePosition)
        If active <> IntPtr.Zero AndAlso active <> btnGadget.Handle AndAlso VisibleContextMenu() = False Then
            'ボタンがのっていないので、判定しない
            Return -1
        End If

        ' pt must be in the same client coordinates as buttonBounds; the first rectangle
        ' containing it wins, else -1.
        For i As Integer = 0 To buttonBounds.Count - 1
            If buttonBounds(i).Contains(pt) Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' True when the context menu or any of the four selector popups exists and is visible; the
    ''' selector fields are set to Nothing in their Closed handlers.
    ''' </summary>
    Private Function VisibleContextMenu() As Boolean
        If GadgetContextMenu.Visible = True OrElse _
           fileSelector IsNot Nothing AndAlso fileSelector.Visible = True OrElse _
           textSelector IsNot Nothing AndAlso textSelector.Visible = True OrElse _
           shellSelector IsNot Nothing AndAlso shellSelector.Visible = True OrElse _
           commandSelector IsNot Nothing AndAlso commandSelector.Visible = True Then

            Return True
        End If

        Return False
    End Function

#End Region

#Region "設定した値の処理"

    '追加ボタン
    Private Sub ShowAddGadgetForm()
        'キートップ設定画面を表示
        ShowSettingGadget(Nothing)
    End Sub

    '編集ボタン
    Private Sub ShowEditGadgetForm(ByVal index As Integer)
        'キートップ設定画面を表示
        ShowSettingGadget(New GadgetButtonSettingKeyData(index))
    End Sub

    'ドロップされたものを追加
    Private Sub ShowEditGadgetForm(ByVal index As Integer, ByVal fileBase64 As String)
        ' Opens the settings screen for the button at index together with dropped data already
        ' converted to a string.
        ShowSettingGadget(New GadgetButtonSettingKeyData(index, fileBase64))
    End Sub

    'ボタンサイズを全て解除
    Private Sub ClearButtonSize()
        小ToolStripMenuItem.Checked = False
        小ToolStripMenuItem.Image = Nothing
        中ToolStripMenuItem.Checked = False
        中ToolStripMenuItem.Image = Nothing
        大ToolStripMenuItem.Checked = False
        大ToolStripMenuItem.Image = Nothing
        特大ToolStripMenuItem.Checked = False
        特大ToolStripMenuItem.Image = Nothing
    End Sub

    ''' <summary>
    ''' Chooses the menu item to check from the size; unknown sizes use the small item. Other items
    ''' are not unchecked here, so the menu click handlers call ClearButtonSize first.
    ''' </summary>
    Private Sub SetButtonSize(ByVal buttonSize As Integer)
        Select Case buttonSize
            Case ButtonSizeM
                SetButtonSize(buttonSize, 中ToolStripMenuItem)
            Case ButtonSizeL
                SetButtonSize(buttonSize, 大ToolStripMenuItem)
            Case ButtonSizeX
                SetButtonSize(buttonSize, 特大ToolStripMenuItem)
            Case Else
                SetButtonSize(buttonSize, 小ToolStripMenuItem)
        End Select
    End Sub

    'ボタンサイズ変更
    Private Sub SetButtonSize(ByVal buttonSize As Integer, ByVal menu As ToolStripMenuItem)
        '値の変更
        Me.buttonSize = buttonSize
        ' The checked item also gets the radio-style image; ClearButtonSize removes both for all
        ' items.
        menu.Checked = True
        menu.Image = My.Resources.MenuRadioButton
        ' buttonImageSize is derived here and nowhere else, so every size change must go through
        ' this method.
        buttonImageSize = buttonSize - paddingDouble
        '値の保存
        Setting(GadgetButtonSettingKey.ButtonSize) = Me.buttonSize.ToString
    End Sub

    'ボタン名の表示
    Private Sub SetButtonName(ByVal showName As Boolean)
        '値の変更
        showButtonName = showName
        ボタン名を表示ToolStripMenuItem.Checked = showButtonName
        ' Re-applies the current size, re-checking its menu item and saving it again together with
        ' the caption flag.
        SetButtonSize(buttonSize)
        '値の保存
        Setting(GadgetButtonSettingKey.ShowButtonName) = showButtonName.ToString
    End Sub

    'パラメーターのみ
    Private Sub SetParameterOnly(ByVal paramOnly As Boolean)
        '値の変更
        showParameterOnly = paramOnly
        ボタン名にパラメーターのみ表示するToolStripMenuItem.Checked = showParameterOnly
        '値の保存
        Setting(GadgetButtonSettingKey.ShowParameterOnly) = showParameterOnly.ToString
    End Sub

    'コマンドの実行
    Private Sub ExecuteCommand(ByVal gbs As GadgetButtonSetting)
        ' Clicking runs the button at the current screen cursor position with no dropped data.
        ExecuteCommand(gbs, MousePosition)
    End Sub

    Private Sub ExecuteCommand(ByVal gbs As GadgetButtonSetting, ByVal position As Point)
        ExecuteCommand(gbs, position, String.Empty)
    End Sub

    ''' <summary>
    ''' Builds one CommandSet per enabled command in list order, carrying BookmarkParameter along.
    ''' Disabled commands are skipped, so an all-disabled button passes an empty list to
    ''' ExecuteCommandGadget.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal gbs As GadgetButtonSetting, ByVal position As Point, ByVal fileDropBase64 As String)
        Dim cmds As New List(Of CommandSet)
        For Each cs As CommandSetting In gbs.CommandSettings
            If cs.Enabled = False Then
            Else
                Dim cmdSet As New CommandSet(cs.Command, cs.Parameter)
                cmdSet.BookmarkParameter = cs.BookmarkParameter

                cmds.Add(cmdSet)
            End If
        Next

        ExecuteCommandGadget(cmds, position, fileDropBase64)
    End Sub

#End Region

#Region "汎用"

#Region "ボタンイベント"

    Private Sub btnGadget_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGadget.MouseEnter
        MouseEnterGadget()
    End Sub

    '離れた
    Private Sub btnGadget_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGadget.MouseLeave
        ' Remembering the leave position lets the next MouseMove at the same point be ignored by
        ' the check in btnGadget_MouseMove.
        lastMousePosition = btnGadget.PointToClient(MousePosition)
        MouseLeaveGadget()
    End Sub

#End Region

#Region "ドラッグ開始判定"

    Dim dragPosition As Point
    ''' <summary>
    ''' dragButtonIndex is -1 when no left press on a button is armed; dragPosition is then
    ''' Point.Empty, which CanDragButton treats as not armed.
    ''' </summary>
    Dim dragButtonIndex As Integer

    ''' <summary>
    ''' Each press resets the drag state; only a left press on a button arms a possible drag or
    ''' click.
    ''' </summary>
    Private Sub btnGadget_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseDown
        dragPosition = Point.Empty
        dragButtonIndex = -1

        '右クリックっぽい
        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        Dim index As Integer = IndexOfButton(e.Location)
        If index = -1 Then
            'ボタン上にない
            Exit Sub
        End If

        dragPosition = e.Location
        dragButtonIndex = index
    End Sub

    Private Sub btnGadget_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseUp
        ' A release counts as a click only after an armed left press. DragButton resets
        ' dragButtonIndex after a drag, so releasing at the end of a drag does not also run the
        ' button.
        If e.Button <> MouseButtons.Left OrElse dragButtonIndex = -1 Then
            Exit Sub
        End If

        dragPosition = Point.Empty
        dragButtonIndex = -1

        '素の状態でのクリック
        Dim index As Integer = IndexOfButton(e.Location)
        ' The button run is the one under the release point, which is looked up again here.
        If index = -1 Then
            Exit Sub
        End If

        Dim gbs As GadgetButtonSetting = gadgetButtonSettings(index)
        ExecuteCommand(gbs)
    End Sub

#End Region

#Region "移動(ドラッグしていないとき)"

    'ここでボタン上に乗ったときの処理
    Private Sub btnGadget_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseMove
        ' A repeated event at the same point is ignored so the tooltip and hover state are not
        ' reset without real movement.
        If lastMousePosition = e.Location Then
            'Bug対策
            Exit Sub
        End If

        lastMousePosition = e.Location

        Dim index As Integer = IndexOfButton(e.Location)

        ' A repaint is requested only when the hovered index changes; DrawGadget then stores the
        ' new lastOverButton.
        If index <> lastOverButton Then
            '外から乗ってきたとき再描画
            RenderGadget()
        End If
        ' Once the cursor leaves the system drag rectangle around the press point, the pressed
        ' button starts a move; DragButton blocks until the drag ends.
        If CanDragButton(e.Location, e.Button) = True Then
            '現在のパネルをドラッグ開始している場合
            Dim gbs As GadgetButtonSetting = gadgetButtonSettings(dragButtonIndex)
            DragButton(gbs, e.Location)
        Else
            '通常の移動
            If index = toolTipButton Then
                ' The tooltip stays untouched while the cursor remains over the same button (or
                ' over no button).
                Exit Sub
            End If

            '変わっている
            tipGadgetButton.RemoveAll()
            ' The old tip is removed and hidden before the next one is bound, so moving between
            ' buttons never shows stale text; on empty space no tip is bound.
            tipGadgetButton.Hide(btnGadget)

            If index <> -1 Then
                Dim tipText As String = CreateToolTipText(index)
                tipGadgetButton.SetToolTip(btnGadget, tipText)
            End If

            ' -1 here means no tooltip is bound.
            toolTipButton = index
        End If
    End Sub

#End Region

#Region "ドラッグされてきたとき"

    Private Sub btnGadget_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnGadget.DragEnter
        ' dragToMe is cleared for every incoming drag; only QueryContinueDrag sets it, for a
        ' button move that started in this gadget.
        dragToMe = False
        containsDrag = True
    End Sub

    Private Sub btnGadget_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGadget.DragLeave
        '大きい再描画
        '枠外に移動した場合、移動前のオーバーしていたところを再描画する必要があるため

        '今のマウスの座標
        Dim mousePoint As Point = Me.PointToClient(MousePosition)
        ' DragLeave can arrive while the cursor is still within btnGadget's bounds; the drag-over
        ' highlight is kept in that case.
        If btnGadget.Bounds.Contains(mousePoint) Then
            '範囲内なら
            Exit Sub
        End If

        ' Leaving for real clears the drop-target highlight and repaints the button that was
        ' marked.
        dragOverGbs = Nothing
        containsDrag = False
        RenderGadget()
    End Sub

    Dim containsDrag As Boolean

    '移動中のもの
    Dim dragOverGbs As GadgetButtonSetting


    Private Sub btnGadget_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnGadget.DragOver
        '移動対象の上にいる場合
        Dim index As Integer = IndexOfButton(Me.PointToClient(New Point(e.X, e.Y)))
        Dim overGbs As GadgetButtonSetting = Nothing
        If index >= 0 Then
            overGbs = gadgetButtonSettings(index)
        End If


        '移動中
        Dim moveGbs As GadgetButtonSetting = Nothing
        If e.Data.GetDataPresent(GetType(GadgetButtonSetting)) = True Then
            moveGbs = CType(e.Data.GetData(GetType(GadgetButtonSetting)), GadgetButtonSetting)
            ' A button dragged over itself refuses the drop and drops its highlight, so dropping
            ' in place changes nothing.
            If moveGbs IsNot Nothing AndAlso moveGbs Is overGbs = True Then
                e.Effect = DragDropEffects.None
                dragOverGbs = Nothing
                RenderGadget()
                Exit Sub
            End If
        End If

        ' A repaint happens only when the target button changes, not on every DragOver event.
        If overGbs Is dragOverGbs = False Then
            dragOverGbs = overGbs
            RenderGadget()
        End If

        ' Effects are chosen by the first matching data type: one-touch settings and command lists
        ' copy, a button moves, and files, text and shell items are accepted only when their
        ' selector class allows drops.
        If e.Data.GetDataPresent(GetType(OneTouchSetting)) = True Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(GadgetButtonSetting)) = True Then
            '移動中ならここでは判定できないので応急処置
            e.Effect = DragDropEffects.Move
        ElseIf e.Data.GetDataPresent(GetType(List(Of CommandSetting))) = True Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = If(FileDropSelector.IsFileDrop, DragDropEffects.Link, DragDropEffects.None)
        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) = True Then
            e.Effect = If(TextDropSelector.IsTextDrop, DragDropEffects.Copy, DragDropEffects.None)
        ElseIf e.Data.GetDataPresent("Shell IDList Array") = True Then
            e.Effect = If(ShellDropSelector.IsDrop, DragDropEffects.Link, DragDropEffects.None)
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Dim lastEffects As DragDropEffects

    Private Sub btnGadget_GiveFeedback(ByVal sender As Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles btnGadget.GiveFeedback
        ' Records the effect the current target reports during this gadget's own DoDragDrop, for
        ' QueryContinueDrag to read at drop time.
        lastEffects = e.Effect
    End Sub

    Private Sub btnGadget_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles btnGadget.QueryContinueDrag
        ' This runs on the drag source side, before the target's DragDrop handler processes the
        ' drop.
        If e.Action = DragAction.Drop Then
            'ドロップさせた
            If lastEffects = DragDropEffects.Move Then
                ' An accepted move removes the button from this gadget, wherever it was dropped.
                ' The target's DragDrop (here or elsewhere) inserts what Copy returns for the
                ' button.
                dragToMe = True

                '移動ならば削除
                CloseSettingGadget()

                Dim moveGbs As GadgetButtonSetting = CType(dragForm.Tag, GadgetButtonSetting)

                '座標を変えることでドラッグオーバーしてない判定
                Dim indexIn As Integer = IndexOfButton(Me.PointToClient(MousePosition))
                ' One rectangle is removed so buttonBounds again matches the shortened list before
                ' DragDrop hit-tests. Removing the first rectangle makes a hit on slot k report
                ' k-1, which DragDrop undoes by adding 1 while dragToMe is True. On slot 0, the
                ' last rectangle is removed instead and dragToMe is cleared, so slot 0 still
                ' reports 0.
                If indexIn = 0 Then
                    '最初にもどしたのもを前にもっていったときだけ例外
                    dragToMe = False

                    '一番後ろのボタン
                    buttonBounds.RemoveAt(buttonBounds.Count - 1)
                Else
                    '一番前のボタン
                    buttonBounds.RemoveAt(0)
                End If

                ' Removal is by reference, using the button object carried in the drag form's Tag.
                gadgetButtonSettings.Remove(moveGbs)
                Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)
            End If

            ' The drag form is closed and its Tag cleared whether the drop moved anything or not.
            dragPosition = Point.Empty
            dragButtonIndex = -1
            dragOverGbs = Nothing
            dragForm.Tag = Nothing
            dragForm.Close()
            dragForm = Nothing
        ElseIf e.Action = DragAction.Cancel OrElse e.EscapePressed = True Then
            ' Cancel or Escape leaves the list unchanged; the repaint clears the target highlight.
            dragPosition = Point.Empty
            dragButtonIndex = -1
            dragOverGbs = Nothing
            dragForm.Tag = Nothing
            dragForm.Close()
            dragForm = Nothing

            RenderGadget()
        Else
            ' While the drag continues, the layered drag image follows the cursor.
            dragForm.MoveMousePoint(MousePosition)
        End If

    End Sub

    Dim dragToMe As Boolean

    Private Sub btnGadget_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles btnGadget.DragDrop
        ' The highlight is cleared first so the repaint after the change shows no leftover
        ' drop-target frame.
        dragOverGbs = Nothing
        Dim index As Integer = IndexOfButton(btnGadget.PointToClient(New Point(e.X, e.Y)))
        Dim overGbs As GadgetButtonSetting = Nothing
        If index <> -1 Then
            overGbs = gadgetButtonSettings(index)
        End If

        Dim css As New List(Of CommandSetting)

        ' One-touch settings are turned into a button as they are: inserted before the target
        ' button, or appended on empty space.
        If e.Data.GetDataPresent(GetType(OneTouchSetting)) Then

            Dim ots As OneTouchSetting = CType(e.Data.GetData(GetType(OneTouchSetting)), OneTouchSetting)
            ' Later changes are made on the object returned by Copy, not on the dragged one.
            Dim otsCopy As OneTouchSetting = ots.Copy

            App.PluginManager.SetToCommandSettings(otsCopy.CommandSettings)
            If overGbs IsNot Nothing Then
                'もともとドロップしていた場所
                Dim insertIndex As Integer = gadgetButtonSettings.IndexOf(overGbs)

                'インサート
                InsertDragDropOneTouch(insertIndex, otsCopy.CommandSettings)

                Exit Sub
            Else
                css.AddRange(otsCopy.CommandSettings)

                AddDragDropOneTouch(css)

                Exit Sub
            End If

        ElseIf e.Data.GetDataPresent(GetType(GadgetButtonSetting)) Then

            Dim gbs As GadgetButtonSetting = CType(e.Data.GetData(GetType(GadgetButtonSetting)), GadgetButtonSetting)
            Dim gbsCopy As GadgetButtonSetting = gbs.Copy

            App.PluginManager.SetToCommandSettings(gbsCopy.CommandSettings)
            ' For a moved button, see QueryContinueDrag: index is shifted back by one when the
            ' source is this gadget.
            If overGbs IsNot Nothing Then
                'もともとドロップしていた場所
                If dragToMe = True Then
                    index += 1
                End If

                'インサート
                InsertDragDropOneTouch(index, gbsCopy.CommandSettings)

                Exit Sub
            Else
                css.AddRange(gbsCopy.CommandSettings)

                AddDragDropOneTouch(css)

                Exit Sub
            End If

        ElseIf e.Data.GetDataPresent(GetType(List(Of CommandSetting))) = True Then
            'アイテムのドラッグドロップの場合

            Dim cs As List(Of CommandSetting) = CType(e.Data.GetData(GetType(List(Of CommandSetting))), List(Of CommandSetting))

            ' A null or empty command list does nothing.
            If cs Is Nothing Then
                Exit Sub
            End If

            If cs.Count = 0 Then
                Exit Sub
            End If
            css = cs

            ' On a button whose first command is the bookmark menu, the selector offers
            ' bookmark-menu choices; on any other button it offers replace/insert choices; on
            ' empty space the code falls through and appends a new button.
            If overGbs IsNot Nothing AndAlso overGbs.CommandSettings(0).ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then
                'ブックマークメニューに追加

                '追加設定
                commandSelector = New CommandDropSelector(Of GadgetButtonSetting)(css, Me, Me.PointToClient(New Point(e.X, e.Y)))
                commandSelector.DropData = overGbs

                commandSelector.ShowOnBookmarkMenuCommandForGadget()

                Exit Sub
            ElseIf overGbs IsNot Nothing Then
                '上書き追加設定
                commandSelector = New CommandDropSelector(Of GadgetButtonSetting)(css, Me, Me.PointToClient(New Point(e.X, e.Y)))
                commandSelector.DropData = overGbs

                ' The selector variant depends on whether any command of the target, not only the
                ' first, is the bookmark menu command.
                If overGbs.CommandSettings.Exists(Function(p) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") = True Then
                    commandSelector.ShowOnOtherCommandInBookmarkForGadget()
                Else
                    commandSelector.ShowOnOtherCommandForGadget()
                End If

                Exit Sub
            End If

        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            'ファイルドロップ

            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

            ' When the file selector is active and a button is hit, the choice is left to the
            ' popup and handled in fileSelector_CommandSelected.
            If FileDropSelector.IsFileDrop = True Then
                If overGbs IsNot Nothing AndAlso overGbs.CommandSettings(0).ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then
                    'ブックマークメニューに追加

                    '追加設定
                    fileSelector = New FileDropSelector(Of GadgetButtonSetting)(files, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    fileSelector.DropData = overGbs
                    fileSelector.ShowOnBookmarkMenuCommandForGadget()

                    Exit Sub
                ElseIf overGbs IsNot Nothing Then
                    '上書き追加設定
                    fileSelector = New FileDropSelector(Of GadgetButtonSetting)(files, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    fileSelector.DropData = overGbs
                    If overGbs.CommandSettings.Exists(Function(p) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") = True Then
                        '他のコマンドを入れたグループがある時だけ
                        fileSelector.ShowOnOtherCommandInBookmarkForGadget()

                    Else
                        fileSelector.ShowOnOtherCommandForGadget()

                    End If

                    Exit Sub
                End If

            End If

            ' Without the popup, or on empty space, each file becomes one start command; several
            ' are later wrapped into a bookmark group by AddDragDropCommand.
            For Each fileName As String In files
                css.Add(CommandSettingFactory.CreateFileNameStartCommand(fileName))
            Next

        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) = True Then
            Dim dropText As String = CStr(e.Data.GetData(DataFormats.UnicodeText, False))

            ' Lines are split only on CR+LF, and empty lines are dropped; text using bare LF stays
            ' one line.
            Dim lines() As String = dropText.Split(New String() {ControlChars.CrLf}, StringSplitOptions.RemoveEmptyEntries)

            If TextDropSelector.IsTextDrop = True Then
                ' Text is the one type where the popup is shown even over empty space, through
                ' ShowOnUnsetting with a null DropData.
                If overGbs Is Nothing Then
                    'キートップがない場合
                    textSelector = New TextDropSelector(Of GadgetButtonSetting)(lines, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    textSelector.DropData = overGbs
                    textSelector.ShowOnUnsetting()

                    Exit Sub

                ElseIf overGbs IsNot Nothing Then
                    '追加設定
                    textSelector = New TextDropSelector(Of GadgetButtonSetting)(lines, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    textSelector.DropData = overGbs
                    textSelector.ShowOnOtherCommandForGadget()

                    Exit Sub

                End If

            End If

            ' Without the popup, each line becomes a clipboard-paste command.
            For Each line As String In lines
                css.Add(TextDropSelector.CreateTextDropCommandSetting(TextDropSelector.KeyClipboardPaste, line))
            Next

        ElseIf e.Data.GetDataPresent("Shell IDList Array") = True Then

            ' TryCast yields Nothing if the shell data is not a MemoryStream.
            Dim ms As MemoryStream = TryCast(e.Data.GetData("Shell IDList Array", False), MemoryStream)

            If ShellDropSelector.IsDrop = True Then
                If overGbs IsNot Nothing AndAlso overGbs.CommandSettings(0).ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then
                    'ブックマークメニューに追加

                    '追加設定
                    shellSelector = New ShellDropSelector(Of GadgetButtonSetting)(ms, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    shellSelector.DropData = overGbs
                    shellSelector.ShowOnBookmarkMenuCommandForGadget()

                    Exit Sub
                ElseIf overGbs IsNot Nothing Then
                    '上書き追加設定
                    shellSelector = New ShellDropSelector(Of GadgetButtonSetting)(ms, Me, Me.PointToClient(New Point(e.X, e.Y)))
                    shellSelector.DropData = overGbs
                    If overGbs.CommandSettings.Exists(Function(p) p.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand") = True Then
                        '他のコマンドを入れたグループがある時だけ
                        shellSelector.ShowOnOtherCommandInBookmarkForGadget()

                    Else
                        shellSelector.ShowOnOtherCommandForGadget()

                    End If

                    Exit Sub
                End If

            End If

            Dim shellItems As List(Of ShellItem) = Nothing
            Try
                ' CreateShellItems reads the stream, so it is rewound before ToShellItemDrop reads
                ' it again; both results are matched by index.
                shellItems = ShellItem.CreateShellItems(ms)

                ms.Seek(0, SeekOrigin.Begin)
                Dim sendToNames As List(Of String) = ShellItem.ToShellItemDrop(ms)

                For i As Integer = 0 To shellItems.Count - 1
                    Dim dropItem As ShellItem = shellItems(i)

                    ' Paths that exist on disk become plain file start commands; other shell items
                    ' use the item and its matching name.
                    If File.Exists(dropItem.Path) = True OrElse Directory.Exists(dropItem.Path) = True Then
                        'ファイル
                        css.Add(CommandSettingFactory.CreateFileNameStartCommand(dropItem.Path))
                    Else
                        'それ以外のアイテム
                        css.Add(CommandSettingFactory.CreateFileNameStartCommand(dropItem, sendToNames(i)))
                    End If
                Next

            Catch ex As Exception
                ' On any failure, nothing is added and a balloon explains it for 5000 ms; the
                ' empty list exits at the check below.
                css.Clear()

                BalloonTip.Show(5000, "コマンドを作成できませんでした", "指定されたファイルを登録することはできません。", ToolTipIcon.None)
            Finally
                ' The shell items are disposed on both success and failure.
                If shellItems IsNot Nothing Then
                    'PIDLを削除
                    For Each item As ShellItem In shellItems
                        item.Dispose()
                    Next
                End If
            End Try

        Else
            'ドラッグの種類がわからない
            Exit Sub

        End If

        ' Reached for command lists, files, text and shell items when no popup took over.
        If css.Count = 0 Then
            Exit Sub
        End If

        '追加
        If overGbs Is Nothing Then
            ' Empty space appends a new button; a hit replaces the target button's commands.
            AddDragDropCommand(css)
        Else
            EditDragDropCommand(overGbs, css)
        End If

    End Sub

#End Region

#End Region

#Region "ドラッグする"

    '移動開始判定かを返す
    Private Function CanDragButton(ByVal currentLocation As Point, ByVal mouseButton As MouseButtons) As Boolean
        If dragPosition = Point.Empty Then
            Return False
        End If

        If mouseButton <> MouseButtons.Left Then
            Return False
        End If

        ' A rectangle of the system drag size centred on the press point: DragSize 4×4 at (10,10)
        ' gives (8,8,4,4). Because Right is exclusive, moving to (12,10) already starts a drag.
        ' Convert.ToInt32 rounds half to even, so an odd size of 5 gives an offset of 2.
        Dim dragRect As New Rectangle( _
            CInt(dragPosition.X - Convert.ToInt32(SystemInformation.DragSize.Width / 2)), _
            CInt(dragPosition.Y - Convert.ToInt32(SystemInformation.DragSize.Height / 2)), _
            SystemInformation.DragSize.Width, _
            SystemInformation.DragSize.Height _
            )

        If dragRect.Contains(currentLocation.X, currentLocation.Y) = True Then
            Return False
        End If

        Return True
    End Function

    '使用するドラッグパネル
    Dim dragForm As DragImageForm

    Private Sub DragButton(ByVal gbs As GadgetButtonSetting, ByVal pt As Point)
        ' The drag form's Tag carries the button so QueryContinueDrag can remove it after a move.
        dragForm = New DragImageForm
        dragForm.Tag = gbs

        Dim index As Integer = gadgetButtonSettings.IndexOf(gbs)
        Dim dragBounds As Rectangle = buttonBounds(index)

        ' The offset from the cursor to the button's top-left keeps the image aligned: bounds
        ' (64,0) grabbed at (70,10) gives (-6,-10).
        dragForm.ShowLayeredWindow(CreateDragImage(index, gbs), MousePosition, New Size(dragBounds.X - pt.X, dragBounds.Y - pt.Y))

        Dim dobj As New DataObject(gbs)

        ' Blocks until drop or cancel, while QueryContinueDrag and DragDrop change the list.
        btnGadget.DoDragDrop(dobj, DragDropEffects.Move)

        ' Applies whatever the drag changed, then clears the armed state so the following MouseUp
        ' runs nothing.
        UpdateSettingGadget(Me.Setting)

        dragPosition = Point.Empty
        dragButtonIndex = -1
    End Sub

    Private Function CreateDragImage(ByVal index As Integer, ByVal gbs As GadgetButtonSetting) As Bitmap
        Dim dragBounds As Rectangle = buttonBounds(index)

        ' The negated position moves the button to the bitmap origin in DrawGadgetButton.
        dragBounds.X = -dragBounds.X
        dragBounds.Y = -dragBounds.Y

        ' A 32-bit ARGB bitmap starts fully transparent, so only the drawn background, icon and
        ' caption appear in the drag image.
        Dim bmp As New Bitmap(dragBounds.Width, dragBounds.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(bmp)
            DrawGadgetButton(g, dragBounds, index)
        End Using

        Return bmp
    End Function

#End Region

#Region "追加設定画面"

#Region "ボタン移動後のキー"

    Private Sub commandSelector_CommandSelected(ByVal sender As Object, ByVal e As Ralletor.OneTouchKeyboard.CommandSelectedEventArgs) Handles commandSelector.CommandSelected
        ' Cancel changes nothing; the repaint drops the drop-target highlight.
        If e.Key = DropMenuSelector.KeyCancel Then
            RenderGadget()
            Exit Sub
        End If

        Dim css As List(Of CommandSetting) = commandSelector.DragData
        ' DropData is Nothing only when the drop was on empty space; the dropped commands then
        ' become a new button.
        If commandSelector.DropData Is Nothing Then
            '追加
            AddDragDropCommand(css)

        ElseIf e.Key = CommandDropSelector.KeyAddButtonMenu Then
            ' Inserts a new button before the target.
            Dim index As Integer = gadgetButtonSettings.IndexOf(commandSelector.DropData)

            InsertDragDropCommand(index, css)

        ElseIf e.Key = CommandDropSelector.KeyAddBookmarkMenu Then
            'ブックマークメニューの追加メニュー

            For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In commandSelector.DropData.CommandSettings(0).BookmarkParameter
                ' The commands are appended only to the entry keyed "ルート" of the first command's
                ' BookmarkParameter; if there is none, nothing is added, but the list is still
                ' saved.
                If pair.Key = "ルート" Then
                    For Each cs As CommandSetting In css
                        pair.Value.Add(cs)
                    Next

                    Exit For
                End If
            Next

            EditDragDropCommand(commandSelector.DropData, commandSelector.DropData.CommandSettings)

        ElseIf e.Key = CommandDropSelector.KeyToBookmarkMenuWithAdd Then
            '現在設定されているものにつけたす
            commandSelector.DropData.CommandSettings.AddRange(css)

            ' Existing and dropped commands are merged, then wrapped into one bookmark group.
            EditDragDropCommand(commandSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(commandSelector.DropData.CommandSettings))

        ElseIf e.Key = CommandDropSelector.KeyOverride Then
            '上書き
            If css.Count > 1 Then
                ' Several dropped commands replace the target as one bookmark group; a single one
                ' replaces it directly.
                EditDragDropCommand(commandSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(css))
            Else
                EditDragDropCommand(commandSelector.DropData, css)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Clearing the field stops VisibleContextMenu from counting this popup; WithEvents also
    ''' detaches the handlers.
    ''' </summary>
    Private Sub commandSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles commandSelector.Closed
        commandSelector = Nothing
    End Sub

#End Region

#Region "ファイルドロップ後のキー"

    Private Sub fileSelector_CommandSelected(ByVal sender As Object, ByVal e As Ralletor.OneTouchKeyboard.CommandSelectedEventArgs) Handles fileSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then
            RenderGadget()
            Exit Sub
        End If

        ' Every key except Cancel turns the files into start commands first, even the keys that
        ' use only the raw file list.
        Dim css As New List(Of CommandSetting)

        For Each fileName As String In fileSelector.DragData
            css.Add(CommandSettingFactory.CreateFileNameStartCommand(fileName))
        Next

        If fileSelector.DropData Is Nothing Then
            '追加
            AddDragDropCommand(css)

        ElseIf e.Key = FileDropSelector.KeyAddButtonMenu Then
            Dim index As Integer = gadgetButtonSettings.IndexOf(fileSelector.DropData)

            InsertDragDropCommand(index, css)

        ElseIf e.Key = FileDropSelector.KeyAddBookmarkMenu Then
            'ブックマークメニューの追加メニュー

            For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In fileSelector.DropData.CommandSettings(0).BookmarkParameter
                If pair.Key = "ルート" Then
                    For Each cs As CommandSetting In css
                        pair.Value.Add(cs)
                    Next

                    Exit For
                End If
            Next

            EditDragDropCommand(fileSelector.DropData, fileSelector.DropData.CommandSettings)

        ElseIf e.Key = FileDropSelector.KeyToBookmarkMenuWithAdd Then
            '現在設定されているものにつけたす
            fileSelector.DropData.CommandSettings.AddRange(css)

            EditDragDropCommand(fileSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(fileSelector.DropData.CommandSettings))

        ElseIf e.Key = FileDropSelector.KeyOverride Then
            '上書き
            If css.Count > 1 Then
                EditDragDropCommand(fileSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(css))
            Else
                EditDragDropCommand(fileSelector.DropData, css)
            End If

        ElseIf e.Key = FileDropSelector.KeyShowEdit Then
            ' Opens the editor for the target with the files as drop data.
            Dim index As Integer = gadgetButtonSettings.IndexOf(fileSelector.DropData)
            Dim fileDrop As String = String.Empty
            If fileSelector.DragData.Count > 0 Then
                fileDrop = CommandHelper.ToFileDrop(New List(Of String)(fileSelector.DragData))
            End If

            ShowEditGadgetForm(index, fileDrop)

        ElseIf e.Key = FileDropSelector.KeyParameterExecute Then
            Dim fileDrop As String = String.Empty
            If fileSelector.DragData.Count > 0 Then
                fileDrop = CommandHelper.ToFileDrop(New List(Of String)(fileSelector.DragData))
            End If

            ' Location and DropData are read before Close, because Close raises
            ' fileSelector_Closed, which sets fileSelector to Nothing.
            Dim fileSelectorPosition As Point = fileSelector.Location
            Dim gbs As GadgetButtonSetting = fileSelector.DropData
            ' Runs the target with the files as drop data, at the popup's position converted to
            ' screen coordinates.
            fileSelector.Close()

            ExecuteCommand(gbs, btnGadget.PointToScreen(fileSelectorPosition), fileDrop)
        End If
    End Sub

    ''' <summary>
    ''' See commandSelector_Closed.
    ''' </summary>
    Private Sub fileSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileSelector.Closed
        fileSelector = Nothing
    End Sub

#End Region

#Region "テキストドロップ後のキー"

    Private Sub textSelector_CommandSelected(ByVal sender As Object, ByVal e As Ralletor.OneTouchKeyboard.CommandSelectedEventArgs) Handles textSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then
            RenderGadget()
            Exit Sub
        End If

        Dim css As New List(Of CommandSetting)

        For Each dropText As String In textSelector.DragData
            ' The selected key also decides what kind of text command each line becomes.
            css.Add(TextDropSelector.CreateTextDropCommandSetting(e.Key, dropText))
        Next

        ' A drop on empty space adds a new button, as with the other selectors.
        If textSelector.DropData Is Nothing Then
            '追加
            AddDragDropCommand(css)

        ElseIf e.Key = TextDropSelector.KeyAddButtonClipboardSetTextMenu Then
            Dim index As Integer = gadgetButtonSettings.IndexOf(textSelector.DropData)

            InsertDragDropCommand(index, css)

        ElseIf e.Key = TextDropSelector.KeyAddButtonClipboardPasteMenu Then
            Dim index As Integer = gadgetButtonSettings.IndexOf(textSelector.DropData)

            InsertDragDropCommand(index, css)

        ElseIf e.Key = TextDropSelector.KeyShowEdit Then
            ' As with files, the text lines are passed as drop data to the editor.
            Dim index As Integer = gadgetButtonSettings.IndexOf(textSelector.DropData)

            Dim fileDrop As String = String.Empty
            If textSelector.DragData.Count > 0 Then
                fileDrop = CommandHelper.ToFileDrop(New List(Of String)(textSelector.DragData))
            End If

            ShowEditGadgetForm(index, fileDrop)

        ElseIf e.Key = TextDropSelector.KeyParameterExecute Then
            Dim fileDrop As String = String.Empty
            If textSelector.DragData.Count > 0 Then
                fileDrop = CommandHelper.ToFileDrop(New List(Of String)(textSelector.DragData))
            End If

            ' Read before Close for the same reason as in fileSelector_CommandSelected.
            Dim textSelectorPosition As Point = textSelector.Location
            Dim gbs As GadgetButtonSetting = textSelector.DropData
            textSelector.Close()

            ExecuteCommand(gbs, btnGadget.PointToScreen(textSelectorPosition), fileDrop)
        Else
            'テキスト貼り付け実行
            EditDragDropCommand(textSelector.DropData, css)

        End If
    End Sub

    ''' <summary>
    ''' See commandSelector_Closed.
    ''' </summary>
    Private Sub textSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSelector.Closed
        textSelector = Nothing
    End Sub

#End Region

#Region "シェルドロップ後のキー"

    Private Sub shellSelector_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles shellSelector.CommandSelected
        If e.Key = DropMenuSelector.KeyCancel Then
            RenderGadget()
            Exit Sub
        End If

        Dim css As New List(Of CommandSetting)

        Dim shellItems As List(Of ShellItem) = Nothing
        Try
            shellItems = ShellItem.CreateShellItems(shellSelector.DragData)

            ' The popup's stream is rewound between the two reads, as in btnGadget_DragDrop.
            shellSelector.DragData.Seek(0, SeekOrigin.Begin)
            Dim sendToNames As List(Of String) = ShellItem.ToShellItemDrop(shellSelector.DragData)

            For i As Integer = 0 To shellItems.Count - 1
                Dim dropItem As ShellItem = shellItems(i)

                If File.Exists(dropItem.Path) = True OrElse Directory.Exists(dropItem.Path) = True Then
                    'ファイル
                    css.Add(CommandSettingFactory.CreateFileNameStartCommand(dropItem.Path))
                Else
                    'それ以外のアイテム
                    css.Add(CommandSettingFactory.CreateFileNameStartCommand(dropItem, sendToNames(i)))

                End If
            Next

        Catch ex As Exception
            ' On failure, the items created so far are disposed here, because this path returns
            ' before the disposal at the end of the method.
            css.Clear()

            If shellItems IsNot Nothing Then
                'PIDLを削除
                For Each item As ShellItem In shellItems
                    item.Dispose()
                Next
            End If

            BalloonTip.Show(5000, "コマンドを作成できませんでした", "指定されたファイルを登録することはできません。", ToolTipIcon.None)

            Exit Sub
        End Try

        If shellSelector.DropData Is Nothing Then
            '追加
            AddDragDropCommand(css)

        ElseIf e.Key = ShellDropSelector.KeyAddButtonMenu Then
            Dim index As Integer = gadgetButtonSettings.IndexOf(shellSelector.DropData)

            InsertDragDropCommand(index, css)

        ElseIf e.Key = ShellDropSelector.KeyAddBookmarkMenu Then
            'ブックマークメニューの追加メニュー

            For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In shellSelector.DropData.CommandSettings(0).BookmarkParameter
                If pair.Key = "ルート" Then
                    For Each cs As CommandSetting In css
                        pair.Value.Add(cs)
                    Next

                    Exit For
                End If
            Next

            EditDragDropCommand(shellSelector.DropData, shellSelector.DropData.CommandSettings)

        ElseIf e.Key = ShellDropSelector.KeyToBookmarkMenuWithAdd Then
            '現在設定されているものにつけたす
            shellSelector.DropData.CommandSettings.AddRange(css)

            EditDragDropCommand(shellSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(shellSelector.DropData.CommandSettings))

        ElseIf e.Key = ShellDropSelector.KeyOverride Then
            '上書き
            If css.Count > 1 Then
                EditDragDropCommand(shellSelector.DropData, PluginHelper.CreateBookmarkCommandSettings(css))
            Else
                EditDragDropCommand(shellSelector.DropData, css)
            End If

        ElseIf e.Key = ShellDropSelector.KeyShowEdit Then
            Dim index As Integer = gadgetButtonSettings.IndexOf(shellSelector.DropData)

            Dim fileDrop As String = String.Empty
            ' The editor and direct execution get the items' paths, whether or not they exist on
            ' disk.
            If shellItems.Count > 0 Then
                Dim files As New List(Of String)
                For Each item As ShellItem In shellItems
                    files.Add(item.Path)
                Next
                fileDrop = CommandHelper.ToFileDrop(files)
            End If

            ShowEditGadgetForm(index, fileDrop)

        ElseIf e.Key = ShellDropSelector.KeyParameterExecute Then
            Dim fileDrop As String = String.Empty
            If shellItems.Count > 0 Then
                Dim files As New List(Of String)
                For Each item As ShellItem In shellItems
                    files.Add(item.Path)
                Next
                fileDrop = CommandHelper.ToFileDrop(files)
            End If

            ' Read before Close; Close raises shellSelector_Closed, which sets shellSelector to
            ' Nothing.
            Dim shellSelectorPosition As Point = shellSelector.Location
            Dim gbs As GadgetButtonSetting = shellSelector.DropData
            shellSelector.Close()

            ExecuteCommand(gbs, btnGadget.PointToScreen(shellSelectorPosition), fileDrop)
        End If

        ' Disposal on the normal path, after every branch that uses shellItems has finished.
        If shellItems IsNot Nothing Then
            'PIDLを削除
            For Each item As ShellItem In shellItems
                item.Dispose()
            Next
        End If

    End Sub

    ''' <summary>
    ''' See commandSelector_Closed.
    ''' </summary>
    Private Sub shellSelector_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellSelector.Closed
        shellSelector = Nothing
    End Sub

#End Region

#Region "コマンドドロップ後のキー"

    ''' <summary>
    ''' WithEvents ties the Handles clauses to whatever instance is assigned, so assigning a new
    ''' selector moves the handlers to it.
    ''' </summary>
    Private WithEvents commandSelector As CommandDropSelector(Of GadgetButtonSetting)
    Private WithEvents fileSelector As FileDropSelector(Of GadgetButtonSetting)
    Private WithEvents textSelector As TextDropSelector(Of GadgetButtonSetting)
    Private WithEvents shellSelector As ShellDropSelector(Of GadgetButtonSetting)

    ''' <summary>
    ''' A one-touch drop keeps its command list as it is, even when it holds several commands.
    ''' </summary>
    Private Sub AddDragDropOneTouch(ByVal commandSettings As List(Of CommandSetting))
        Dim gbs As New GadgetButtonSetting
        gbs.CommandSettings = commandSettings

        gadgetButtonSettings.Add(gbs)
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

    ''' <summary>
    ''' Command, file, text and shell drops with several commands are wrapped into one bookmark
    ''' group; a single command is used directly.
    ''' </summary>
    Private Sub AddDragDropCommand(ByVal commandSettings As List(Of CommandSetting))
        Dim gbs As New GadgetButtonSetting
        If commandSettings.Count = 1 Then
            gbs.CommandSettings = commandSettings
        Else
            gbs.CommandSettings = PluginHelper.CreateBookmarkCommandSettings(commandSettings)
        End If

        gadgetButtonSettings.Add(gbs)
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub InsertDragDropOneTouch(ByVal index As Integer, ByVal commandSettings As List(Of CommandSetting))
        Dim gbs As New GadgetButtonSetting
        gbs.CommandSettings = commandSettings

        ' Insert places the new button before index, so the target button moves right.
        gadgetButtonSettings.Insert(index, gbs)
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub InsertDragDropCommand(ByVal index As Integer, ByVal commandSettings As List(Of CommandSetting))
        Dim gbs As New GadgetButtonSetting
        If commandSettings.Count = 1 Then
            gbs.CommandSettings = commandSettings
        Else
            gbs.CommandSettings = PluginHelper.CreateBookmarkCommandSettings(commandSettings)
        End If

        gadgetButtonSettings.Insert(index, gbs)
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

    ''' <summary>
    ''' The settings screen is closed before the button is changed.
    ''' </summary>
    Private Sub EditDragDropCommand(ByVal gbs As GadgetButtonSetting, ByVal commandSettings As List(Of CommandSetting))
        '設定画面を閉じる
        CloseSettingGadget()

        gbs.CommandSettings = commandSettings
        ' The whole list is serialized, so gbs must be an element of gadgetButtonSettings for the
        ' change to be saved.
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

#End Region

#End Region

#Region "コンテキストメニューの項目クリック"

    Dim menuButtonIndex As Integer

    Private Sub GadgetContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GadgetContextMenu.Opening
        ' The index is captured when the menu opens, because the cursor moves while an item is
        ' chosen; Edit and Delete act on this saved index.
        menuButtonIndex = IndexOfButton(Me.PointToClient(MousePosition))
        If menuButtonIndex = -1 Then
            編集ToolStripMenuItem.Visible = False
            削除ToolStripMenuItem.Visible = False
        Else
            編集ToolStripMenuItem.Visible = True
            削除ToolStripMenuItem.Visible = True
        End If

        GadgetHelper.AllowScreenArea(Me.GadgetContextMenu)
    End Sub

    Private Sub 追加ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 追加ToolStripMenuItem.Click
        ShowAddGadgetForm()
    End Sub

    Private Sub 編集ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 編集ToolStripMenuItem.Click
        ShowEditGadgetForm(menuButtonIndex)
    End Sub

    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        ' Removes the button under the cursor at the moment the menu opened.
        gadgetButtonSettings.RemoveAt(menuButtonIndex)
        Setting(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(gadgetButtonSettings)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub 小ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 小ToolStripMenuItem.Click
        ' Clears every size check first so only the new size stays checked.
        ClearButtonSize()
        SetButtonSize(ButtonSizeS)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub 中ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 中ToolStripMenuItem.Click
        ClearButtonSize()
        SetButtonSize(ButtonSizeM)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub 大ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 大ToolStripMenuItem.Click
        ClearButtonSize()
        SetButtonSize(ButtonSizeL)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub 特大ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 特大ToolStripMenuItem.Click
        ClearButtonSize()
        SetButtonSize(ButtonSizeX)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub ボタン名を表示ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ボタン名を表示ToolStripMenuItem.Click
        ' Passes the opposite of the current value, switching captions on or off.
        SetButtonName(showButtonName = False)

        UpdateSettingGadget(Setting)
    End Sub

    Private Sub ボタン名にパラメーターのみ表示するToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ボタン名にパラメーターのみ表示するToolStripMenuItem.Click
        ' Switches the parameter-only caption mode the same way.
        SetParameterOnly(showParameterOnly = False)

        UpdateSettingGadget(Setting)
    End Sub

#End Region

End Class
End Namespace
