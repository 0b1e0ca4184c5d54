Imports System.Collections.Generic
Imports System.Windows.Forms

''' <summary>
'''システム上のウィンドウが受け取るメッセージを処理するデリゲードを登録するクラス
''' </summary>
''' <remarks>登録したデリゲードは自動的に解除はされないため必ず解除すること</remarks>
Public MustInherit Class CallWndProcHooker

	''' <summary>
	''' The same delegate may be added twice and is then invoked twice; RemoveProc drops one equal
	''' entry at a time.
	''' </summary>
	Private Shared procList As New List(Of CallWndProc)

	Private Sub New()
	End Sub

	Public Delegate Sub CallWndProc(ByVal m As Message)

	Friend Shared Sub HookProc(ByVal m As Message)
		' A proc must not call AddProc or RemoveProc while it runs, because changing the list
		' during this loop throws.
		For Each proc As CallWndProc In procList
			proc.Invoke(m)
		Next
	End Sub

	Public Shared Sub AddProc(ByVal proc As CallWndProc)
		procList.Add(proc)
	End Sub

	Public Shared Sub RemoveProc(ByVal proc As CallWndProc)
		procList.Remove(proc)
	End Sub

End Class
