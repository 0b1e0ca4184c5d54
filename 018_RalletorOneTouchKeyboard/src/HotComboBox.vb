' A combo box that records a hot key: a key typed while it has focus is stored with its modifiers,
' and opening the list shows a HotKeyDropDownControl for choosing special triggers instead. The
' special triggers are a double key press, mouse corners or buttons, screen-edge mouse actions,
' and joystick buttons or axes. ProcessCmdKey turns each key message into HotKey and HotKeyWin
' through GetPressKey and GetLeftRightKey, then clears the special fields. The drop-down path
' copies all eleven fields into the control in ShowDropDown and copies them back in
' _DropDownControl_SelectedHotKey. Both paths end by setting Text through HotKeyHelper, and
' UpdateHotkeyText uses IsSpecialHotKey to pick the plain or the special formatter. KeyItems must
' be assigned before any key reaches ProcessCmdKey, because it is searched there.
Imports System.Windows.Forms
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ホットキー入力用のコンボボックスコントロールを表します。
''' </summary>
Partial Public Class HotComboBox
	Inherits ComboBox

#Region "定数"

	''' <summary>
	''' GetLeftRightKey compares each of these constants with the whole LParam of a key message,
	''' which tells apart keys that share one key code, such as left and right modifiers or the
	''' keypad Enter. An LParam not listed here maps to Keys.None, and GetPressKey then falls back
	''' to the key code in keyData.
	''' </summary>
	Private Const LeftAltKey As Integer = 540540929					' 左 Alt キー
	Private Const RightAltKey As Integer = 557318145				' 右 Alt キー
	Private Const LeftControlKey As Integer = 1900545				' 左 Control キー
	Private Const RightControlKey As Integer = 18677761				' 右 Control キー
	Private Const LeftShiftKey As Integer = 2752513					' 左 Shift キー
	Private Const RightShiftKey As Integer = 3538945				' 右 Shift キー
	Private Const EnterKey As Integer = 1835009						' Enter キー
	Private Const PadEnterKey As Integer = 18612225					' Pad Enter キー
	''' <summary>
	''' Both CapsLock values map to Keys.CapsLock; KatakanaKey and HiraganaKey below also share one
	''' result, Keys.KanaMode.
	''' </summary>
	Private Const CapsLockKey As Integer = 1077542913				' CapsLock キー
	Private Const CapsLockKey2 As Integer = 3801089					' CapsLock キー
	Private Const HankakuZenkakuKey As Integer = 2686977			' 半角/全角 キー
	Private Const IMEConvertKey As Integer = 7929857				' IME 変換 キー
	Private Const IMENonconvertKey As Integer = 8060929				' IME 無変換 キー
	Private Const KatakanaKey As Integer = 7340033					' カタカナ キー
	Private Const HiraganaKey As Integer = 1081081857				' ひらがな キー

#End Region ' 定数

#Region "フィールド"

	''' <summary>
	''' Only keys found in this list can be recorded by typing; any other key clears the hot key. It
	''' is set only through KeyItems.
	''' </summary>
	Private _KeyItems As List(Of KeyItem)
	Private _KeyboardType As KeyboardType
	Private _HotKey As Keys
	''' <summary>
	''' Kept apart from _HotKey because the Keys modifier bits have no flag for the Windows key.
	''' </summary>
	Private _HotKeyWin As Boolean
	''' <summary>
	''' The fields from here to _HotJoyState form the special trigger: any non-None or non-zero
	''' value among them makes IsSpecialHotKey true, and ClearSpecialHotKey resets exactly this
	''' group.
	''' </summary>
	Private _HotDoubleKey As Keys
	Private _HotSpot As MouseCorner
	Private _HotMouseButton As MouseButtons
	Private _HotScreenLineMouseWheel As MouseWheelDirection
	Private _HotScreenLineMouseButton As MouseButtons
	Private _HotScreenLine As ScreenLine
	Private _HotJoyNum As Integer
	Private _HotJoyPos As Integer
	Private _HotJoyState As NativeMethodManaged.JoyButtonState

#End Region ' フィールド

#Region "コンストラクタ"

    ''' <summary>
    ''' HotComboBox クラスの新しいインスタンスを初期化します。
    ''' </summary>
	Public Sub New()
		MyBase.New()

		Me.ImeMode = System.Windows.Forms.ImeMode.Off
	End Sub

