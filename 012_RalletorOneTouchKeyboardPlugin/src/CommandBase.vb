Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
'''コマンドの基本クラス
''' </summary>
''' <remarks>
''' The program creates every command through its public parameterless constructor and uses a
''' fresh instance for each run. A command raises Executed on every path, also when it finishes
''' asynchronously.
''' </remarks>
Public MustInherit Class CommandBase

	''' <summary>
	'''コマンド名
	''' </summary>
	Public MustOverride ReadOnly Property Name() As String

	''' <summary>
	'''コマンドの説明
	''' </summary>
	Public MustOverride ReadOnly Property Description() As String

	''' <summary>
	'''コマンドの分類 （"," で区切るとメニューの階層になる）
	''' </summary>
	Public MustOverride ReadOnly Property Category() As String

	''' <summary>
	'''コマンドの画像
	''' </summary>
	''' <remarks>Default, so that C# overrides it as this[...].</remarks>
	Default Public MustOverride ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image

	''' <summary>
	'''ショートカットに使うアイコンパックのファイル名 （必要な場合のみオーバーライドする）
	''' </summary>
	Public Overridable ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	'''アイコンパック内のアイコンのインデックス （必要な場合のみオーバーライドする）
	''' </summary>
	Public Overridable ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
		Get
			Return 0
		End Get
	End Property

	''' <summary>
	'''同じ分類の中での並び順
	''' </summary>
	Public Overridable ReadOnly Property SortIndex() As Integer
		Get
			Return 0
		End Get
	End Property

	''' <summary>
	'''ウィンドウに対して実行するコマンドかどうか （True なら実行前に前面のウィンドウを戻す）
	''' </summary>
	Public Overridable ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''パラメータ設定コントロールを使うかどうか
	''' </summary>
	Public Overridable ReadOnly Property UseParameterControl() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''パラメータ設定コントロールを作成する （UseParameterControl が True の場合にオーバーライドする）
	''' </summary>
	Public Overridable Function CreateParameterControl() As CommandParameterControl
		Return Nothing
	End Function

	''' <summary>
	'''パラメータを設定しなくても実行できるかどうか
	''' </summary>
	Public Overridable ReadOnly Property CanWithoutParameterExecute() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	'''メニューの項目をダブルクリックして実行できるかどうか
	''' </summary>
	Public Overridable ReadOnly Property CanDoubleClickExecute(ByVal param As Dictionary(Of String, String)) As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''実行前にメニューを表示するかどうか
	''' </summary>
	Public Overridable ReadOnly Property UseMenu(ByVal param As Dictionary(Of String, String)) As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	'''表示するメニューの項目を作成する （UseMenu が True の場合にオーバーライドする）
	''' </summary>
	''' <remarks>An item's String Tag is handed back to Execute as param(ParameterKeys.MenuTag).</remarks>
	Public Overridable Function CreateMenu(ByVal param As Dictionary(Of String, String)) As ToolStripItem()
		Return Nothing
	End Function

	''' <summary>
	'''CreateMenu で作成したメニューの項目を破棄する
	''' </summary>
	Public Overridable Sub DeleteMenu(ByVal param As Dictionary(Of String, String))
	End Sub

	''' <summary>
	'''実行処理
	''' </summary>
	''' <param name="param">コマンドのパラメータ （ドロップしたファイルは ParameterKeys.FileDrop）</param>
	Public MustOverride Sub Execute(ByVal param As Dictionary(Of String, String))

	''' <summary>
	'''実行が終わったときに発生する
	''' </summary>
	Public Event Executed As EventHandler(Of ExecutedEventArgs)

	''' <summary>
	'''メニューの項目が選択されたときに発生する
	''' </summary>
	Public Event MenuSelected As EventHandler(Of MenuSelectedEventArgs)

	Protected Overridable Sub OnExecuted(ByVal e As ExecutedEventArgs)
		RaiseEvent Executed(Me, e)
	End Sub

	Protected Overridable Sub OnMenuSelected(ByVal e As MenuSelectedEventArgs)
		RaiseEvent MenuSelected(Me, e)
	End Sub

End Class
