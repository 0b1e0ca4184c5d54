' Turns a key press into a stored hot key instead of typed text. ProcessCmdKey catches each
' command key and finds the pressed key: an exact lParam match picks a left or right modifier,
' Enter or an IME key, and otherwise the bare key code is used. If that key is in KeyItems, it
' adds Ctrl, Shift and Alt flags from keyData and reads the Win state separately. It then stores
' the result in HotKey and HotKeyWin and shows text built by HotKeyHelper.GetHotKeyText. KeyItems
' must be assigned before keys arrive, and HotKeyWin should be set before HotKey, because the
' HotKey setter reads it to render the text.
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports System.Windows.Forms

''' <summary>
''' ホットキー入力を受け付けるテキストボックス
''' </summary>
Public Class HotTextBox
    Inherits TextBox

    ''' <summary>
    ''' These constants are compared against the whole lParam of the key message, so a key is
    ''' recognised only when every bit matches; any other lParam for the same key falls back to the
    ''' plain key code.
    ''' </summary>
    Private Const LeftAltKey As Integer = 540540929 '~Keys.LMenu
    Private Const RightAltKey As Integer = 557318145 '~Keys.RMenu
    Private Const LeftControlKey As Integer = 1900545 '~Keys.LControl
    Private Const RightControlKey As Integer = 18677761 '~Keys.RControl
    Private Const LeftShiftKey As Integer = 2752513 '~Keys.LShift   
    Private Const RightShiftKey As Integer = 3538945 '~Keys.RShift
    Private Const EnterKey As Integer = 1835009 '~Keys.Enter
    Private Const PadEnterKey As Integer = 18612225 '~Keys.Separator
    Private Const CapsLockKey As Integer = 1077542913 'Shift + CapsLock ~Keys.Capital
    Private Const CapsLockKey2 As Integer = 3801089  'Shift + CapsLock ~Keys.Capital
    Private Const HankakuZenkakuKey As Integer = 2686977 '重複="英数"と"半角/全角" KeyCode=245
    Private Const IMEConvertKey As Integer = 7929857 '~Keys.IMEConvert
    Private Const IMENonconvertKey As Integer = 8060929 '~Keys.IMENonconvert
    Private Const KatakanaKey As Integer = 7340033 'Shift + カタカナ/ひらがな KeyCode=120
    Private Const HiraganaKey As Integer = 1081081857  'カタカナ/ひらがな
    ''' <summary>
    ''' ホットキーリスト
    ''' </summary>
    Public Property KeyItems() As List(Of KeyItem)

    ''' <summary>
    ''' キーボードタイプ
    ''' </summary>
    Public Property KeyboardType() As KeyboardType

    Private _HotKey As Keys
    ''' <summary>
    ''' ホットキー
    ''' </summary>
    Public Property HotKey() As Keys
        Get
            Return Me._HotKey
        End Get
        Set(ByVal value As Keys)
            Me._HotKey = value
            If value = Keys.None Then
                Me.Text = String.Empty
            Else
                ' The setter looks the key up in KeyHelper.KeyAllItems, not KeyItems, and passes
                ' Nothing on when the key is absent.
                Dim mainKey As Keys = value And Keys.KeyCode
                Dim keyItem As KeyItem = KeyHelper.KeyAllItems.FirstOrDefault(Function(p) p.Key = mainKey)
                Me.Text = HotKeyHelper.GetHotKeyText(value, Me.HotKeyWin, keyItem, Me.KeyboardType)
            End If
        End Set
    End Property

    Private _HotKeyWin As Boolean
    ''' <summary>
    ''' Winキーの状態を示す
    ''' </summary>
    Public Property HotKeyWin() As Boolean
        Get
            Return Me._HotKeyWin
        End Get
        Set(ByVal value As Boolean)
            Me._HotKeyWin = value
        End Set
    End Property

    Public Sub New()
        '日本語IME無効化
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
    End Sub

    ''' <summary>
    ''' Returns the side-specific key or the key code with modifier flags stripped, so the caller
    ''' must rebuild the modifiers from keyData itself.
    ''' </summary>
    Private Function GetPressKey(ByVal lParam As IntPtr, ByVal keyData As Keys) As Keys
        '左右の制御キー判定
        Dim leftRightKey As Keys = Me.GetLeftRightKey(lParam.ToInt32())
        If leftRightKey <> Keys.None Then
            Return leftRightKey
        End If

        'その他のキー
        Return keyData And Keys.KeyCode
    End Function

    ''' <summary>
    ''' 認識漏れする特殊キーを返す
    ''' </summary>
    Private Function GetLeftRightKey(ByVal lParam As Integer) As Keys
        ' Several lParam values collapse onto one key (both caps-lock forms give Capital, both
        ' kana forms give KanaMode), so the caller sees a single key whichever variant arrived.
        Select Case lParam
            Case LeftAltKey : Return Keys.LMenu
            Case RightAltKey : Return Keys.RMenu
            Case LeftControlKey : Return Keys.LControlKey
            Case RightControlKey : Return Keys.RControlKey
            Case LeftShiftKey : Return Keys.LShiftKey
            Case RightShiftKey : Return Keys.RShiftKey
            Case EnterKey : Return Keys.Return
            Case PadEnterKey : Return Keys.Separator
            Case CapsLockKey : Return Keys.Capital
            Case CapsLockKey2 : Return Keys.Capital
            Case IMEConvertKey : Return Keys.IMEConvert
            Case IMENonconvertKey : Return Keys.IMENonconvert
            Case HankakuZenkakuKey : Return Keys.IMEModeChange
            Case KatakanaKey : Return Keys.KanaMode
            Case HiraganaKey : Return Keys.KanaMode
            Case Else : Return Keys.None
        End Select
    End Function

    ''' <summary>
    ''' The Win flag is always cleared, but HotKey is reset only when set, which skips a redundant
    ''' text reset through the setter.
    ''' </summary>
    Public Sub ClearHotKey()
        Me.HotKeyWin = False
        If Me.HotKey <> Keys.None Then
            Me.HotKey = Keys.None
        End If
    End Sub

    ''' <summary>
    ''' Returning True marks the key as handled, so the TextBox never inserts typed characters; only
    ''' Tab, Shift+Tab and unmodified Enter go to base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        'キーコード(左右別・エスケープ終了)取得
        Dim pressKey As Keys = Me.GetPressKey(msg.LParam, keyData)
        'キーリスト確認
        If pressKey <> Keys.None Then
            ' LButton Or Back equals the Tab code (1 Or 8 = 9), so the second test is Shift+Tab.
            If keyData = Keys.Tab OrElse keyData = (Keys.LButton Or Keys.Back Or Keys.Shift) Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If

            ' Only a bare Enter is passed on; Ctrl+Enter and similar combinations fall through and
            ' can be captured.
            If keyData = Keys.Enter Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If

            ' The lookup uses pressKey without modifiers, so a list item matches regardless of
            ' which modifiers are held.
            Dim keyItem As KeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = pressKey)
            If Not keyItem Is Nothing Then
                'ホットキー描画
                Dim stringBuilder As New System.Text.StringBuilder()

                '現在押されている修飾キーを検出
                Dim modKeys As Keys = keyData And Keys.Modifiers
                Dim isCtrl As Boolean = (modKeys And Keys.Control) = Keys.Control
                Dim isShift As Boolean = (modKeys And Keys.Shift) = Keys.Shift
                Dim isAlt As Boolean = (modKeys And Keys.Alt) = Keys.Alt
                ' Win is not among the Keys modifier flags in keyData, so its current state is
                ' read from the keyboard; a set &H8000 bit means the key is down.
                Dim isWinLeft As Boolean = &H8000 = (GetAsyncKeyState(Keys.LWin) And &H8000)
                Dim isWinRight As Boolean = &H8000 = (GetAsyncKeyState(Keys.RWin) And &H8000)
                Dim hotKey As Keys = pressKey
                If isCtrl = True Then
                    hotKey = hotKey Or Keys.Control
                End If
                If isShift = True Then
                    hotKey = hotKey Or Keys.Shift
                End If
                If isAlt = True Then
                    hotKey = hotKey Or Keys.Alt
                End If

                ' A bare key is never stored without a modifier: pressing F5 alone with no Win key
                ' gives F5 Or Control Or Alt, while with Win held the bare F5 stays and HotKeyWin
                ' carries the modifier.
                If ((hotKey And Keys.Modifiers) = 0) AndAlso isWinLeft = False AndAlso isWinRight = False Then
                    hotKey = hotKey Or Keys.Control Or Keys.Alt
                End If

                ' True when either Win key is down.
                Me.HotKeyWin = IIf(isWinLeft = False AndAlso isWinRight = False, False, True)

                Me.HotKey = hotKey
                ' The HotKey setter has already set Text from KeyAllItems; this overwrites it with
                ' text built from the KeyItems entry.
                Me.Text = HotKeyHelper.GetHotKeyText(hotKey, Me.HotKeyWin, keyItem, Me.KeyboardType)
                Return True
            End If
        End If

        ' Any key not found in KeyItems clears the stored hot key and is swallowed rather than
        ' typed.
        Me.ClearHotKey()

        ' ClearHotKey blanks Text only when a hot key was set, so this line empties the box in
        ' every case.
        Me.Text = String.Empty
        Return True
    End Function

End Class
