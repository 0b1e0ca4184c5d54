Imports System.Windows.Forms

''' <summary>
'''常駐プログラムの基本クラス
''' </summary>
''' <remarks></remarks>
Public MustInherit Class ResidentBase

	''' <summary>
	'''実行アセンブリ名
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public MustOverride ReadOnly Property Name As String

	''' <summary>
	'''実行処理
	''' </summary>
	''' <param name="setting"></param>
	''' <remarks></remarks>
	Public MustOverride Sub Run(ByVal setting As Dictionary(Of String, String))

	''' <summary>
	'''終了処理
	''' </summary>
	''' <param name="setting"></param>
	''' <remarks></remarks>
	Public MustOverride Sub Shutdown(ByVal setting As Dictionary(Of String, String))

	''' <summary>
	'''設定変更時処理
	''' </summary>
	''' <param name="setting"></param>
	''' <remarks></remarks>
	Public MustOverride Sub UpdateSetting(ByVal setting As Dictionary(Of String, String))

	''' <summary>
	''' The display routine is one shared delegate, so every ResidentBase instance and subclass
	''' goes through the same handler.
	''' </summary>
	Private Shared showResidentSetting As Action(Of ResidentBase, ResidentSettingControl)

	''' <summary>
	'''設定画面を表示するプログラムの処理を登録する （プログラムが起動時に呼ぶ）
	''' </summary>
	Public Shared Sub RegisterShowSetting(ByVal handler As Action(Of ResidentBase, ResidentSettingControl))
		showResidentSetting = handler
	End Sub

	''' <summary>
	'''既定の設定を作成するメソッド（必要な場合のみオーバーライドする）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overridable Function CreateDefaultSetting() As Dictionary(Of String, String)
		' Returning Nothing means the plugin supplies no default setting; override only when
		' defaults are needed.
		Return Nothing
	End Function

	''' <summary>
	'''常駐中にタスクバーに表示されるメニュー項目を作成する（必要な場合のみオーバーライドする）
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overridable Function MenuItem() As ToolStripItem
		' Returning Nothing means the plugin adds no menu item while running.
		Return Nothing
	End Function

	''' <summary>
	''' Both arguments are passed to the shared delegate unchanged, with no null check here.
	''' </summary>
	Public Shared Sub ShowSetting(ByVal instance As ResidentBase, ByVal settingControl As ResidentSettingControl)
		showResidentSetting.Invoke(instance, settingControl)
	End Sub


End Class