#End Region ' コンストラクタ

#Region "破棄アクション"

    ''' <summary>
    ''' 使用されているアンマネージド リソースを解放し、オプションでマネージド リソースも解放します。
    ''' </summary>
    ''' <param name="disposing">マネージド リソースも解放する場合は true。解放しない場合は false。</param>
	<System.Diagnostics.DebuggerNonUserCodeAttribute()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' The drop-down control is disposed only on the managed path; Finally still runs base
			' disposal if that call throws.
			If (disposing) Then
				' コンポーネントで使用されているリソースを解放する
				If _DropDownControl IsNot Nothing Then
					_DropDownControl.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub

#End Region ' 破棄アクション

#Region "プロパティ"
	Public Property KeyItems() As List(Of KeyItem)
		Get
			Return _KeyItems
		End Get
		Set(ByVal value As List(Of KeyItem))
			_KeyItems = value
		End Set
    End Property
    ''' <summary>
    ''' 押されたキーのキーボード種別を取得します。
    ''' </summary>
    Public Property KeyboardType() As KeyboardType
        Get
            Return _KeyboardType
        End Get
        Set(ByVal value As KeyboardType)
            _KeyboardType = value
        End Set
    End Property

    ''' <summary>
    ''' 押されたホットキーを取得します。
    ''' </summary>
    Public Property HotKey() As Keys
        Get
            Return _HotKey
        End Get
        Set(ByVal value As Keys)
            _HotKey = value
        End Set
    End Property

    ''' <summary>
    ''' ホットキーに Windows キー含んでいるかを表します。
    ''' </summary>
    Public Property HotKeyWin() As Boolean
        Get
            Return _HotKeyWin
        End Get
        Set(ByVal value As Boolean)
            _HotKeyWin = value
        End Set
    End Property

    ''' <summary>
    ''' ホットダブルキーを取得します。
    ''' </summary>
    Public Property HotDoubleKey() As Keys
        Get
            Return _HotDoubleKey
        End Get
        Set(ByVal value As Keys)
            _HotDoubleKey = value
        End Set
    End Property

    ''' <summary>
    ''' 押されたマウスカーソルの位置を取得します。
    ''' </summary>
    Public Property HotSpot() As MouseCorner
        Get
            Return _HotSpot
        End Get
        Set(ByVal value As MouseCorner)
            _HotSpot = value
        End Set
    End Property

    ''' <summary>
    ''' 押されたマウスカーソルのマウスボタンを取得します。
    ''' </summary>
    Public Property HotMouseButton() As MouseButtons
        Get
            Return _HotMouseButton
        End Get
        Set(ByVal value As MouseButtons)
            _HotMouseButton = value
        End Set
    End Property

    ''' <summary>
    ''' 押されたマウスホイールの位置を取得します。
    ''' </summary>
    Public Property HotScreenLineMouseWheel() As MouseWheelDirection
        Get
            Return _HotScreenLineMouseWheel
        End Get
        Set(ByVal value As MouseWheelDirection)
            _HotScreenLineMouseWheel = value
        End Set
    End Property

    ''' <summary>
    ''' 押されたマウスホイールのマウスボタンを取得します。
    ''' </summary>
    Public Property HotScreenLineMouseButton() As MouseButtons
        Get
            Return _HotScreenLineMouseButton
        End Get
        Set(ByVal value As MouseButtons)
            _HotScreenLineMouseButton = value
        End Set
    End Property

    ''' <summary>
    ''' ホットスクリーンラインを取得します。
    ''' </summary>
    Public Property HotScreenLine() As ScreenLine
        Get
            Return _HotScreenLine
        End Get
        Set(ByVal value As ScreenLine)
            _HotScreenLine = value
        End Set
    End Property

    ''' <summary>
    ''' ジョイスティックボタン番号の取得または設定を行います。
    ''' </summary>
    Public Property HotJoyNum() As Integer
        Get
            Return _HotJoyNum
        End Get
        Set(ByVal value As Integer)
            _HotJoyNum = value
        End Set
    End Property

    ''' <summary>
    ''' ジョイスティック軸位置の取得または設定を行います。
    ''' </summary>
    Public Property HotJoyPos() As Integer
        Get
            Return _HotJoyPos
        End Get
        Set(ByVal value As Integer)
            _HotJoyPos = value
        End Set
    End Property

    ''' <summary>
    ''' ジョイスティックボタンの押下状態の取得または設定を行います。
    ''' </summary>
    Public Property HotJoyState() As NativeMethodManaged.JoyButtonState
        Get
            Return _HotJoyState
        End Get
        Set(ByVal value As NativeMethodManaged.JoyButtonState)
            _HotJoyState = value
        End Set
    End Property

    ''' <summary>
    ''' ホットキーの種類ごとのフィールドの何か 1 つでも設定されていれば true を取得します。
    ''' </summary>
    Public ReadOnly Property IsSpecialHotKey() As Boolean
        Get
            ' HotKey and HotKeyWin are not checked, so a plain key such as Control+Alt+F5 gives
            ' False, while HotJoyState = 1 with every other field empty already gives True.
            If Me.HotDoubleKey = Keys.None AndAlso Me.HotSpot = MouseCorner.None AndAlso Me.HotMouseButton = MouseButtons.None AndAlso _
                Me.HotScreenLineMouseWheel = MouseWheelDirection.None AndAlso Me.HotScreenLineMouseButton = MouseButtons.None AndAlso _
                Me.HotScreenLine = ScreenLine.None AndAlso Me.HotJoyNum = 0 AndAlso Me.HotJoyPos = 0 AndAlso Me.HotJoyState = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' ホットキーの何か 1 つでも設定されていれば false を取得します。
    ''' </summary>
    Public ReadOnly Property IsHotKeyEmpty() As Boolean
        Get
            ' True only when all eleven fields hold None, False or 0, plain and special alike.
            If Me.HotKey = Keys.None AndAlso Me.HotKeyWin = False AndAlso Me.HotDoubleKey = Keys.None AndAlso _
                    Me.HotSpot = MouseCorner.None AndAlso Me.HotMouseButton = MouseButtons.None AndAlso _
                    Me.HotScreenLineMouseWheel = MouseWheelDirection.None AndAlso Me.HotScreenLineMouseButton = MouseButtons.None AndAlso _
                    Me.HotScreenLine = ScreenLine.None AndAlso Me.HotJoyNum = 0 AndAlso Me.HotJoyPos = 0 AndAlso Me.HotJoyState = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#End Region ' プロパティ

