' Keeps one shared list of keyboard-event callbacks. HookProc, callable only inside the assembly,
' passes each event to every callback in the order they were added, sharing lParam and one handled
' flag by reference, so a later callback sees an earlier one's changes.
Imports System.Collections.Generic

''' <summary>
'''システム上のキーボードイベントが発生したあと処理するデリゲードを登録するクラス
''' </summary>
''' <remarks>登録したデリゲードは自動的に解除はされないため必ず解除すること</remarks>
Public MustInherit Class LowLevelKeyboardProcHooker

	Private Shared procList As New List(Of LowLevelKeyboardProc)

	Private Sub New()
	End Sub

	Public Delegate Sub LowLevelKeyboardProc(ByVal wParam As IntPtr, ByRef lParam As KeyboardLowLevelHookStructure, ByRef handled As Boolean)

	Friend Shared Sub HookProc(ByVal wParam As IntPtr, ByRef lParam As KeyboardLowLevelHookStructure, ByRef handled As Boolean)
		For Each proc As LowLevelKeyboardProc In procList
			proc.Invoke(wParam, lParam, handled)
		Next
	End Sub

	Public Shared Sub AddProc(ByVal proc As LowLevelKeyboardProc)
		' Adding the same delegate twice makes it run twice per event.
		procList.Add(proc)
	End Sub

	Public Shared Sub RemoveProc(ByVal proc As LowLevelKeyboardProc)
		' Remove drops only the first matching entry of a delegate that was added more than once.
		procList.Remove(proc)
	End Sub

End Class
