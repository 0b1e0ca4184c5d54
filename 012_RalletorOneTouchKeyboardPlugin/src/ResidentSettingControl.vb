Public Class ResidentSettingControl

	''' <summary>
	''' Starts as an empty dictionary, so Setting is never Nothing unless a caller assigns Nothing.
	''' </summary>
	Private _Setting As New Dictionary(Of String, String)
	''' <summary>
	'''常駐用設定
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Property Setting() As Dictionary(Of String, String)
		Get
			Return _Setting
		End Get
		Set(ByVal value As Dictionary(Of String, String))
			' Stores the caller's dictionary itself, so later edits through either reference
			' affect both.
			_Setting = value
		End Set
	End Property

	''' <summary>
	'''設定キー更新処理
	''' </summary>
	''' <remarks></remarks>
	Public Overridable Sub UpdateParameter()

	End Sub

	''' <summary>
	'''設定値の検証メッセージを表示する
	''' </summary>
	''' <value></value>
	''' <returns>エラーメッセージ 問題がある場合は改行でメッセージを連結する</returns>
	''' <remarks></remarks>
	Public Overridable Function ValidateMessage() As String
		' Nothing means the values passed validation.
		Return Nothing
	End Function

End Class