#Region "_DropDownControl_SelectedHotKey メソッド"

    ''' <summary>
    ''' ドロップダウンコントロールで選択されたキー情報を設定します。
    ''' </summary>
    Private Sub _DropDownControl_SelectedHotKey(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _DropDownControl.SelectedHotKey
        ' Copies every field back from the drop-down; UpdateHotkeyText must run after these
        ' assignments because it reads them to build Text.
        Me.HotKey = Me._DropDownControl.HotKey
        Me.HotKeyWin = Me._DropDownControl.HotKeyWin
        Me.HotDoubleKey = Me._DropDownControl.HotDoubleKey
        Me.HotSpot = Me._DropDownControl.HotSpot
        Me.HotMouseButton = Me._DropDownControl.HotMouseButton
        Me.HotScreenLineMouseWheel = Me._DropDownControl.HotScreenLineMouseWheel
        Me.HotScreenLineMouseButton = Me._DropDownControl.HotScreenLineMouseButton
        Me.HotScreenLine = Me._DropDownControl.HotScreenLine
        Me.HotJoyNum = Me._DropDownControl.HotJoyNum
        Me.HotJoyPos = Me._DropDownControl.HotJoyPos
        Me.HotJoyState = Me._DropDownControl.HotJoyState

        Me.UpdateHotkeyText()
    End Sub

#End Region

#Region "UpdateHotkeyText メソッド"

    Public Sub UpdateHotkeyText()
		' The lookup masks HotKey with Keys.KeyCode and searches KeyHelper.KeyAllItems, not
		' KeyItems. For example, Control|Alt|F5 looks up F5 and yields "Control + Alt + " plus its
		' name. When nothing matches, Nothing is passed on.
		If Not Me.IsSpecialHotKey Then
			Dim keyItem As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p) p.Key = (Me.HotKey And Keys.KeyCode))
			Me.Text = HotKeyHelper.GetHotKeyText(Me.HotKey, Me.HotKeyWin, keyItem, Me.KeyboardType)
		Else
            ' When several special fields are set, the priority order inside GetSpecialHotKeyText
            ' decides which one is shown.
            Me.Text = HotKeyHelper.GetSpecialHotKeyText(Me.KeyboardType, Me.HotDoubleKey, Me.HotSpot, Me.HotMouseButton, _
                Me.HotScreenLineMouseWheel, Me.HotScreenLineMouseButton, Me.HotScreenLine, _
                Me.HotJoyNum, Me.HotJoyPos, Me.HotJoyState)
		End If
    End Sub

#End Region

    ''' <summary>
    ''' 押されたキーを返します。修飾キーのみが押された場合は Keys.None を返します。
    ''' </summary>
    Private Function GetPressKey(ByVal lParam As IntPtr, ByVal keyData As Keys) As Keys
        ' Ctrl, Shift or Alt pressed alone yields None, so ProcessCmdKey clears rather than
        ' records. An LParam not in the table yields keyData's key code, for example Keys.A for A.
        ' Listed keys return their distinguished value, for example Pad Enter gives
        ' Keys.Separator.
        Dim pressKey As Keys = Me.GetLeftRightKey(lParam.ToInt32)
        Select Case pressKey
            Case Keys.LControlKey, Keys.RControlKey
                Return Keys.None
            Case Keys.None
                Return (keyData And Keys.KeyCode)
        End Select

        If pressKey = Keys.LShiftKey OrElse _
           pressKey = Keys.RShiftKey Then
            Return Keys.None
        End If
        ' Alt on either side likewise yields None.
        If pressKey = Keys.LMenu Or pressKey = Keys.RMenu Then
            Return Keys.None
        End If

        Return pressKey
    End Function

    ''' <summary>
    ''' LPARAM から左右の区別を含むキーを識別し、キー種別で返す
    ''' </summary>
    ''' <param name="lParam">LPARAM</param>
    Private Function GetLeftRightKey(ByVal lParam As Integer) As Keys
        ' Pad Enter is returned as Keys.Separator so that it differs from the main Enter, and
        ' Hankaku/Zenkaku as Keys.IMEModeChange.
        Select Case lParam
            Case LeftAltKey
                Return Keys.LMenu
            Case RightAltKey
                Return Keys.RMenu
            Case LeftControlKey
                Return Keys.LControlKey
            Case RightControlKey
                Return Keys.RControlKey
            Case LeftShiftKey
                Return Keys.LShiftKey
            Case RightShiftKey
                Return Keys.RShiftKey
            Case EnterKey
                Return Keys.Enter
            Case PadEnterKey
                Return Keys.Separator
            Case CapsLockKey, CapsLockKey2
                Return Keys.CapsLock
            Case HankakuZenkakuKey
                Return Keys.IMEModeChange
            Case IMEConvertKey
                Return Keys.IMEConvert
            Case IMENonconvertKey
                Return Keys.IMENonconvert
            Case KatakanaKey
                Return Keys.KanaMode
            Case HiraganaKey
                Return Keys.KanaMode
            Case Else
                Return Keys.None
        End Select
    End Function

