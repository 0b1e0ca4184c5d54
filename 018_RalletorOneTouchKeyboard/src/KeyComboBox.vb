' Fills a ComboBox's text by pressing a key instead of typing or choosing. ProcessCmdKey first
' drops generic Alt, Ctrl and Shift messages whose lParam matches none of the known values. It
' then resolves left or right modifiers and Enter from an exact lParam match and looks the key up
' in KeyItems. A listed key is shown through KeyHelper.GetKeyName, and any other key blanks the
' text. Tab is the only key passed to base handling, and KeyItems must be assigned before keys
' arrive.
Imports System.Windows.Forms

''' <summary>
''' キー選択コンボボックス
''' </summary>
Public Class KeyComboBox
    Inherits ComboBox

    Private Const LeftAltKey As Integer = 540540929 '~Keys.LMenu
    Private Const RightAltKey As Integer = 557318145 '~Keys.RMenu
    Private Const LeftControlKey As Integer = 1900545 '~Keys.LControl
    Private Const RightControlKey As Integer = 18677761 '~Keys.RControl
    Private Const LeftShiftKey As Integer = 2752513 '~Keys.LShift   
    Private Const RightShiftKey As Integer = 3538945 '~Keys.RShift
    Private Const EnterKey As Integer = 1835009 '~Keys.Enter
    Private Const PadEnterKey As Integer = 18612225 '~Keys.Separator

    ''' <summary>
    ''' キーリスト
    ''' </summary>
    Public Property KeyItems() As List(Of KeyItem)

    ''' <summary>
    ''' キーボードタイプ
    ''' </summary>
    Public Property KeyboardType() As KeyboardType

    Public Sub New()
        '右クリックメニュー無効
        Me.ContextMenuStrip = New ContextMenuStrip()
    End Sub

    ''' <summary>
    ''' Returns True only for a generic Menu, ControlKey or ShiftKey whose lParam is none of the six
    ''' listed values; such messages are swallowed before lookup.
    ''' </summary>
    Private Function IsHoldKey(ByVal lParam As Integer, ByVal keyData As Keys) As Boolean
        Dim mainKey As Keys = keyData And Keys.KeyCode
        If mainKey <> Keys.Menu AndAlso mainKey <> keys.ControlKey AndAlso mainKey <> keys.ShiftKey Then
            Return False
        End If
        Select Case lParam
            Case LeftAltKey, _
            RightAltKey, _
            LeftControlKey, _
            RightControlKey, _
            LeftShiftKey, _
            RightShiftKey
            Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Unlike the hot-key text box, this keeps the modifier flags in keyData, so Shift+A will not
    ''' match an item keyed on A alone.
    ''' </summary>
    Private Function GetPressKey(ByVal lParam As IntPtr, ByVal keyData As Keys) As Keys
        '左右の制御キー判定
        Dim leftRightKey As Keys = Me.GetLeftRightKey(lParam.ToInt32())
        If leftRightKey <> Keys.None Then
            Return leftRightKey
        End If

        'その他のキー
        Return keyData
    End Function

    ''' <summary>
    ''' 認識漏れする特殊キーを返す
    ''' </summary>
    Private Function GetLeftRightKey(ByVal lParam As Integer) As Keys
        Select Case lParam
            Case LeftAltKey : Return Keys.LMenu
            Case RightAltKey : Return Keys.RMenu
            Case LeftControlKey : Return Keys.LControlKey
            Case RightControlKey : Return Keys.RControlKey
            Case LeftShiftKey : Return Keys.LShiftKey
            Case RightShiftKey : Return Keys.RShiftKey
            Case EnterKey : Return Keys.Return
            Case PadEnterKey : Return Keys.Separator
            Case Else : Return Keys.None
        End Select
    End Function

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        Me.Text = Me.Text
        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '長押し中を除去
        If Me.IsHoldKey(msg.LParam.ToInt32(), keyData) Then
            Return True
        End If

        'キーコード(左右別・エスケープ終了)取得
        Dim pressKey As Keys = Me.GetPressKey(msg.LParam, keyData)
        If pressKey <> Keys.None Then
            ' Tab is passed to base handling with or without modifiers.
            If (pressKey And Keys.KeyCode) = Keys.Tab Then
                Return MyBase.ProcessCmdKey(msg, keyData)
            End If

            'キーリスト確認
            Dim keyItem As KeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = pressKey)
            If Not keyItem Is Nothing Then
                Me.Text = KeyHelper.GetKeyName(keyItem, Me.KeyboardType)
                Return True
            End If
        End If

        Me.Text = String.Empty
        ' Returning True consumes every key that reaches here, so the combo box's own editing and
        ' selection keys never act.
        Return True
    End Function

End Class
