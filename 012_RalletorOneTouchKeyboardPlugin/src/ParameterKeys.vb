''' <summary>
'''プログラムがコマンドに渡すパラメータのキー
''' </summary>
Public NotInheritable Class ParameterKeys

	''' <summary>
	'''ドロップしたファイル （CommandHelper.ToFileDrop の値）
	''' </summary>
	Public Const FileDrop As String = "FileDrop"

	''' <summary>
	'''選択したメニューの項目の Tag
	''' </summary>
	Public Const MenuTag As String = "MenuTag"

	Private Sub New()
	End Sub

End Class