#Region "キークリアメソッド"

    ''' <summary>
    ''' キー情報をクリアします。
    ''' </summary>
    Public Sub ClearHotKey()
        ' Resets all eleven fields; only ProcessCmdKey's unrecognised-key paths call it here, and
        ' they also blank Text.
        Me.HotKeyWin = False
        If Me.HotKey <> Keys.None Then
            Me.HotKey = Keys.None
        End If
        Me.HotDoubleKey = Keys.None
        Me.HotSpot = MouseCorner.None
        Me.HotMouseButton = MouseButtons.None
        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
        Me.HotScreenLineMouseButton = MouseButtons.None
        Me.HotScreenLine = ScreenLine.None
        Me.HotJoyNum = 0
        Me.HotJoyPos = 0
        Me.HotJoyState = 0
    End Sub

    ''' <summary>
    ''' スペシャルキー情報をクリアします。
    ''' </summary>
    Private Sub ClearSpecialHotKey()
        ' Unlike ClearHotKey, this leaves HotKey and HotKeyWin untouched, so a freshly typed key
        ' survives while any earlier special trigger is dropped.
        Me.HotDoubleKey = Keys.None
        Me.HotSpot = MouseCorner.None
        Me.HotMouseButton = MouseButtons.None
        Me.HotScreenLineMouseWheel = MouseWheelDirection.None
        Me.HotScreenLineMouseButton = MouseButtons.None
        Me.HotScreenLine = ScreenLine.None
        Me.HotJoyNum = 0
        Me.HotJoyPos = 0
        Me.HotJoyState = 0
    End Sub

