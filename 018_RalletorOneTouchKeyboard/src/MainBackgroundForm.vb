''' <summary>
''' アプリケーションがアクティベートされる際に一時的にアクティブとなる背景用のフォーム。
''' 透過フォームをウィンドウから隠すために使う。
''' </summary>
''' <remarks>
'''   ショートカットキーや透過フォームクリックでもImeOnを実現するメインフォームへの制御を渡すため、
''' ImeOn用キーフックが阻害される可能性のあるタスクバーやシステムトレイからメインフォームを隠すために用意されたクラス。
'''  メインフォームがアクティブになった時にこのフォームをアクティベートし、代わりにアクティブ化されることによる
''' 重なり順とタスクバーへの表示を隔離する効果を持つ。
'''  ただし、Windowsシステムの特性上、このフォームをメインフォーム側からアクティブにしただけでは重なり順自体は変更されない。
''' アクティブになる瞬間に親であるメインフォームに焦点を移すものか？
'''  ただし親にセットしてしまうと最大化最小化の設定がシンクロする重大な副作用が発生するため、Shown・Activatedコール中に自前で制御する。
''' </remarks>
Public Class MainBackgroundForm

#Region "Singleton---------------------"
	''' <summary>
	''' Private so every instance comes from GetInstance, which builds a new form whenever the held
	''' one is missing or disposed.
	''' </summary>
	Private Sub New()
		InitializeComponent()
	End Sub

	Private Shared instance As MainBackgroundForm

	Public Shared Function GetInstance() As MainBackgroundForm
		If (IsNothingOrDisposed()) Then
			instance = New MainBackgroundForm
		End If
		Return instance
	End Function

	Shared Property ConstLocation As Point
	Public Shared Function IsNothingOrDisposed() As Boolean
		If (instance Is Nothing) Then Return True
		If (instance.IsDisposed) Then Return True
		Return False
	End Function
#End Region

	''' <summary>
	''' Pins the form to ConstLocation by undoing any move at once; until ConstLocation is set it is
	''' the default point (0,0).
	''' </summary>
	Private Sub MainBackgroundForm_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
		If (Me.Location <> ConstLocation) Then Me.Location = ConstLocation
	End Sub

End Class
