' Builds the menu shown when files are dropped onto the keyboard, with the dragged data held as an
' array of path strings. It adds two file-specific choices to the command-drop options: open the
' edit screen keeping the dragged paths, or run the command with the paths as arguments. Each
' ShowOn* method fills the menu, ends it with a separator and a cancel item, and calls the base
' Show; the chosen key string comes back through CommandSelected. The non-generic base also caches
' whether one particular plugin command is present.
#Region " FileDropSelector (Base) "

Public MustInherit Class FileDropSelector

	''' <summary>
	''' Set once IsFileDrop has stored its answer in _IsFileDrop; together the two fields cache that
	''' answer for the life of the process.
	''' </summary>
	Private Shared isFileDropGeted As Boolean

	Private Shared _IsFileDrop As Boolean

	Public Shared ReadOnly KeyAddBookmarkMenu As String = "KeyAddBookmarkMenu"

	Public Shared ReadOnly KeyToBookmarkMenuWithAdd As String = "KeyToBookmarkMenuWithAdd"

	Public Shared ReadOnly KeyOverride As String = "KeyOverride"

	Public Shared ReadOnly KeyParameterExecute As String = "KeyParameterExecute"

	Public Shared ReadOnly KeyShowEdit As String = "KeyShowEdit"

	Public Shared ReadOnly KeyAddButtonMenu As String = "KeyAddButtonMenu"


	Private Sub New()
	End Sub
		
	''' <summary>
	''' The first call queries the plugin manager and stores the result, and every later call
	''' returns that stored value, so the answer stays fixed after the first call.
	''' </summary>
	Public Shared Function IsFileDrop() As Boolean
		If FileDropSelector.isFileDropGeted Then
			Return FileDropSelector._IsFileDrop
		Else
			FileDropSelector.isFileDropGeted = True
			FileDropSelector._IsFileDrop = FileDropSelector.IsFileDropCore()
			Return FileDropSelector._IsFileDrop
		End If
	End Function

	Private Shared Function IsFileDropCore() As Boolean
		' The command is looked up by its plugin command id; True means only that the plugin
		' manager returned a command for it.
		Dim inExe As Plugin.CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.FileNameStart")
		If inExe Is Nothing Then
			Return False
		End If

		Return True
	End Function

End Class

#End Region


#Region " FileDropSelector(Of TDropData) "

Public Class FileDropSelector(Of TDropData)
	Inherits DropMenuSelector(Of String(), TDropData)

	''' <summary>
	''' Plays the same role as in CommandDropSelector: an empty dictionary used only as the
	''' parameter set when fetching the bookmark icon.
	''' </summary>
	Private Shared tempParam As New Dictionary(Of String, String)


	Public Sub New()
		MyBase.New()
	End Sub

   Public Sub New(ByVal dragData As String(), ByVal owner As Control, ByVal location As Point)
     MyBase.New(dragData, owner, location)
   End Sub


   Public Sub ShowOnBookmarkMenuCommand()
     'お気に入りに追加メニューは、Commandである場合に表示される
     Me.selectMenu.Items.Add(Me.CreateAddBookmarkMenu())
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     ' Both file-specific items are added in every ShowOn* variant, always after the overwrite
     ' item.
     Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
     Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

	Public Sub ShowOnBookmarkMenuCommandForGadget()
		' The gadget variants put the insert item first, so it is the one the base Show
		' pre-selects.
		Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())

		'お気に入りに追加メニューは、Commandである場合に表示される
		Me.selectMenu.Items.Add(Me.CreateAddBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
		Me.AddSeparatorWithCancelMenu()

		MyBase.Show()
	End Sub

	Public Sub ShowOnOtherCommand()
		'お気に入りに変換して追加メニューは、ショートカットキーやアプリ起動などのコマンドである場合に表示される
		Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
		Me.AddSeparatorWithCancelMenu()

		MyBase.Show()
	End Sub

	Public Sub ShowOnOtherCommandForGadget()
		Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())

		'お気に入りに変換して追加メニューは、ショートカットキーやアプリ起動などのコマンドである場合に表示される
		Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
		Me.AddSeparatorWithCancelMenu()

		MyBase.Show()
	End Sub

   Public Sub ShowOnOtherCommandInBookmark()
     ' The InBookmark variants offer no bookmark item at all.
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
     Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Public Sub ShowOnOtherCommandInBookmarkForGadget()
     Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
     Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Private Function CreateAddBookmarkMenu() As ToolStripMenuItem
		Dim bookmarkCommand As Plugin.CommandBase = App.PluginManager.GetPluginCommand(GetType(Plugin.BookmarkMenuCommand).FullName)
		Dim item As New ToolStripMenuItem("お気に入りに追加", bookmarkCommand.Image(FileDropSelector(Of TDropData).tempParam))
		item.ToolTipText = "コマンドをお気に入りに追加します。"
		item.Tag = FileDropSelector.KeyAddBookmarkMenu
		Return item
	End Function

	Private Function CreateToBookmarkMenu() As ToolStripMenuItem
		Dim bookmarkCommand As Plugin.CommandBase = App.PluginManager.GetPluginCommand(GetType(Plugin.BookmarkMenuCommand).FullName)
		Dim item As New ToolStripMenuItem("お気に入りに変換して追加", bookmarkCommand.Image(FileDropSelector(Of TDropData).tempParam))
		item.ToolTipText = "既存のコマンドをお気に入りに変換してから追加します。"
		item.Tag = FileDropSelector.KeyToBookmarkMenuWithAdd
     Return item
   End Function

   Private Function CreateOverrideMenu() As ToolStripMenuItem
     Dim item As New ToolStripMenuItem("上書き")
     item.ToolTipText = "既存のコマンドを上書きします。"
     item.Tag = FileDropSelector.KeyOverride
     Return item
   End Function

   Private Function CreateShowEditMenu() As ToolStripMenuItem
     Dim item As New ToolStripMenuItem("編集画面を表示", My.Resources.Edit)
     item.ToolTipText = "ドラッグしたファイルのパスを維持したまま編集画面を表示します。" & vbCrLf & _
       "編集画面の実行ボタンはファイル パスを引数にしてコマンドを実行します。"
     item.Tag = FileDropSelector.KeyShowEdit
     Return item
   End Function

   Private Function CreateParameterExecuteMenu() As ToolStripMenuItem
     Dim item As New ToolStripMenuItem("パスを引数にしてコマンドを実行")
     item.ToolTipText = "ドラッグしたファイルのパスを引数にして、コマンドを実行します。"
     item.Tag = FileDropSelector.KeyParameterExecute
     Return item
   End Function

   Private Function CreateAddButtonMenu() As ToolStripMenuItem
     Dim item As New ToolStripMenuItem("この位置に挿入", My.Resources.Add)
     item.ToolTipText = "新しいワンタッチ ボタンを追加します。"
     ' The tag comes from CommandDropSelector.KeyAddButtonMenu, whose string equals
     ' FileDropSelector.KeyAddButtonMenu, so a handler comparing against either field matches.
     item.Tag = CommandDropSelector.KeyAddButtonMenu
     Return item
   End Function

End Class

#End Region