#End Region

#Region "フィールド"
   
	''' <summary>
	''' WithEvents lets SelectedHotKey reach the handler above; one instance is created with the
	''' combo box, reused for every opening, and disposed in Dispose.
	''' </summary>
	Private WithEvents _DropDownControl As New HotKeyDropDownControl

#End Region ' フィールド

#Region "ウィンドウメッセージアクション"

    ''' <summary>
    ''' ウィンドウ メッセージ (m) を処理します。
    ''' </summary>
    ''' <param name="m">Windows オペレーティング システムから送信されたウィンドウ メッセージ。</param>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' The matching message opens the custom drop-down, and returning without MyBase.WndProc
        ' keeps the native list from opening.
        If m.Msg = &H2111 AndAlso NativeMethod.HiWord(m.WParam) = 7 Then
            Me.ShowDropDown()
            Return
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Mono sends no reflected CBN_DROPDOWN (see WndProc) and raises DropDown instead, so the hot key drop-down opens here
    ''' in place of the plain list. On Windows WndProc takes the message first and this is not reached.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As EventArgs)
        ' BeginInvoke defers the work until the current DropDown handling has finished, so
        ' DroppedDown is reset after the plain list has opened rather than during the event.
        MyBase.OnDropDown(e)
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             Me.DroppedDown = False
                                             Me.ShowDropDown()
                                         End Sub))
    End Sub

    ''' <summary>
    ''' 現在のホットキーを渡してホットキーのドロップダウンを表示します。
    ''' </summary>
    Private Sub ShowDropDown()
        ' Loads the current selection into the drop-down; InitDropDown is called only after all
        ' fields are assigned so that it sees them, and Show at (0, Height) places it directly
        ' under the box.
        _DropDownControl.KeyboardType = Me.KeyboardType
        _DropDownControl.HotKey = Me.HotKey
        _DropDownControl.HotKeyWin = Me.HotKeyWin
        _DropDownControl.HotDoubleKey = Me.HotDoubleKey
        _DropDownControl.HotSpot = Me.HotSpot
        _DropDownControl.HotMouseButton = Me.HotMouseButton
        _DropDownControl.HotScreenLineMouseWheel = Me.HotScreenLineMouseWheel
        _DropDownControl.HotScreenLineMouseButton = Me.HotScreenLineMouseButton
        _DropDownControl.HotScreenLine = Me.HotScreenLine
        _DropDownControl.HotJoyNum = Me.HotJoyNum
        _DropDownControl.HotJoyPos = Me.HotJoyPos
        _DropDownControl.HotJoyState = Me.HotJoyState
        _DropDownControl.InitDropDown()
        _DropDownControl.Show(Me, 0, Me.Height)
    End Sub

