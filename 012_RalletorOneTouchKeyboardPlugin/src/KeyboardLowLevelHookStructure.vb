Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
'''システムキーボードフック時に送られる情報
''' </summary>
''' <remarks>KBDLLHOOKSTRUCT</remarks>
Public Structure KeyboardLowLevelHookStructure

	Sub New(ByVal data As NativeMethod.KBDLLHOOKSTRUCTMsg)
		vkCode = data.vkCode
		scanCode = data.scanCode
		flags = data.flags
		time = data.time
		dwExtraInfo = data.dwExtraInfo

		' vkCode is copied directly into Keys, so Keys holds only the key code and never
		' modifier bits such as Shift or Control.
		Keys = CType(data.vkCode, Keys)

		' A message matching none of these cases leaves ActionType at its default, None.
		Select Case data.msg
			Case NativeMethod.WM_KEYDOWN
				ActionType = KeyboardActionType.KeyDown
			Case NativeMethod.WM_KEYUP
				ActionType = KeyboardActionType.KeyUp
			Case NativeMethod.WM_SYSKEYDOWN
				ActionType = KeyboardActionType.SysKeyDown
			Case NativeMethod.WM_SYSKEYUP
				ActionType = KeyboardActionType.SysKeyUp
		End Select
	End Sub

	''' <summary>
	'''仮想キーコード
	''' </summary>
	''' <remarks></remarks>
	Public vkCode As Integer

	''' <summary>
	'''物理スキャンコード
	''' </summary>
	''' <remarks></remarks>
	Public scanCode As Integer

	''' <summary>
	'''フラグ
	''' </summary>
	''' <remarks></remarks>
	Public flags As KeyboardLowLevelHookStructureFlags

	''' <summary>
	'''イベントが発生した時間
	''' </summary>
	''' <remarks></remarks>
	Public time As Integer

	''' <summary>
	'''追加情報
	''' </summary>
	''' <remarks></remarks>
	Public dwExtraInfo As IntPtr

	''' <summary>
	'''キー
	''' </summary>
	''' <remarks></remarks>
	Public Keys As Keys

	''' <summary>
	'''操作動作種別 （参考：Windows メッセージ）
	''' </summary>
	''' <remarks></remarks>
	Public ActionType As KeyboardActionType

End Structure

''' <summary>
'''フラグ
''' </summary>
''' <remarks></remarks>
<Flags()> _
Public Enum KeyboardLowLevelHookStructureFlags
	''' <summary>
	'''テンキーの Enter キーか、テンキーパッドの左矢印、右矢印、上矢印、下矢印キー
	''' </summary>
	LLKHF_EXTENDED = &H1
	''' <summary>
	'''このフックによってイベントが挿入された
	''' </summary>
	LLKHF_INJECTED = &H10
	''' <summary>
	'''[ALT] キーが押されている
	''' </summary>
	LLKHF_ALTDOWN = &H20
	''' <summary>
	'''キーが押されていない
	''' </summary>
	LLKHF_UP = &H80
End Enum
