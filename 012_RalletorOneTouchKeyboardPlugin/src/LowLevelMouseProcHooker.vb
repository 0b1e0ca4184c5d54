' Keeps one shared list of mouse-event callbacks. HookProc, callable only inside the assembly,
' calls every callback in the order added, passing lParam and one handled flag by reference, so
' later callbacks see earlier changes.
Imports System.Collections.Generic

''' <summary>
'''システム上のマウスイベントが発生したあと処理するデリゲードを登録するクラス
''' </summary>
''' <remarks>登録したデリゲードは自動的に解除はされないため必ず解除すること</remarks>
Public MustInherit Class LowLevelMouseProcHooker

	Private Shared procList As New List(Of LowLevelMouseProc)

	Private Sub New()
	End Sub

	Delegate Sub LowLevelMouseProc(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)

	Friend Shared Sub HookProc(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)
		For Each proc As LowLevelMouseProc In procList
			proc.Invoke(wParam, lParam, handled)
		Next
	End Sub

	Public Shared Sub AddProc(ByVal proc As LowLevelMouseProc)
		procList.Add(proc)
	End Sub

	Public Shared Sub RemoveProc(ByVal proc As LowLevelMouseProc)
		procList.Remove(proc)
	End Sub

End Class