#End Region ' ウィンドウメッセージアクション

#Region "キーボードアクション"

    ''' <summary>
    ''' 命令キーを処理します。
    ''' </summary>
    ''' <param name="msg">処理する Win32 メッセージ。</param>
    ''' <param name="keyData">処理するキー。</param>
    ''' <returns>キーが消費された場合は true。キーがコントロールによって処理する必要がある場合は false。</returns>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Every key ends with True, and so is swallowed, except the Tab and Enter cases passed to
        ' the base class. A modifier pressed alone clears the current hot key.
        Dim pressKey As Keys = Me.GetPressKey(msg.LParam, keyData)
        If pressKey <> Keys.None Then
            ' Keys.Back (8) Or Keys.Tab (9) is 9, so the second test is simply Shift+Tab; both Tab
            ' forms go to the base class for focus navigation.
            If keyData = Keys.Tab OrElse keyData = (Keys.Shift Or Keys.Back Or Keys.Tab) Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If

            ' Enter with any modifiers is passed through as well, so it can never become the hot
            ' key.
            If (keyData And Keys.KeyCode) = Keys.Enter Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If

            ' Searched by pressKey rather than keyData, so left and right variants must appear in
            ' KeyItems separately to be accepted.
            Dim keyItem As KeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = pressKey)
            If keyItem IsNot Nothing Then
                Dim ctrl As Boolean
                Dim shift As Boolean
                Dim alt As Boolean
                Dim win As Boolean

                Dim kmod As Keys = keyData And Keys.Modifiers
                Dim newHotKey As Keys
                ctrl = ((kmod And Keys.Control) = Keys.Control)
                shift = ((kmod And Keys.Shift) = Keys.Shift)
                alt = ((kmod And Keys.Alt) = Keys.Alt)
                ' A set &H8000 bit from GetAsyncKeyState means that key is down now; either of the
                ' two polled keys sets win.
                win = ((&H8000 = (NativeMethod.GetAsyncKeyState(91) And &H8000)) OrElse (&H8000 = (NativeMethod.GetAsyncKeyState(92) And &H8000)))

                newHotKey = pressKey
                newHotKey = If(ctrl, (newHotKey Or Keys.Control), newHotKey)
                newHotKey = If(shift, (newHotKey Or Keys.Shift), newHotKey)
                newHotKey = If(alt, (newHotKey Or Keys.Alt), newHotKey)

                ' A bare key with no Win gets Control and Alt added. For example, F5 alone is
                ' stored as Control|Alt|F5, while Win+F5 stays F5 with HotKeyWin True.
                If ((newHotKey And Keys.Modifiers) = 0) Then
                    If Not win Then
                        newHotKey = (newHotKey Or Keys.Control Or Keys.Alt)
                    End If
                End If

                Me.HotKeyWin = win
                Me.HotKey = newHotKey
                ' Clearing the special group keeps IsSpecialHotKey False, so later
                ' UpdateHotkeyText calls use the plain formatter.
                Me.ClearSpecialHotKey()

                ' The keyItem found in KeyItems is used directly, so the text matches the key just
                ' looked up.
                Me.Text = HotKeyHelper.GetHotKeyText(newHotKey, Me.HotKeyWin, keyItem, Me.KeyboardType)

                Return True
            Else
                Me.ClearHotKey()

                Me.Text = String.Empty

                Return True
            End If
        Else
            ' Reached when GetPressKey returns None, which includes a Ctrl, Shift or Alt key
            ' pressed alone.
            Me.ClearHotKey()

            Me.Text = String.Empty

            Return True
        End If
    End Function

#End Region ' キーボードアクション


End Class
