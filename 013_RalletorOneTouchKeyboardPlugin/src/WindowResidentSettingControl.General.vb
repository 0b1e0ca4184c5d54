' Moves the window-resident settings between the string dictionary `Setting` (keyed by
' `WindowResidentSettingKey`) and the controls of a category-paged settings control. The Load
' handler fills each control from its stored string, or from a default when the key is missing;
' some defaults depend on the Windows version check. `UpdateParameter` later writes the controls
' back as strings. Check boxes round-trip through `Boolean.ToString` and `Boolean.Parse`, track
' bars through `ToString` and `Integer.Parse`, and combos through their displayed `Text`. The
' owner-drawn `lsbCategory` list picks which of seven panels is visible, and the custom section is
' handed off to the `SetCustom…`/`SetSettingFrom…` helpers.
Imports Ralletor.OneTouchKeyboard.Native

''' <summary>
''' WindowResidentのユーザーコントロールです。
''' </summary>
Partial Public Class WindowResidentSettingControl : Inherits ResidentSettingControl

#Region " General Method "
    ''' <summary>
    ''' パラメータを更新します。
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        ' Combo choices are stored as their display text, not their index. Any string compared or
        ' defaulted elsewhere, such as the snap markers or the Load defaults, must match the item
        ' text exactly.
        Me.Setting.Item(WindowResidentSettingKey.GClick) = Me.GcmbClick.Text
        Me.Setting.Item(WindowResidentSettingKey.GShiftClick) = Me.GcmbShiftClick.Text

        ' `Select Case True` runs the first branch whose radio is checked. If none of the three is
        ' checked, no `SSnap` value is written and every snap entry keeps what `Setting` already
        ' held.
        Select Case True
            Case Me.SrdbDisable.Checked
                ' Only the mode marker is written here. The edge, corner and shift entries stay at
                ' their previous values in `Setting`, so Load still fills those combos from them.
                Me.Setting.Item(WindowResidentSettingKey.SSnap) = "無効"
            Case Me.SrdbWindowSnap.Checked
                ' This marker and the `カスタム` marker below must match the `Case` labels in the Load
                ' handler; any other stored string loads as disabled.
                Me.Setting.Item(WindowResidentSettingKey.SSnap) = "Window"
                ' Window mode writes the four edges and four shift edges but not the corners. A
                ' corner value stored under custom mode therefore survives a switch to Window mode
                ' and back.
                Me.Setting.Item(WindowResidentSettingKey.SLeft) = Me.ScmbLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SRight) = Me.ScmbRight.Text
                Me.Setting.Item(WindowResidentSettingKey.STop) = Me.ScmbTop.Text
                Me.Setting.Item(WindowResidentSettingKey.SBottom) = Me.ScmbBottom.Text

                Me.Setting.Item(WindowResidentSettingKey.SShiftLeft) = Me.ScmbShiftLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftRight) = Me.ScmbShiftRight.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftTop) = Me.ScmbShiftTop.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftBottom) = Me.ScmbShiftBottom.Text
            Case Me.SrdbCustom.Checked
                Me.Setting.Item(WindowResidentSettingKey.SSnap) = "カスタム"
                Me.Setting.Item(WindowResidentSettingKey.SLeft) = Me.ScmbLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SRight) = Me.ScmbRight.Text
                Me.Setting.Item(WindowResidentSettingKey.STop) = Me.ScmbTop.Text
                Me.Setting.Item(WindowResidentSettingKey.SBottom) = Me.ScmbBottom.Text
                ' The four corner entries and their shift variants are written only in custom
                ' mode.
                Me.Setting.Item(WindowResidentSettingKey.STopLeft) = Me.ScmbTopLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.STopRight) = Me.ScmbTopRight.Text
                Me.Setting.Item(WindowResidentSettingKey.SBottomLeft) = Me.ScmbBottomLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SBottomRight) = Me.ScmbBottomRight.Text

                Me.Setting.Item(WindowResidentSettingKey.SShiftLeft) = Me.ScmbShiftLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftRight) = Me.ScmbShiftRight.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftTop) = Me.ScmbShiftTop.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftBottom) = Me.ScmbShiftBottom.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftTopLeft) = Me.ScmbShiftTopLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftTopRight) = Me.ScmbShiftTopRight.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftBottomLeft) = Me.ScmbShiftBottomLeft.Text
                Me.Setting.Item(WindowResidentSettingKey.SShiftBottomRight) = Me.ScmbShiftBottomRight.Text
        End Select

        ' `Checked.ToString` produces "True" or "False", which is the form `Boolean.Parse` in the
        ' Load handler accepts.
        Me.Setting.Item(WindowResidentSettingKey.BEnable) = Me.BchkEnable.Checked.ToString
        Me.Setting.Item(WindowResidentSettingKey.BHeight) = Me.BcmbHeight.Text
        Me.Setting.Item(WindowResidentSettingKey.BWidth) = Me.BcmbWidth.Text
        Me.Setting.Item(WindowResidentSettingKey.BShiftHeight) = Me.BcmbShiftHeight.Text
        Me.Setting.Item(WindowResidentSettingKey.BShiftWidth) = Me.BcmbShiftWidth.Text

        Me.Setting.Item(WindowResidentSettingKey.MEnable) = Me.MchkEnable.Checked.ToString
        ' The track bar position is stored as a decimal string. When it is read back, the parsed
        ' number must lie within the bar's Minimum and Maximum, or assigning `Value` throws.
        Me.Setting.Item(WindowResidentSettingKey.MAlpha) = Me.MTrbAlpha.Value.ToString
        Me.Setting.Item(WindowResidentSettingKey.MShiftEnable) = Me.MchkShiftEnable.Checked.ToString
        Me.Setting.Item(WindowResidentSettingKey.MShiftAlpha) = Me.MtrbShiftAlpha.Value.ToString

        Me.Setting.Item(WindowResidentSettingKey.DEnable) = Me.DchkEnable.Checked.ToString
        Me.Setting.Item(WindowResidentSettingKey.DCaption) = Me.DcmbCaption.Text
        Me.Setting.Item(WindowResidentSettingKey.DLeft) = Me.DcmbLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DRight) = Me.DcmbRight.Text
        Me.Setting.Item(WindowResidentSettingKey.DTop) = Me.DcmbTop.Text
        Me.Setting.Item(WindowResidentSettingKey.DBottom) = Me.DcmbBottom.Text
        Me.Setting.Item(WindowResidentSettingKey.DTopLeft) = Me.DcmbTopLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DTopRight) = Me.DcmbTopRight.Text
        Me.Setting.Item(WindowResidentSettingKey.DBottomLeft) = Me.DcmbBottomLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DBottomRight) = Me.DcmbBottomRight.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftCaption) = Me.DcmbShiftCaption.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftLeft) = Me.DcmbShiftLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftRight) = Me.DcmbShiftRight.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftTop) = Me.DcmbShiftTop.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftBottom) = Me.DcmbShiftBottom.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftTopLeft) = Me.DcmbShiftTopLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftTopRight) = Me.DcmbShiftTopRight.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftBottomLeft) = Me.DcmbShiftBottomLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.DShiftBottomRight) = Me.DcmbShiftBottomRight.Text

        Me.Setting.Item(WindowResidentSettingKey.TEnable) = Me.TchkEnable.Checked.ToString
        Me.Setting.Item(WindowResidentSettingKey.TUp) = Me.TcmbUp.Text
        Me.Setting.Item(WindowResidentSettingKey.TDown) = Me.TcmbDown.Text
        Me.Setting.Item(WindowResidentSettingKey.TLeft) = Me.TcmbLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.TRight) = Me.TcmbRight.Text
        Me.Setting.Item(WindowResidentSettingKey.TShiftUp) = Me.TcmbShiftUp.Text
        Me.Setting.Item(WindowResidentSettingKey.TShiftDown) = Me.TcmbShiftDown.Text
        Me.Setting.Item(WindowResidentSettingKey.TShiftLeft) = Me.TcmbShiftLeft.Text
        Me.Setting.Item(WindowResidentSettingKey.TShiftRight) = Me.TcmbShiftRight.Text

        ' The selected index of `CcmbCustomNo` tells which custom entry the on-screen custom
        ' controls belong to. It is passed before `SetSettingFromCustomValue` writes the custom
        ' values into `Setting`.
        SetSettingFromCustomControl(Me.CcmbCustomNo.SelectedIndex)
        SetSettingFromCustomValue()

    End Sub

    ''' <summary>
    ''' パラメータに不正がある場合にエラーメッセージを返します。
    ''' </summary>
    ''' <returns>エラーメッセージを返します。</returns>
    Public Overrides Function ValidateMessage() As String
        ' Always returns an empty message, so this control reports no validation error and every
        ' value is stored exactly as shown in its control.
        Return String.Empty
    End Function
#End Region

    ''' <summary>
    ''' フォームのロード時の処理です。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたコントロールを表す<see cref="System.Object"/></param>
    ''' <param name="e">イベントのデータを格納している<see cref="System.EventArgs"/></param>
    Private Sub WindowResidentSettingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' On XP the "ウィンドウを切り替える" action is removed in two places: from the shared `comboItems`
        ' array and from the `Items` of each listed combo. Both removals are no-ops when the item
        ' is absent.
        If CommandHelper.IsWindowsXP() Then
            ' Building a new list copies the array, so the removal below changes only `comboItems`
            ' and leaves `comboItemObject` intact.
            Dim items As New List(Of String)(comboItemObject)
            items.Remove("ウィンドウを切り替える")
            comboItems = items.ToArray
            ' This list holds the snap, double-click and title combos. The General and stretch
            ' combos are not in it and keep their items unchanged.
            Dim widgets() As ComboBox = {Me.ScmbShiftBottomRight, Me.ScmbShiftBottom, Me.ScmbShiftBottomLeft, _
                                         Me.ScmbShiftRight, Me.ScmbShiftLeft, Me.ScmbShiftTop, Me.ScmbShiftTopLeft, Me.ScmbShiftTopRight, _
                                         Me.ScmbBottomRight, Me.ScmbBottom, Me.ScmbBottomLeft, _
                                         Me.ScmbRight, Me.ScmbLeft, Me.ScmbTop, Me.ScmbTopLeft, Me.ScmbTopRight, _
                                         Me.DcmbShiftCaption, Me.DcmbShiftBottomRight, Me.DcmbShiftBottom, Me.DcmbShiftBottomLeft, _
                                         Me.DcmbShiftRight, Me.DcmbShiftLeft, Me.DcmbShiftTop, Me.DcmbShiftTopLeft, Me.DcmbShiftTopRight, _
                                         Me.DcmbCaption, Me.DcmbBottomRight, Me.DcmbBottom, Me.DcmbBottomLeft, _
                                         Me.DcmbRight, Me.DcmbLeft, Me.DcmbTop, Me.DcmbTopLeft, Me.DcmbTopRight, _
                                         Me.TcmbShiftRight, Me.TcmbShiftLeft, Me.TcmbShiftDown, Me.TcmbShiftUp, _
                                         Me.TcmbRight, Me.TcmbLeft, Me.TcmbDown, Me.TcmbUp}
            For Each widget As ComboBox In widgets
                widget.Items.Remove("ウィンドウを切り替える")
            Next
        Else
            ' On other versions `comboItems` refers to the same array as `comboItemObject`, with
            ' no copy.
            comboItems = comboItemObject
        End If

        '■General
        If Me.Setting.ContainsKey(WindowResidentSettingKey.GClick) Then
            ' Each setting from here on follows one pattern: use the stored string when the key
            ' exists, otherwise assign a fixed default. A saved value always wins over the
            ' default.
            Me.GcmbClick.Text = Me.Setting.Item(WindowResidentSettingKey.GClick)
        Else
            Me.GcmbClick.Text = "変更前のサイズに戻す"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.GShiftClick) Then
            Me.GcmbShiftClick.Text = Me.Setting.Item(WindowResidentSettingKey.GShiftClick)
        Else
            Me.GcmbShiftClick.Text = "そのまま"
        End If

        '■Snap
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SSnap) Then
            ' An unrecognised stored marker, such as an empty string, falls to `Case Else` and
            ' loads as disabled.
            Select Case Me.Setting.Item(WindowResidentSettingKey.SSnap)
                Case "Window" : Me.SrdbWindowSnap.Checked = True
                Case "カスタム" : Me.SrdbCustom.Checked = True
                Case Else : Me.SrdbDisable.Checked = True
            End Select

        Else
            ' When no snap mode has been stored, Windows 7 or later starts with snapping disabled;
            ' older versions start in Window mode.
            If CommandHelper.IsWindows7Over() Then
                Me.SrdbDisable.Checked = True
            Else
                Me.SrdbWindowSnap.Checked = True
            End If
        End If

        ' The corner combos are loaded whatever the snap mode, so their values are in place if the
        ' user switches to custom mode.
        If Me.Setting.ContainsKey(WindowResidentSettingKey.STopLeft) Then
            Me.ScmbTopLeft.Text = Me.Setting.Item(WindowResidentSettingKey.STopLeft)
        Else
            Me.ScmbTopLeft.Text = "左上側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.STop) Then
            Me.ScmbTop.Text = Me.Setting.Item(WindowResidentSettingKey.STop)
        Else
            Me.ScmbTop.Text = "上側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.STopRight) Then
            Me.ScmbTopRight.Text = Me.Setting.Item(WindowResidentSettingKey.STopRight)
        Else
            Me.ScmbTopRight.Text = "右上側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.SLeft) Then
            Me.ScmbLeft.Text = Me.Setting.Item(WindowResidentSettingKey.SLeft)
        Else
            Me.ScmbLeft.Text = "左側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SRight) Then
            Me.ScmbRight.Text = Me.Setting.Item(WindowResidentSettingKey.SRight)
        Else
            Me.ScmbRight.Text = "右側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.SBottomLeft) Then
            Me.ScmbBottomLeft.Text = Me.Setting.Item(WindowResidentSettingKey.SBottomLeft)
        Else
            Me.ScmbBottomLeft.Text = "左下側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SBottom) Then
            Me.ScmbBottom.Text = Me.Setting.Item(WindowResidentSettingKey.SBottom)
        Else
            Me.ScmbBottom.Text = "下側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SBottomRight) Then
            Me.ScmbBottomRight.Text = Me.Setting.Item(WindowResidentSettingKey.SBottomRight)
        Else
            Me.ScmbBottomRight.Text = "右下側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftTopLeft) Then
            Me.ScmbShiftTopLeft.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftTopLeft)
        Else
            Me.ScmbShiftTopLeft.Text = "左上側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftTop) Then
            Me.ScmbShiftTop.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftTop)
        Else
            Me.ScmbShiftTop.Text = "上側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftTopRight) Then
            Me.ScmbShiftTopRight.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftTopRight)
        Else
            Me.ScmbShiftTopRight.Text = "右上側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftLeft) Then
            Me.ScmbShiftLeft.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftLeft)
        Else
            Me.ScmbShiftLeft.Text = "左側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftRight) Then
            Me.ScmbShiftRight.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftRight)
        Else
            Me.ScmbShiftRight.Text = "右側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftBottomLeft) Then
            Me.ScmbShiftBottomLeft.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftBottomLeft)
        Else
            Me.ScmbShiftBottomLeft.Text = "左下側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftBottom) Then
            Me.ScmbShiftBottom.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftBottom)
        Else
            Me.ScmbShiftBottom.Text = "下側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.SShiftBottomRight) Then
            Me.ScmbShiftBottomRight.Text = Me.Setting.Item(WindowResidentSettingKey.SShiftBottomRight)
        Else
            Me.ScmbShiftBottomRight.Text = "右下側"
        End If


        '■Stretch
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BEnable) Then
            ' `Boolean.Parse` accepts "True" or "False" in any letter case and throws
            ' `FormatException` on anything else. A corrupted stored value stops the rest of Load.
            Me.BchkEnable.Checked = Boolean.Parse(Me.Setting.Item(WindowResidentSettingKey.BEnable))
        Else
            Me.BchkEnable.Checked = True
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BHeight) Then
            Me.BcmbHeight.Text = Me.Setting.Item(WindowResidentSettingKey.BHeight)
        Else
            ' The default height depends on the version: "そのまま" on Windows 7 or later, and
            ' "高さを画面に合わせる" on older versions. The width default is the same on every version.
            If CommandHelper.IsWindows7Over() Then
                Me.BcmbHeight.Text = "そのまま"
            Else
                Me.BcmbHeight.Text = "高さを画面に合わせる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BWidth) Then
            Me.BcmbWidth.Text = Me.Setting.Item(WindowResidentSettingKey.BWidth)
        Else
            Me.BcmbWidth.Text = "幅を画面に合わせる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BShiftHeight) Then
            Me.BcmbShiftHeight.Text = Me.Setting.Item(WindowResidentSettingKey.BShiftHeight)
        Else
            ' The shift height default also depends on the version, while the shift width below
            ' always defaults to "全体に広げる".
            If CommandHelper.IsWindows7Over() Then
                Me.BcmbShiftHeight.Text = "そのまま"
            Else
                Me.BcmbShiftHeight.Text = "全体に広げる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.BShiftWidth) Then
            Me.BcmbShiftWidth.Text = Me.Setting.Item(WindowResidentSettingKey.BShiftWidth)
        Else
            Me.BcmbShiftWidth.Text = "全体に広げる"
        End If

        '■Move
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MEnable) Then
            ' Move is off by default for both the plain and the shift variant, unlike stretch,
            ' double-click and title, which default to on.
            Me.MchkEnable.Checked = Boolean.Parse(Me.Setting.Item(WindowResidentSettingKey.MEnable))
        Else
            Me.MchkEnable.Checked = False
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MAlpha) Then
            ' Stored text must parse as an integer. With no stored value the bar starts at 128;
            ' for example, an empty stored string makes `Integer.Parse` throw rather than fall
            ' back to 128.
            Me.MTrbAlpha.Value = Integer.Parse(Me.Setting.Item(WindowResidentSettingKey.MAlpha))
        Else
            Me.MTrbAlpha.Value = 128
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MShiftEnable) Then
            Me.MchkShiftEnable.Checked = Boolean.Parse(Me.Setting.Item(WindowResidentSettingKey.MShiftEnable))
        Else
            Me.MchkShiftEnable.Checked = False
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.MShiftAlpha) Then
            Me.MtrbShiftAlpha.Value = Integer.Parse(Me.Setting.Item(WindowResidentSettingKey.MShiftAlpha))
        Else
            Me.MtrbShiftAlpha.Value = 128
        End If

        '■Double
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DEnable) Then
            Me.DchkEnable.Checked = Boolean.Parse(Me.Setting.Item(WindowResidentSettingKey.DEnable))
        Else
            Me.DchkEnable.Checked = True
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DCaption) Then
            Me.DcmbCaption.Text = Me.Setting.Item(WindowResidentSettingKey.DCaption)
        Else
            Me.DcmbCaption.Text = "全体に広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DTopLeft) Then
            Me.DcmbTopLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DTopLeft)
        Else
            Me.DcmbTopLeft.Text = "左上端まで広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DTop) Then
            Me.DcmbTop.Text = Me.Setting.Item(WindowResidentSettingKey.DTop)
        Else
            ' On Windows 7 or later, top and bottom double-click default to "そのまま"; older versions
            ' expand to that edge instead.
            If CommandHelper.IsWindows7Over() Then
                Me.DcmbTop.Text = "そのまま"
            Else
                Me.DcmbTop.Text = "上端まで広げる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DTopRight) Then
            Me.DcmbTopRight.Text = Me.Setting.Item(WindowResidentSettingKey.DTopRight)
        Else
            Me.DcmbTopRight.Text = "右上端まで広げる"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.DLeft) Then
            Me.DcmbLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DLeft)
        Else
            Me.DcmbLeft.Text = "左端まで広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DRight) Then
            Me.DcmbRight.Text = Me.Setting.Item(WindowResidentSettingKey.DRight)
        Else
            Me.DcmbRight.Text = "右端まで広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DBottomLeft) Then
            Me.DcmbBottomLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DBottomLeft)
        Else
            Me.DcmbBottomLeft.Text = "左下端まで広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DBottom) Then
            Me.DcmbBottom.Text = Me.Setting.Item(WindowResidentSettingKey.DBottom)
        Else
            If CommandHelper.IsWindows7Over() Then
                Me.DcmbBottom.Text = "そのまま"
            Else
                Me.DcmbBottom.Text = "下端まで広げる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DBottomRight) Then
            Me.DcmbBottomRight.Text = Me.Setting.Item(WindowResidentSettingKey.DBottomRight)
        Else
            Me.DcmbBottomRight.Text = "右下端まで広げる"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftCaption) Then
            Me.DcmbShiftCaption.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftCaption)
        Else
            Me.DcmbShiftCaption.Text = "最大化"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftTopLeft) Then
            Me.DcmbShiftTopLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftTopLeft)
        Else
            Me.DcmbShiftTopLeft.Text = "全体に広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftTop) Then
            Me.DcmbShiftTop.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftTop)
        Else
            ' The shift top and shift bottom defaults depend on the version in the same way. Older
            ' versions fit the height to the screen instead of leaving the window as it is.
            If CommandHelper.IsWindows7Over() Then
                Me.DcmbShiftTop.Text = "そのまま"
            Else
                Me.DcmbShiftTop.Text = "高さを画面に合わせる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftTopRight) Then
            Me.DcmbShiftTopRight.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftTopRight)
        Else
            Me.DcmbShiftTopRight.Text = "全体に広げる"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftLeft) Then
            Me.DcmbShiftLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftLeft)
        Else
            Me.DcmbShiftLeft.Text = "幅を画面に合わせる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftRight) Then
            Me.DcmbShiftRight.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftRight)
        Else
            Me.DcmbShiftRight.Text = "幅を画面に合わせる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftBottomLeft) Then
            Me.DcmbShiftBottomLeft.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftBottomLeft)
        Else
            Me.DcmbShiftBottomLeft.Text = "全体に広げる"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftBottom) Then
            Me.DcmbShiftBottom.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftBottom)
        Else
            If CommandHelper.IsWindows7Over() Then
                Me.DcmbShiftBottom.Text = "そのまま"
            Else
                Me.DcmbShiftBottom.Text = "高さを画面に合わせる"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.DShiftBottomRight) Then
            Me.DcmbShiftBottomRight.Text = Me.Setting.Item(WindowResidentSettingKey.DShiftBottomRight)
        Else
            Me.DcmbShiftBottomRight.Text = "全体に広げる"
        End If

        '■Title
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TEnable) Then
            Me.TchkEnable.Checked = Boolean.Parse(Me.Setting.Item(WindowResidentSettingKey.TEnable))
        Else
            Me.TchkEnable.Checked = True
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TUp) Then
            Me.TcmbUp.Text = Me.Setting.Item(WindowResidentSettingKey.TUp)
        Else
            Me.TcmbUp.Text = "最大化"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TDown) Then
            Me.TcmbDown.Text = Me.Setting.Item(WindowResidentSettingKey.TDown)
        Else
            ' The XP default avoids "ウィンドウを切り替える", which the XP branch above removed from these
            ' combos. A stored value of that text is still assigned unchanged.
            If CommandHelper.IsWindowsXP Then
                Me.TcmbDown.Text = "次のウィンドウをアクティブ"
            Else
                Me.TcmbDown.Text = "ウィンドウを切り替える"
            End If
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TLeft) Then
            Me.TcmbLeft.Text = Me.Setting.Item(WindowResidentSettingKey.TLeft)
        Else
            Me.TcmbLeft.Text = "左側"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TRight) Then
            Me.TcmbRight.Text = Me.Setting.Item(WindowResidentSettingKey.TRight)
        Else
            Me.TcmbRight.Text = "右側"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.TShiftUp) Then
            Me.TcmbShiftUp.Text = Me.Setting.Item(WindowResidentSettingKey.TShiftUp)
        Else
            ' With Shift held, the title-bar up and down actions default to opacity changes, and
            ' left and right to moving between monitors.
            Me.TcmbShiftUp.Text = "不透明"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TShiftDown) Then
            Me.TcmbShiftDown.Text = Me.Setting.Item(WindowResidentSettingKey.TShiftDown)
        Else
            Me.TcmbShiftDown.Text = "透明"
        End If

        If Me.Setting.ContainsKey(WindowResidentSettingKey.TShiftLeft) Then
            Me.TcmbShiftLeft.Text = Me.Setting.Item(WindowResidentSettingKey.TShiftLeft)
        Else
            Me.TcmbShiftLeft.Text = "前のモニターに表示"
        End If
        If Me.Setting.ContainsKey(WindowResidentSettingKey.TShiftRight) Then
            Me.TcmbShiftRight.Text = Me.Setting.Item(WindowResidentSettingKey.TShiftRight)
        Else
            Me.TcmbShiftRight.Text = "次のモニターに表示"
        End If

        'カスタム
        SetCustomValueFromSetting()
        ' Assigning `SelectedIndex = 0` needs at least one item in `CcmbCustomNo`; an empty combo
        ' throws `ArgumentOutOfRangeException` here. Entry 0 is then loaded into the custom
        ' controls.
        Me.CcmbCustomNo.SelectedIndex = 0
        SetCustomControlFromSetting(0)
        ' The last-window labels start empty; nothing in the Load handler fills them.
        Me.ClblLastWindowText.Text = String.Empty
        Me.ClblLastWindowSize.Text = String.Empty

        ' `lsbCategory` starts with no selection, so setting index 0 raises
        ' `SelectedIndexChanged`. That handler shows `pnlGeneral` and hides the other six panels.
        Me.lsbCategory.SelectedIndex = 0

        ' グレーアウト設定
        UpdateBorderControlState()
        UpdateMoveConrolState()
        UpdateMoveShiftConrolState()
        UpdateDoubleClickControlState()
        UpdateMouseWheelControlState()

    End Sub

    ''' <summary>
    ''' 項目を描画します。
    ''' </summary>
    Private Sub lsbCategory_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lsbCategory.DrawItem

        ' `DrawItem` can arrive with index -1, for example when the list is empty, and there is no
        ' item text to draw then.
        If e.Index = -1 Then
            Exit Sub
        End If

        Dim _ListBox As ListBox = CType(sender, ListBox)

        ' The whole item area is first painted with the list's own back color, which erases any
        ' earlier highlight before the selected state is drawn again.
        Using _Brush As SolidBrush = New SolidBrush(_ListBox.BackColor)
            e.Graphics.FillRectangle(_Brush, e.Bounds)

            If (e.State And DrawItemState.Selected) <> DrawItemState.None Then

                ' The highlight spans the full list width and the item height rather than
                ' `e.Bounds`, so the selected row's color fills the whole width of the list.
                Dim _Rectangle As New Rectangle(e.Bounds.X, e.Bounds.Y, _ListBox.Width, _ListBox.GetItemHeight(e.Index))
                Using _HighlightBrush As SolidBrush = New SolidBrush(SystemColors.Highlight)
                    e.Graphics.FillRectangle(_HighlightBrush, _Rectangle)
                End Using
                e.DrawFocusRectangle()
            End If

            ' The selected item is drawn in highlight text color over the highlight brush; every
            ' other item uses the normal window text color.
            Dim col As Color = If(Convert.ToBoolean(e.State And DrawItemState.Selected),
                          SystemColors.HighlightText, SystemColors.WindowText)
            ' The text is centred vertically within the item bounds, using the event's font; no
            ' horizontal alignment flag is set.
            TextRenderer.DrawText(e.Graphics, _ListBox.Items(e.Index).ToString(), e.Font, e.Bounds, col, TextFormatFlags.VerticalCenter)
        End Using

    End Sub

    ''' <summary>
    ''' サイズが変更された場合の処理です。
    ''' </summary>
    Private Sub lsbCategory_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbCategory.SizeChanged
        ' The highlight width comes from `_ListBox.Width`, so after a resize the whole list is
        ' repainted to redraw highlights at the new width.
        Me.lsbCategory.Invalidate()
    End Sub

    ''' <summary>
    ''' 選択された項目が更新されたときの処理です。
    ''' </summary>
    Private Sub lsbCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbCategory.SelectedIndexChanged
        ' Each panel is visible only when its index matches, so exactly one of the seven panels
        ' shows for indexes 0 to 6 and none for -1. The list items must stay in this order.
        Me.pnlGeneral.Visible = Me.lsbCategory.SelectedIndex = 0
        Me.pnlSnap.Visible = Me.lsbCategory.SelectedIndex = 1
        Me.pnlBorderStretch.Visible = Me.lsbCategory.SelectedIndex = 2
        Me.pnlMove.Visible = Me.lsbCategory.SelectedIndex = 3
        Me.pnlBorderDoubleClick.Visible = Me.lsbCategory.SelectedIndex = 4
        Me.pnlTitle.Visible = Me.lsbCategory.SelectedIndex = 5
        Me.pnlCustom.Visible = Me.lsbCategory.SelectedIndex = 6
    End Sub

    ''' <summary>
    ''' この機能の使用内容が変更されたときの処理です。
    ''' </summary>
    Private Sub SrdbDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SrdbDisable.CheckedChanged

        ' Only the change to checked is handled here. It disables both layout panels, the shift
        ' label and both copy buttons; when this radio becomes unchecked, this method re-enables
        ' nothing.
        If Me.SrdbDisable.Checked Then
            Me.STableLayoutPanel1.Enabled = False
            Me.SlblShift.Enabled = False
            Me.STableLayoutPanel2.Enabled = False
            Me.SbtnCopyToBottom.Enabled = False
            Me.SbtnCopyToTop.Enabled = False
        End If
    End Sub

End Class
