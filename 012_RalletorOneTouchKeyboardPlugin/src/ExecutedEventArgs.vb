''' <summary>
'''コマンドの実行結果
''' </summary>
''' <remarks>The program reads Error first, then Break; neither set means the command completed.</remarks>
Public Class ExecutedEventArgs
	Inherits EventArgs

	''' <summary>
	'''正常に終了したことを表す （EventArgs.Empty を隠す）
	''' </summary>
	Public Shared Shadows ReadOnly Empty As New ExecutedEventArgs()

	Public Sub New()
		MyBase.New()
	End Sub

	''' <param name="break">True ならマルチコマンドを中断する</param>
	Public Sub New(ByVal break As Boolean)
		MyBase.New()
		_Break = break
	End Sub

	''' <param name="error">実行できなかった理由</param>
	Public Sub New(ByVal [error] As Exception)
		MyBase.New()
		_Error = [error]
	End Sub

	Private _Break As Boolean = False
	''' <summary>
	'''マルチコマンドを中断するかどうか
	''' </summary>
	Public ReadOnly Property [Break]() As Boolean
		Get
			Return _Break
		End Get
	End Property

	Private _Error As Exception = Nothing
	''' <summary>
	'''エラー内容
	''' </summary>
	Public ReadOnly Property [Error]() As Exception
		Get
			Return _Error
		End Get
	End Property

End Class
