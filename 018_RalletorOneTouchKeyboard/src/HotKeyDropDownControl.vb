' A drop-down editor lets the user pick one trigger for a command, from keyboard, mouse or
' joystick input, and reports the choice through SelectedHotKey. The caller sets KeyboardType and
' the Hot* properties, calls InitDropDown to copy them into the child controls and radio buttons,
' then calls Show to display this control inside a ContextMenuForm. While the joystick category is
' chosen and the device answered, timJoy polls it and keeps the last captured button or axis end
' in joyNum and joyPos. OK or Enter first clears every Hot* property and then writes back only the
' fields of the chosen category and mode. It then raises SelectedHotKey and hides the form.
Imports Ralletor.OneTouchKeyboard.Common
Imports Ralletor.OneTouchKeyboard.Form
Imports Ralletor.Runtime.InteropServices

Public Class HotKeyDropDownControl

    ''' <summary>
    ''' Raised from btnOK_Click after the Hot* properties hold the new selection, so handlers can
    ''' read them directly.
    ''' </summary>
    Public Event SelectedHotKey As EventHandler
    Protected Sub OnSelectedHotKey(ByVal e As EventArgs)
        RaiseEvent SelectedHotKey(Me, e)
    End Sub

    ''' <summary>
    ''' WithEvents so that the form's VisibleChanged updates App.HotJoyEditing; Show places this
    ''' control inside it.
    ''' </summary>
    Private WithEvents _contextMenuForm As New ContextMenuForm

    ''' <summary>
    ''' キーボードタイプを取得または設定します。
    ''' </summary>
    Public Property KeyboardType As KeyboardType

    ''' <summary>
    ''' ホットキーのキーを取得または設定します。
    ''' </summary>
    Public Property HotKey As Keys

    ''' <summary>
    ''' ホットキーの Win キーが押されている状態かどうかを取得または設定します。
    ''' </summary>
    Public Property HotKeyWin As Boolean

    ''' <summary>
    ''' 2 度押しするホットキーの修飾キーを取得または設定します。
    ''' </summary>
    Public Property HotDoubleKey As Keys

    ''' <summary>
    ''' マウスを移動することでコマンドを実行する範囲を取得または設定します。
    ''' </summary>
    Public Property HotSpot As MouseCorner

    ''' <summary>
    ''' マウスをクリックすることでコマンドを実行するボタンを取得または設定します。
    ''' </summary>
    Public Property HotMouseButton As MouseButtons

    ''' <summary>
    ''' マウスホイールを画面端で回転することでコマンドを実行する回転方向を取得または設定します。
    ''' </summary>
    Public Property HotScreenLineMouseWheel As MouseWheelDirection

    ''' <summary>
    ''' 画面端でマウスをクリックすることでコマンドを実行するボタンを取得または設定します。
    ''' </summary>
    Public Property HotScreenLineMouseButton As MouseButtons

    ''' <summary>
    ''' マウスホイールや画面端でマウスをクリックすることでコマンドを実行する画面端の場所を取得または設定します。
    ''' </summary>
    Public Property HotScreenLine As ScreenLine

    ''' <summary>
    ''' ジョイスティックのホットキーを取得または設定します。
    ''' </summary>
    Public Property HotJoyNum As Integer

    ''' <summary>
    ''' ジョイスティックの十字キーのホットキーを取得または設定します。
    ''' </summary>
    Public Property HotJoyPos As Integer

    ''' <summary>
    ''' ジョイスティックのホットキーがオンかオフかを取得または設定します。
    ''' </summary>
    Public Property HotJoyState As NativeMethodManaged.JoyButtonState

    ''' <summary>
    ''' 前回設定されたホットキーがシングルキーかどうかを取得します。
    ''' </summary>
    Public ReadOnly Property IsHotSingleKey As Boolean
        Get
            ' A single key is a non-None key with no Win flag and no modifier bits. Masking with
            ' Keys.KeyCode strips Shift, Control and Alt, so Keys.F5 passes, while Keys.Control Or
            ' Keys.F5 differs from its masked value and fails. InitDropDown uses this test to
            ' route HotKey to the single-key combo or to the hotkey box.
            Dim isSingleKey = True
            If HotKey = Keys.None Then
                isSingleKey = False
            ElseIf HotKeyWin Then
                isSingleKey = False
            ElseIf (HotKey And Keys.KeyCode) <> HotKey Then
                isSingleKey = False
            End If

            Return isSingleKey
        End Get
    End Property

    Private Sub HotKeyDropDownControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Each input gets an empty ContextMenuStrip, so a right-click on it brings up an empty
        ' menu rather than any menu the control would otherwise show.
        Me.txtHotKey.ContextMenuStrip = New ContextMenuStrip()
        Me.cmbSingleKey.ContextMenuStrip = New ContextMenuStrip()
        Me.cmbDoubleKey.ContextMenuStrip = New ContextMenuStrip()
    End Sub

    ''' <summary>
    ''' コントロールを初期化します。
    ''' </summary>
    Public Sub InitDropDown()
        ' Must run after the properties are set and before Show, because it overwrites all child
        ' state each time. Within each group, a default radio button is checked first and later
        ' assignments override it when their stored value is set.
        Me.txtHotKey.KeyItems = KeyHelper.KeyHotItems
        Me.txtHotKey.KeyboardType = KeyboardType
        ' A single key goes to cmbSingleKey instead, so the hotkey box starts empty. For example,
        ' Keys.A lands in the combo, while Control+A stays in txtHotKey.
        If IsHotSingleKey Then
            Me.txtHotKey.HotKey = Keys.None
        Else
            Me.txtHotKey.HotKey = HotKey
        End If
        Me.txtHotKey.HotKeyWin = HotKeyWin

        Me.txtHotKey.Text = String.Empty
        ' The lookup uses only the key-code part, with modifiers removed. If no item matches,
        ' keyItem is Nothing and is passed to GetHotKeyText as is.
        If Me.txtHotKey.HotKey <> Keys.None Then
            Dim key = Me.txtHotKey.HotKey And Keys.KeyCode
            Dim keyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p) p.Key = key)
            Me.txtHotKey.Text = HotKeyHelper.GetHotKeyText(Me.txtHotKey.HotKey, Me.txtHotKey.HotKeyWin, keyItem, KeyboardType)
        End If
        ' Default keyboard mode. The single-key and double-key checks below reassign it when they
        ' hold a value, and the double-key check runs last.
        Me.rdbHotKey.Checked = True

        Me.cmbSingleKey.ContextMenuStrip = New ContextMenuStrip()
        Me.cmbSingleKey.KeyItems = KeyHelper.KeySingleItems
        Me.cmbSingleKey.KeyboardType = KeyboardType
        If IsHotSingleKey Then
            Me.cmbSingleKey.SingleKey = HotKey
        Else
            Me.cmbSingleKey.SingleKey = Keys.None
        End If
        If Me.cmbSingleKey.SingleKey <> Keys.None Then
            Me.rdbSingleKey.Checked = True
        End If
        ' The list is refilled in KeyItems order, so entry i shows the name of KeyItems(i) for the
        ' current KeyboardType.
        Me.cmbSingleKey.BeginUpdate()
        Me.cmbSingleKey.Items.Clear()
        For Each item In Me.cmbSingleKey.KeyItems
            Me.cmbSingleKey.Items.Add(KeyHelper.GetKeyName(item, KeyboardType))
        Next
        Me.cmbSingleKey.EndUpdate()
        Me.cmbSingleKey.Text = String.Empty
        If Me.cmbSingleKey.SingleKey <> Keys.None Then
            ' FirstOrDefault yields Nothing when the stored key is not in KeyItems, and that value
            ' goes to GetKeyName unchanged.
            Dim selectedItem = Me.cmbSingleKey.KeyItems.FirstOrDefault(Function(p) p.Key = Me.cmbSingleKey.SingleKey)
            Me.cmbSingleKey.Text = KeyHelper.GetKeyName(selectedItem, KeyboardType)
        End If

        Me.cmbDoubleKey.ContextMenuStrip = New ContextMenuStrip()
        Me.cmbDoubleKey.KeyItems = KeyHelper.KeyDoubleItems
        Me.cmbDoubleKey.KeyboardType = KeyboardType
        ' Unlike HotKey, HotDoubleKey is copied without the single-key test.
        Me.cmbDoubleKey.SingleKey = HotDoubleKey
        If Me.cmbDoubleKey.SingleKey <> Keys.None Then
            Me.rdbDoubleKey.Checked = True
        End If
        Me.cmbDoubleKey.BeginUpdate()
        Me.cmbDoubleKey.Items.Clear()
        For Each item In Me.cmbDoubleKey.KeyItems
            Me.cmbDoubleKey.Items.Add(KeyHelper.GetKeyName(item, KeyboardType))
        Next
        Me.cmbDoubleKey.EndUpdate()
        Me.cmbDoubleKey.Text = String.Empty
        If Me.cmbDoubleKey.SingleKey <> Keys.None Then
            Dim selectedItem = Me.cmbDoubleKey.KeyItems.FirstOrDefault(Function(p) p.Key = Me.cmbDoubleKey.SingleKey)
            Me.cmbDoubleKey.Text = KeyHelper.GetKeyName(selectedItem, KeyboardType)
        End If

        ' Only XButton2 selects index 1. Any other value, None included, shows index 0, which
        ' btnOK_Click maps back to XButton1.
        If Me.HotMouseButton = MouseButtons.XButton2 Then
            Me.cmbMouseButtton.SelectedIndex = 1
        Else
            Me.cmbMouseButtton.SelectedIndex = 0
        End If
        ' Default mouse mode. The corner and screen-edge checks below override it when their
        ' values are set.
        Me.rdbMouseButton.Checked = True

        ' An unset corner still preselects top-left, so the corner group always has a checked
        ' option when the user switches to it.
        Select Case Me.HotSpot
            Case MouseCorner.TopLeft
                Me.rdbMouseCornerTopLeft.Checked = True
            Case MouseCorner.TopRight
                Me.rdbMouseCornerTopRight.Checked = True
            Case MouseCorner.BottomLeft
                Me.rdbMouseCornerBottomLeft.Checked = True
            Case MouseCorner.BottomRight
                Me.rdbMouseCornerBottomRight.Checked = True
            Case Else
                Me.rdbMouseCornerTopLeft.Checked = True
        End Select
        If Me.HotSpot <> MouseCorner.None Then
            Me.rdbMouseCorner.Checked = True
        End If

        ' cmbMouseAction indexes are: 0 to 2 for left, middle and right click, and 3 to 6 for
        ' wheel away, toward, tilt left and tilt right. This matches the Select in btnOK_Click.
        ' The wheel is mapped first and a set button then overwrites the index; for example, wheel
        ' None with button Middle gives 0, then 1.
        Select Case Me.HotScreenLineMouseWheel
            Case MouseWheelDirection.Top
                Me.cmbMouseAction.SelectedIndex = 3
            Case MouseWheelDirection.Bottom
                Me.cmbMouseAction.SelectedIndex = 4
            Case MouseWheelDirection.Left
                Me.cmbMouseAction.SelectedIndex = 5
            Case MouseWheelDirection.Right
                Me.cmbMouseAction.SelectedIndex = 6
            Case Else
                Me.cmbMouseAction.SelectedIndex = 0
        End Select
        Select Case Me.HotScreenLineMouseButton
            Case MouseButtons.Left
                Me.cmbMouseAction.SelectedIndex = 0
            Case MouseButtons.Middle
                Me.cmbMouseAction.SelectedIndex = 1
            Case MouseButtons.Right
                Me.cmbMouseAction.SelectedIndex = 2
        End Select

        ' An unset screen edge preselects the top edge.
        Select Case Me.HotScreenLine
            Case ScreenLine.Top
                Me.rdbMouseWheelSideTop.Checked = True
            Case ScreenLine.Bottom
                Me.rdbMouseWheelSideBottom.Checked = True
            Case ScreenLine.Left
                Me.rdbMouseWheelSideLeft.Checked = True
            Case ScreenLine.Right
                Me.rdbMouseWheelSideRight.Checked = True
            Case Else
                Me.rdbMouseWheelSideTop.Checked = True
        End Select
        ' A stored HotScreenLine alone does not check rdbMouseWheel here, although IsHotMouse
        ' counts it.
        If Me.HotScreenLineMouseWheel <> MouseWheelDirection.None OrElse _
           Me.HotScreenLineMouseButton <> MouseButtons.None Then
            Me.rdbMouseWheel.Checked = True
        End If


        ' Queries device 0. Afterwards joyResult is read as its status, with 0 meaning the
        ' joystick can be used.
        joyCaps = NativeMethodManaged.GetDevCaps(0, joyResult)
        ' If the device answers but JoyEnabled on the main form is off, the status is forced
        ' non-zero, so the joystick page acts as if no device was found.
        If joyResult = 0 AndAlso Not App.MainForm.JoyEnabled Then
            joyResult = &H1
        End If
        UpdateJoyControlState(joyResult)
        ' The timer stays stopped while the selection is reloaded. It runs again only when
        ' joyResult is 0.
        Me.timJoy.Stop()
        ' joyNum and joyPos are the working selection that btnOK_Click copies back. Seeding them
        ' from the stored values keeps the old choice if the user presses OK without touching the
        ' stick.
        Me.joyNum = HotJoyNum
        Me.joyPos = HotJoyPos
        Me.lblJoyButton.Text = String.Empty
        If HotJoyNum > 0 Then
            Me.lblJoyButton.Text = HotJoyNum.ToString()
        End If
        ' Codes 1 to 12 are min/max pairs for the X, Y, Z, R, U and V axes, the same codes
        ' timJoy_Tick writes. A non-zero position replaces the button-number text set just above.
        Select Case HotJoyPos
            Case 1
                Me.lblJoyButton.Text = "X-"
            Case 2
                Me.lblJoyButton.Text = "X+"
            Case 3
                Me.lblJoyButton.Text = "Y-"
            Case 4
                Me.lblJoyButton.Text = "Y+"
            Case 5
                Me.lblJoyButton.Text = "Z-"
            Case 6
                Me.lblJoyButton.Text = "Z+"
            Case 7
                Me.lblJoyButton.Text = "R-"
            Case 8
                Me.lblJoyButton.Text = "R+"
            Case 9
                Me.lblJoyButton.Text = "U-"
            Case 10
                Me.lblJoyButton.Text = "U+"
            Case 11
                Me.lblJoyButton.Text = "V-"
            Case 12
                Me.lblJoyButton.Text = "V+"
        End Select
        ' Any state other than OFF, including the 0 left by ClearAllHotKey, preselects Pressed.
        If HotJoyState = NativeMethodManaged.JoyButtonState.JOYSTATE_OFF Then
            Me.rdbJoyReleased.Checked = True
        Else
            Me.rdbJoyPressed.Checked = True
        End If
        If joyResult = 0 Then
            timJoy.Start()
        End If


        ' The category is decided last. Mouse wins if any mouse field is set, joystick if any
        ' joystick field is set, and keyboard only when neither is set.
        Me.rdbMouse.Checked = IsHotMouse()
        Me.rdbJoy.Checked = IsHotJoy()
        Me.rdbKeyboard.Checked = Not (Me.rdbMouse.Checked Or Me.rdbJoy.Checked)
        ' This overrides the earlier Start, so polling runs only while the joystick category is
        ' chosen and the device status is 0. rdbJoy_CheckedChanged keeps the timer in step
        ' afterwards.
        Me.timJoy.Enabled = Me.rdbJoy.Checked AndAlso joyResult = 0

    End Sub

    ''' <summary>
    ''' コントロールを表示します。
    ''' </summary>
    ''' <param name="parent">親コントロールを指定します。</param>
    ''' <param name="left">表示位置の左辺を指定します。</param>
    ''' <param name="top">表示位置の上辺を指定します。</param>
    Public Overloads Sub Show(ByVal parent As System.Windows.Forms.Control, ByVal left As Integer, ByVal top As Integer)
        ' The form hosts this control and opens at (left, top) relative to parent, sized to this
        ' control's Width and Height.
        _contextMenuForm.SetContainingControl(Me)
        _contextMenuForm.Show(parent, New Point(left, top), Me.Width, Me.Height)
    End Sub


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Only a bare Enter is taken. It acts as OK, and returning True marks the key as handled;
        ' Shift+Enter and other keys go to the base handling.
        If keyData = Keys.Enter Then
            Me.btnOK.PerformClick()
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    ''' <summary>
    ''' ホットキーにマウスのホットキーが設定されているかどうかを調べます。
    ''' </summary>
    ''' <returns>マウスのホットキーが設定されている場合、真。</returns>
    Private Function IsHotMouse() As Boolean
        ' Any one mouse field is enough, including HotScreenLine on its own.
        If Me.HotMouseButton <> MouseButtons.None Then
            Return True
        ElseIf Me.HotSpot <> MouseCorner.None Then
            Return True
        ElseIf Me.HotScreenLineMouseWheel <> MouseWheelDirection.None Then
            Return True
        ElseIf Me.HotScreenLineMouseButton <> MouseButtons.None Then
            Return True
        ElseIf Me.HotScreenLine <> ScreenLine.None Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' ホットキーにジョイスティックのホットキーが設定されているかどうかを調べます。
    ''' </summary>
    ''' <returns>ジョイスティックのホットキーが設定されている場合、真。</returns>
    Private Function IsHotJoy() As Boolean
        ' Either a button number or an axis code marks a joystick trigger.
        If HotJoyNum <> 0 Then
            Return True
        End If
        If HotJoyPos <> 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' すべてのキーを無効(なし)に設定します。
    ''' </summary>
    Private Sub ClearAllHotKey()
        ' Resets every category before btnOK_Click writes one, so values from an earlier choice in
        ' another category do not linger.
        HotKey = Keys.None
        HotKeyWin = False
        HotDoubleKey = Keys.None
        HotMouseButton = MouseButtons.None
        HotSpot = MouseCorner.None

        HotScreenLineMouseWheel = MouseWheelDirection.None
        HotScreenLineMouseButton = MouseButtons.None
        HotScreenLine = ScreenLine.None

        HotJoyNum = 0
        HotJoyPos = 0
        ' The literal 0 is the empty state, used when no joystick input was captured.
        HotJoyState = 0
    End Sub

    Private Sub _contextMenuForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _contextMenuForm.VisibleChanged
        ' Copies this control's Visible value into App.HotJoyEditing each time the hosting form is
        ' shown or hidden.
        App.HotJoyEditing = Me.Visible
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Clearing first means only the chosen category and mode leave non-empty values;
        ' everything else stays None or 0.
        ClearAllHotKey()

        If rdbKeyboard.Checked Then
            ' キーボードのホットキーを選択している場合
            '------------------------------------------------------------------------

            If rdbHotKey.Checked Then
                ' ホットキーでの入力の場合
                Me.HotKey = txtHotKey.HotKey
                ' The Win flag is kept apart from HotKey, because Keys has no Win modifier bit.
                Me.HotKeyWin = txtHotKey.HotKeyWin
            ElseIf rdbSingleKey.Checked Then
                ' シングルキーでの入力の場合
                Me.HotKey = cmbSingleKey.SingleKey
                ' Win is forced off, so the stored value passes IsHotSingleKey on the next
                ' InitDropDown.
                Me.HotKeyWin = False
            Else
                ' 2 度押しキーでの入力の場合
                Me.HotDoubleKey = cmbDoubleKey.SingleKey
            End If
        ElseIf rdbMouse.Checked Then
            ' マウスのホットキーを選択している場合
            '------------------------------------------------------------------------

            If rdbMouseButton.Checked Then
                ' 「拡張ボタン」で入力されている場合
                If Me.cmbMouseButtton.SelectedIndex = 0 Then
                    ' Index 0 maps to XButton1 and any other index to XButton2, the inverse of
                    ' InitDropDown.
                    Me.HotMouseButton = MouseButtons.XButton1
                Else
                    Me.HotMouseButton = MouseButtons.XButton2
                End If
            ElseIf rdbMouseCorner.Checked Then
                ' 「画面四隅」で入力されている場合
                If rdbMouseCornerTopLeft.Checked Then
                    Me.HotSpot = MouseCorner.TopLeft
                ElseIf rdbMouseCornerTopRight.Checked Then
                    Me.HotSpot = MouseCorner.TopRight
                ElseIf rdbMouseCornerBottomLeft.Checked Then
                    Me.HotSpot = MouseCorner.BottomLeft
                Else
                    Me.HotSpot = MouseCorner.BottomRight
                End If
            Else
                ' 「画面端でマウス」で入力されている場合
                Select Case Me.cmbMouseAction.SelectedIndex
                    ' Inverse of the mapping in InitDropDown. The Else branch falls back to left
                    ' click, for example when SelectedIndex is -1.
                    Case 0 ' 左クリック
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
                        Me.HotScreenLineMouseButton = MouseButtons.Left
                    Case 1 ' 中クリック
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
                        Me.HotScreenLineMouseButton = MouseButtons.Middle
                    Case 2 ' 右クリック
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
                        Me.HotScreenLineMouseButton = MouseButtons.Right
                    Case 3 ' ホイールを奥へ回転
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.Top
                        Me.HotScreenLineMouseButton = MouseButtons.None
                    Case 4 ' ホイールを手前へ回転
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.Bottom
                        Me.HotScreenLineMouseButton = MouseButtons.None
                    Case 5 ' ホイールを左へ傾ける
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.Left
                        Me.HotScreenLineMouseButton = MouseButtons.None
                    Case 6 ' ホイールを右へ傾ける
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.Right
                        Me.HotScreenLineMouseButton = MouseButtons.None
                    Case Else
                        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
                        Me.HotScreenLineMouseButton = MouseButtons.Left
                End Select
                ' Top, left and right are tested in turn; any other case, normally bottom, stores
                ' Bottom.
                If rdbMouseWheelSideTop.Checked Then
                    Me.HotScreenLine = ScreenLine.Top
                ElseIf rdbMouseWheelSideLeft.Checked Then
                    Me.HotScreenLine = ScreenLine.Left
                ElseIf rdbMouseWheelSideRight.Checked Then
                    Me.HotScreenLine = ScreenLine.Right
                Else
                    Me.HotScreenLine = ScreenLine.Bottom
                End If
            End If

        Else
            ' ジョイスティックのホットキーを選択している場合
            '------------------------------------------------------------------------

            Me.HotJoyNum = joyNum
            Me.HotJoyPos = joyPos
            ' A press or release state is kept only when a button or axis was captured. Otherwise
            ' all joystick fields stay 0, and IsHotJoy returns False next time.
            If Me.HotJoyNum <> 0 OrElse Me.HotJoyPos <> 0 Then
                If rdbJoyReleased.Checked Then
                    Me.HotJoyState = NativeMethodManaged.JoyButtonState.JOYSTATE_OFF
                Else
                    Me.HotJoyState = NativeMethodManaged.JoyButtonState.JOYSTATE_ON
                End If
            Else
                Me.HotJoyState = 0
            End If

        End If

        ' Raised before hiding, so handlers see the new values while the form is still up.
        OnSelectedHotKey(EventArgs.Empty)
        _contextMenuForm.Hide()
    End Sub

    ''' <summary>
    ''' 選択しているキーグループに対応するコントロールの状態を更新します。
    ''' </summary>
    Private Sub UpdateHotkeyCategoryControlState()
        ' Shows only the panel of the checked category; each category radio button calls this when
        ' it changes.
        Me.pnlKeyboard.Visible = rdbKeyboard.Checked
        Me.pnlMouse.Visible = rdbMouse.Checked
        Me.pnlJoy.Visible = rdbJoy.Checked
    End Sub

    Private Sub rdbKeyboard_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbKeyboard.CheckedChanged
        UpdateHotkeyCategoryControlState()
    End Sub

    Private Sub rdbMouse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbMouse.CheckedChanged
        UpdateHotkeyCategoryControlState()
    End Sub

    Private Sub rdbJoy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbJoy.CheckedChanged
        UpdateHotkeyCategoryControlState()

        ' Polling follows the joystick category, but only when the device status is 0.
        Me.timJoy.Enabled = Me.rdbJoy.Checked AndAlso joyResult = 0
    End Sub

    ''' <summary>
    ''' キーボードの各コントロールの状態を更新します。
    ''' </summary>
    Private Sub UpdateKeyboardControlState()
        ' Enables only the input and caption of the checked keyboard mode, so the others cannot be
        ' edited while unused.
        Me.txtHotKey.Enabled = rdbHotKey.Checked
        Me.lblHotKeySub.Enabled = rdbHotKey.Checked
        Me.cmbSingleKey.Enabled = rdbSingleKey.Checked
        Me.lblSingleKeySub.Enabled = rdbSingleKey.Checked
        Me.cmbDoubleKey.Enabled = rdbDoubleKey.Checked
        Me.lblDoubleKeySub.Enabled = rdbDoubleKey.Checked
    End Sub

    Private Sub rdbHotKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbHotKey.CheckedChanged
        UpdateKeyboardControlState()
    End Sub

    Private Sub rdbSingleKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbSingleKey.CheckedChanged
        UpdateKeyboardControlState()
    End Sub

    Private Sub rdbDoubleKey_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbDoubleKey.CheckedChanged
        UpdateKeyboardControlState()
    End Sub

    ''' <summary>
    ''' Enables only the input and caption of the checked mouse mode, as UpdateKeyboardControlState
    ''' does for keyboard modes.
    ''' </summary>
    Private Sub UpdateMouseControlState()
        Me.cmbMouseButtton.Enabled = rdbMouseButton.Checked
        Me.pnlMouseCorner.Enabled = rdbMouseCorner.Checked
        Me.lblMouseCornerSub.Enabled = rdbMouseCorner.Checked
        Me.pnlMouseWheel.Enabled = rdbMouseWheel.Checked
        Me.lblMouseWheelSub.Enabled = rdbMouseWheel.Checked
    End Sub
    Private Sub rdbMouseButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbMouseButton.CheckedChanged
        UpdateMouseControlState()
    End Sub

    Private Sub rdbMouseCorner_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbMouseCorner.CheckedChanged
        UpdateMouseControlState()
    End Sub

    Private Sub rdbMouseWheel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbMouseWheel.CheckedChanged
        UpdateMouseControlState()
    End Sub

    ''' <summary>
    ''' ジョイスティックの状態を更新します。
    ''' </summary>
    ''' <param name="result">ジョイスティック認識結果を指定します。</param>
    Private Sub UpdateJoyControlState(ByVal result As Integer)
        ' The message and the button panel follow the result argument, while the Pressed/Released
        ' options follow the joyResult field. InitDropDown passes joyResult, so both agree there.
        If result = 0 Then
            Me.lblJoyMessage.Text = "ジョイスティックのボタンを入力してください。"
            Me.pnlJoyButton.Show()
        Else
            Me.lblJoyMessage.Text = "ジョイスティックを認識できませんでした。"
            Me.pnlJoyButton.Hide()
        End If

        Me.rdbJoyPressed.Enabled = (joyResult = 0)
        Me.rdbJoyReleased.Enabled = (joyResult = 0)
        Me.lblJoyButtonSub.Enabled = (joyResult = 0)
    End Sub

    Private Sub pnlJoyButton_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlJoyButton.Paint
        ' Draws a 70-pixel anti-aliased filled circle, inset 3 pixels, as the backdrop of the
        ' captured-input label.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.FillEllipse(Brushes.LightSteelBlue, 3, 3, 70, 70)
    End Sub

#Region "ジョイスティック"

    ''' <summary>
    ''' Capabilities read in InitDropDown. timJoy_Tick uses them for the axis count, each axis's min
    ''' and max, and the optional-axis bits.
    ''' </summary>
    Private joyCaps As NativeMethod.JOYCAPS
    Private joyResult As Integer
    ''' <summary>
    ''' joyNum is the captured button number (1-based) and joyPos the axis code (1 to 12). Each
    ''' capture sets one of them and zeroes the other.
    ''' </summary>
    Private joyNum As Integer
    Private joyPos As Integer

    Private Sub timJoy_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timJoy.Tick

        ' Reads device 0 on every tick. A tick with no matching input returns without changes, so
        ' the last capture stays shown.
        Dim pinf = NativeMethodManaged.GetPosEx(0)

        ' ボタンの状態を調べる
        For i As Integer = 1 To NativeMethodManaged.JoyMaxButtonNumber
            ' Buttons are tested from 1 upward against their mask in JoyButtonsArray, so the
            ' lowest pressed button wins. The axes are not examined on that tick.
            If (pinf.dwButtons And NativeMethodManaged.JoyButtonsArray(i)) <> 0 Then
                Me.lblJoyButton.Text = i.ToString()
                Me.joyNum = i
                Me.joyPos = 0
                Return
            End If
        Next

        ' 十字キーの状態を調べる
        If joyCaps.wNumAxes >= 1 Then
            ' An axis counts only at exactly its reported min or max, and only when at least one
            ' axis exists. For example, X at wXmin gives code 1 and at wXmax gives code 2;
            ' in-between values leave the selection unchanged.
            If pinf.dwXpos = joyCaps.wXmin Then
                Me.lblJoyButton.Text = "X-"
                Me.joyNum = 0
                Me.joyPos = 1
                Return
            ElseIf pinf.dwXpos = joyCaps.wXmax Then
                Me.lblJoyButton.Text = "X+"
                Me.joyNum = 0
                Me.joyPos = 2
                Return
            End If
        End If

        If joyCaps.wNumAxes >= 2 Then
            ' Y is tested only when the device reports at least two axes; wYmin gives code 3 and
            ' wYmax gives code 4.
            If pinf.dwYpos = joyCaps.wYmin Then
                Me.lblJoyButton.Text = "Y-"
                Me.joyNum = 0
                Me.joyPos = 3
                Return
            ElseIf pinf.dwYpos = joyCaps.wYmax Then
                Me.lblJoyButton.Text = "Y+"
                Me.joyNum = 0
                Me.joyPos = 4
                Return
            End If
        End If

        ' Z, R, U and V are each tested only when their bit in wCaps (1, 2, 4, 8) is set, giving
        ' codes 5 to 12 in min/max pairs.
        If (joyCaps.wCaps And 1) <> 0 Then
            If pinf.dwZpos = joyCaps.wZmin Then
                Me.lblJoyButton.Text = "Z-"
                Me.joyNum = 0
                Me.joyPos = 5
                Return
            ElseIf pinf.dwZpos = joyCaps.wZmax Then
                Me.lblJoyButton.Text = "Z+"
                Me.joyNum = 0
                Me.joyPos = 6
                Return
            End If
        End If
        If (joyCaps.wCaps And 2) <> 0 Then
            If pinf.dwRpos = joyCaps.wRmin Then
                Me.lblJoyButton.Text = "R-"
                Me.joyNum = 0
                Me.joyPos = 7
                Return
            ElseIf pinf.dwRpos = joyCaps.wRmax Then
                Me.lblJoyButton.Text = "R+"
                Me.joyNum = 0
                Me.joyPos = 8
                Return
            End If
        End If
        If (joyCaps.wCaps And 4) <> 0 Then
            If pinf.dwUpos = joyCaps.wUmin Then
                Me.lblJoyButton.Text = "U-"
                Me.joyNum = 0
                Me.joyPos = 9
                Return
            ElseIf pinf.dwUpos = joyCaps.wUmax Then
                Me.lblJoyButton.Text = "U+"
                Me.joyNum = 0
                Me.joyPos = 10
                Return
            End If
        End If
        If (joyCaps.wCaps And 8) <> 0 Then
            If pinf.dwVpos = joyCaps.wVmin Then
                Me.lblJoyButton.Text = "V-"
                Me.joyNum = 0
                Me.joyPos = 11
                Return
            ElseIf pinf.dwVpos = joyCaps.wVmax Then
                Me.lblJoyButton.Text = "V+"
                Me.joyNum = 0
                Me.joyPos = 12
                Return
            End If
        End If

    End Sub
#End Region


End Class
