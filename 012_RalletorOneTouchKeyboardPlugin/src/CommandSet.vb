''' <summary>
'''ガジェットからバーに渡す実行するコマンドとパラメータ
''' </summary>
Public Class CommandSet

	''' <summary>
	''' Both are kept as given, so the dictionary stays the same instance the gadget passes in.
	''' </summary>
	Public Sub New(ByVal command As CommandBase, ByVal param As Dictionary(Of String, String))
		_Command = command
		_Param = param
	End Sub

	Private _Command As CommandBase
	Public ReadOnly Property Command() As CommandBase
		Get
			Return _Command
		End Get
	End Property

	Private _Param As Dictionary(Of String, String)
	Public ReadOnly Property Param() As Dictionary(Of String, String)
		Get
			Return _Param
		End Get
	End Property

	''' <summary>
	'''ブックマークメニューとマルチコマンドのパラメータ （プログラムの型なので Object で持つ）
	''' </summary>
	Public Property BookmarkParameter As Object

End Class
