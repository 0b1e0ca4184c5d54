Imports System.Windows.Forms

''' <summary>
'''タスクトレイのアイコンからバルーンを表示する
''' </summary>
Public NotInheritable Class BalloonTip

	''' <summary>
	''' Holds a single handler: each Register call replaces the previous one.
	''' </summary>
	Private Shared showHandler As Action(Of Integer, String, String, ToolTipIcon)

	Private Sub New()
	End Sub

	''' <summary>
	'''バルーンを表示するプログラムの処理を登録する （プログラムが起動時に呼ぶ）
	''' </summary>
	Public Shared Sub Register(ByVal handler As Action(Of Integer, String, String, ToolTipIcon))
		showHandler = handler
	End Sub

	''' <summary>
	'''バルーンを表示する
	''' </summary>
	''' <param name="timeout">表示する時間 （ミリ秒）</param>
	Public Shared Sub Show(ByVal timeout As Integer, ByVal title As String, ByVal text As String, ByVal icon As ToolTipIcon)
		' Until Register has been called, a call does nothing, so commands may call Show at any
		' time without checking.
		If showHandler IsNot Nothing Then showHandler.Invoke(timeout, title, text, icon)
	End Sub

End Class
