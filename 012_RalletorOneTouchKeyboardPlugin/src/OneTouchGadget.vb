Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
'''ワンタッチバーに配置するガジェットの基本クラス
''' </summary>
''' <remarks>
''' The bar sets HostWindow and Setting, asks for the size, and paints the gadget into its own
''' layered bitmap through DrawGadget. The Protected helpers hand a gadget's requests to the bar;
''' once the gadget is removed (HostWindow is Nothing) they do nothing.
''' </remarks>
Public Class OneTouchGadget
	Inherits UserControl

	''' <summary>
	'''ガジェットを配置しているバー
	''' </summary>
	Public Property HostWindow As IOneTouchBar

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

#Region "ガジェットの情報"

	''' <summary>
	'''ガジェット名
	''' </summary>
	Public Overridable ReadOnly Property GadgetName() As String
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	'''ガジェットの説明
	''' </summary>
	Public Overridable ReadOnly Property Description() As String
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	'''ガジェットの分類 （"," で区切るとメニューの階層になる）
	''' </summary>
	Public Overridable ReadOnly Property Category() As String
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	'''ガジェットの画像
	''' </summary>
	Public Overridable ReadOnly Property Image() As Image
		Get
			Return Nothing
		End Get
	End Property

#End Region

#Region "バーから呼ばれる処理"

	''' <summary>
	'''指定した高さのときのガジェットの幅 （バーは 32 未満を 32 にする）
	''' </summary>
	Public Overridable Function ActualWidth(ByVal gadgetHeight As Integer) As Integer
		Return 0
	End Function

	''' <summary>
	'''指定した幅のときのガジェットの高さ （バーは 32 未満を 32 にする）
	''' </summary>
	Public Overridable Function ActualHeight(ByVal gadgetWidth As Integer) As Integer
		Return 0
	End Function

	''' <summary>
	'''ガジェットを描画する
	''' </summary>
	''' <param name="g">バーの描画先</param>
	''' <param name="rect">バー上のガジェットの範囲</param>
	Public Overridable Sub DrawGadget(ByVal g As Graphics, ByVal rect As Rectangle)
	End Sub

	''' <summary>
	'''設定コントロールを使うかどうか
	''' </summary>
	Public Overridable ReadOnly Property UseSettingControl() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''設定コントロールを作成する （UseSettingControl が True の場合にオーバーライドする）
	''' </summary>
	Public Overridable Function CreateSettingControl() As GadgetSettingControl
		Return Nothing
	End Function

	''' <summary>
	'''Setting が変更されたときの処理
	''' </summary>
	Public Overridable Sub UpdateSetting()
	End Sub

	''' <summary>
	'''バーが閉じるときの処理
	''' </summary>
	Public Overridable Sub Close()
	End Sub

#End Region

#Region "バーへの要求"

	''' <summary>
	'''バーのデザイン
	''' </summary>
	Protected ReadOnly Property HostDesign() As OneTouchBarDesign
		Get
			If HostWindow Is Nothing Then Return Nothing
			Return HostWindow.Design
		End Get
	End Property

	''' <summary>
	'''ガジェットを再描画する
	''' </summary>
	Protected Sub RenderGadget()
		If HostWindow IsNot Nothing Then HostWindow.RenderGadget(Me)
	End Sub

	''' <summary>
	'''ガジェットの大きさが変わったことをバーに知らせる
	''' </summary>
	Protected Sub SizeChangeGadget()
		If HostWindow IsNot Nothing Then HostWindow.SizeChangeGadget(Me)
	End Sub

	Protected Sub MouseEnterGadget()
		If HostWindow IsNot Nothing Then HostWindow.MouseEnterGadget(Me)
	End Sub

	Protected Sub MouseLeaveGadget()
		If HostWindow IsNot Nothing Then HostWindow.MouseLeaveGadget(Me)
	End Sub

	''' <summary>
	'''設定画面を開く
	''' </summary>
	''' <param name="settingKey">設定コントロールの SettingKey に渡す値</param>
	Protected Sub ShowSettingGadget(ByVal settingKey As Object)
		If HostWindow IsNot Nothing Then HostWindow.ShowSettingGadget(Me, settingKey)
	End Sub

	Protected Sub CloseSettingGadget()
		If HostWindow IsNot Nothing Then HostWindow.CloseSettingGadget(Me)
	End Sub

	''' <summary>
	'''設定を変更して保存する
	''' </summary>
	Protected Sub UpdateSettingGadget(ByVal setting As Dictionary(Of String, String))
		If HostWindow IsNot Nothing Then HostWindow.UpdateSettingGadget(Me, setting)
	End Sub

	''' <summary>
	'''コマンドを実行する
	''' </summary>
	Protected Sub ExecuteCommandGadget(ByVal commandSets As List(Of CommandSet), ByVal position As Point, ByVal fileDropBase64 As String)
		If HostWindow IsNot Nothing Then HostWindow.ExecuteCommandGadget(commandSets, position, fileDropBase64)
	End Sub

	''' <summary>
	'''バーのウィンドウハンドル
	''' </summary>
	Protected Function GetHostHandle() As IntPtr
		If HostWindow Is Nothing Then Return IntPtr.Zero
		Return HostWindow.GetHandle()
	End Function

	''' <summary>
	'''バーがアクティブかどうか
	''' </summary>
	Protected Function IsHostActivated() As Boolean
		If HostWindow Is Nothing Then Return False
		Return HostWindow.IsActivated()
	End Function

#End Region

End Class
