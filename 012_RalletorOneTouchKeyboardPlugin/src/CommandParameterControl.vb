Imports System.Windows.Forms

''' <summary>
'''コマンドのパラメータ設定コントロールの基本クラス
''' </summary>
''' <remarks>The program sets Parameter before Load, calls ValidateMessage, then UpdateParameter, and reads Parameter back.</remarks>
Public Class CommandParameterControl
	Inherits UserControl

	Private _Parameter As New Dictionary(Of String, String)
	''' <summary>
	'''コマンドのパラメータ
	''' </summary>
	Public Property Parameter() As Dictionary(Of String, String)
		Get
			Return _Parameter
		End Get
		Set(ByVal value As Dictionary(Of String, String))
			_Parameter = value
		End Set
	End Property

	''' <summary>
	'''入力内容を Parameter に反映する
	''' </summary>
	Public Overridable Sub UpdateParameter()

	End Sub

	''' <summary>
	'''入力内容の検証メッセージ
	''' </summary>
	''' <returns>エラーメッセージ 問題がない場合は Nothing か空文字列</returns>
	Public Overridable Function ValidateMessage() As String
		Return Nothing
	End Function

End Class
