Imports System.Windows.Forms

''' <summary>
'''ガジェットの設定コントロールの基本クラス
''' </summary>
''' <remarks>The bar sets Setting and SettingKey (the value the gadget passed to ShowSettingGadget) before showing it.</remarks>
Public Class GadgetSettingControl
	Inherits UserControl

	Private _Setting As New Dictionary(Of String, String)
	''' <summary>
	'''ガジェットの設定
	''' </summary>
	Public Property Setting() As Dictionary(Of String, String)
		Get
			Return _Setting
		End Get
		Set(ByVal value As Dictionary(Of String, String))
			_Setting = value
		End Set
	End Property

	''' <summary>
	'''ガジェットが設定画面を開いたときに渡した値
	''' </summary>
	Public Property SettingKey As Object

	''' <summary>
	'''入力内容を Setting に反映する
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
