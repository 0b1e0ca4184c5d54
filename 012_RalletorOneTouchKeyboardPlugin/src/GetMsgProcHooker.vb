Imports System.Collections.Generic
Imports System.Windows.Forms

''' <summary>
'''システム上のウィンドウのメッセージキューから取り出されるメッセージを処理するデリゲードを登録するクラス
''' </summary>
''' <remarks>登録したデリゲードは自動的に解除はされないため必ず解除すること</remarks>
Public MustInherit Class GetMsgProcHooker

	''' <summary>
	''' Shared by all callers; delegates run in the order added, and a delegate added twice runs
	''' twice.
	''' </summary>
	Private Shared procList As New List(Of GetMsgProc)

	Private Sub New()
	End Sub

	Public Delegate Sub GetMsgProc(ByVal m As Message)

	Friend Shared Sub HookProc(ByVal m As Message)
		' A handler must not call AddProc or RemoveProc here, because changing the list during For
		' Each throws.
		For Each proc As GetMsgProc In procList
			proc.Invoke(m)
		Next
	End Sub

	Public Shared Sub AddProc(ByVal proc As GetMsgProc)
		procList.Add(proc)
	End Sub

	Public Shared Sub RemoveProc(ByVal proc As GetMsgProc)
		procList.Remove(proc)
	End Sub

End Class
