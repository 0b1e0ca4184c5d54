' Combo box that records a single key press instead of typed text. Each keystroke reaching
' ProcessCmdKey is resolved to one Keys value and looked up in KeyItems; a match is shown by name
' and stored in SingleKey. The hard-coded lParam values tell left from right modifiers and pick
' out IME keys where keyData alone cannot. Choosing from the drop-down also sets SingleKey, by
' index into KeyItems.
Imports System.Windows.Forms

Public Class SingleHotComboBox
	Inherits ComboBox

	Public Sub New()
		' The IME is turned off so keystrokes reach the control as keys instead of being composed
		' into text.
		Me.ImeMode = System.Windows.Forms.ImeMode.Off
	End Sub

	Private Const LeftAltKey As Integer = &H20380001			' 56 + 1
	Private Const RightAltKey As Integer = &H21380001			' 56 + 1 + 256
	Private Const LeftControlKey As Integer = &H1D0001			' 29 + 1
	Private Const RightControlKey As Integer = &H11D0001		' 29 + 1 + 256
	Private Const LeftShiftKey As Integer = &H2A0001			' 42 + 1
	Private Const RightShiftKey As Integer = &H360001			' 54 + 1
	Private Const EnterKey As Integer = &H1C0001				' 28 + 1
	Private Const PadEnterKey As Integer = &H11C0001			' 28 + 1 + 256
	Private Const CapsLockKey As Integer = &H403A0001
	Private Const CapsLockKey2 As Integer = &H3A0001			' 58 + 1
	Private Const HankakuZenkakuKey As Integer = &H290001		' 41 + 1
	Private Const IMEConvertKey As Integer = &H790001			' 121 + 1
	Private Const IMENonconvertKey As Integer = &H7B0001		' 123 + 1
	Private Const KatakanaKey As Integer = &H700001				' 112 + 1
	Private Const HiraganaKey As Integer = &H40700001			' 112 + 1

	''' <summary>
	''' Returns True only for Alt, Ctrl or Shift keystrokes whose lParam is none of the six listed
	''' values, such as a held-down repeat. ProcessCmdKey swallows those, so the shown key stays
	''' unchanged; every other key returns False.
	''' </summary>
	Private Function IsHoldKey(lParam As Integer, keyData As Keys) As Boolean
		Select Case keyData And Keys.KeyCode
			Case Keys.Menu, Keys.ControlKey, Keys.ShiftKey
				Select Case lParam
					Case LeftAltKey, RightAltKey			' Alt
					Case LeftControlKey, RightControlKey	' Control
					Case LeftShiftKey, RightShiftKey		' Shift
					Case Else
						Return True
				End Select

		End Select

		Return False
	End Function

	Private Function GetPressKey(lParam As IntPtr, keyData As Keys) As Keys
		Dim key = Me.GetLeftRightKey(lParam.ToInt32())
		If key <> Keys.None Then Return key

		Return keyData
	End Function

	''' <summary>
	''' lParam is compared as a whole value, so only these exact values map to a key. Anything else
	''' yields Keys.None, and GetPressKey then falls back to keyData.
	''' </summary>
	Private Function GetLeftRightKey(lParam As Integer) As Keys
		Select Case lParam
			Case LeftAltKey				: Return Keys.LMenu
			Case RightAltKey			: Return Keys.RMenu
			Case LeftControlKey			: Return Keys.LControlKey
			Case RightControlKey		: Return Keys.RControlKey
			Case LeftShiftKey			: Return Keys.LShiftKey
			Case RightShiftKey			: Return Keys.RShiftKey
			Case EnterKey				: Return Keys.Enter
			Case PadEnterKey			: Return Keys.Separator
			Case CapsLockKey			: Return Keys.Capital
			Case CapsLockKey2			: Return Keys.Capital
			Case IMEConvertKey			: Return Keys.IMEConvert
			Case IMENonconvertKey		: Return Keys.IMENonconvert
			Case HankakuZenkakuKey		: Return Keys.IMEModeChange
			Case KatakanaKey			: Return Keys.KanaMode
			Case HiraganaKey			: Return Keys.KanaMode
		End Select

		Return Keys.None
	End Function

	Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As Keys) As Boolean
		' Example: pressing right Ctrl gives a ControlKey keyData with lParam RightControlKey. It
		' is not held, so GetPressKey returns RControlKey and that item is looked up.
		If Me.IsHoldKey(msg.LParam.ToInt32(), keyData) Then
			Return True
		End If

		Dim k = Me.GetPressKey(msg.LParam, keyData)

		If k <> Keys.None Then
			' Tab and Enter, judged by keyData, go to the base handler before any lookup, so they
			' keep their usual role and are never recorded.
			If (keyData And Keys.KeyCode) = Keys.Tab Then
				Return MyBase.ProcessCmdKey(msg, keyData)
			End If
			If (keyData And Keys.KeyCode) = Keys.Enter Then
				Return MyBase.ProcessCmdKey(msg, keyData)
			End If

			' The comparison uses the full value, so a keyData that carries modifier flags matches
			' only an item stored with those same flags.
			Dim keyItem As KeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = k)

			If keyItem IsNot Nothing Then
				Me.Text = KeyHelper.GetKeyName(keyItem, Me.KeyboardType)
				Me.SingleKey = keyItem.Key
				Return True
			End If
		End If

		' An unmatched key clears the selection but still returns True, so the keystroke never
		' reaches the box as typing.
		Me.Text = String.Empty
		Me.SingleKey = Keys.None
		Return True
	End Function

	Private _KeyItems As List(Of KeyItem)
	Public Property KeyItems As List(Of KeyItem)
		Get
			Return _KeyItems
		End Get
		Set(value As List(Of KeyItem))
			_KeyItems = value
		End Set
	End Property

	Private _KeyboardType As KeyboardType
	Public Property KeyboardType As KeyboardType
		Get
			Return _KeyboardType
		End Get
		Set(value As KeyboardType)
			_KeyboardType = value
		End Set
	End Property

	Private _SingleKey As Keys
	Public Property SingleKey As Keys
		Get
			Return _SingleKey
		End Get
		Set(value As Keys)
			_SingleKey = value
		End Set
	End Property

	Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
		Dim index = Me.SelectedIndex

		If index = -1 Then
			Me.SingleKey = Keys.None

		Else
			' Assumes the drop-down items are in the same order as KeyItems, because the index is
			' used directly on that list.
			Me.SingleKey = Me.KeyItems(Me.SelectedIndex).Key
		End If

		MyBase.OnSelectedIndexChanged(e)
	End Sub
End Class
