' Builds the context menu offered when shell data, carried as a MemoryStream, is dropped onto a
' command, choosing the items by where the drop landed. Each public Show method appends a fixed
' sequence of items from the private factories, adds the separator and cancel entry, and then
' opens the menu through the base class, so every item must be added before MyBase.Show runs. The
' ForGadget variants put the insert-here item first. Items are told apart by their Tag, a key
' string from ShellDropSelector or CommandDropSelector, not by their text.
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports System.Runtime.InteropServices
Imports System.IO

Public Class ShellDropSelector(Of TDropData)
	Inherits DropMenuSelector(Of MemoryStream, TDropData)
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal dragData As MemoryStream, ByVal owner As Control, ByVal location As Point)
		MyBase.New(dragData, owner, location)
	End Sub

#Region " メニューの作成 "
	''' <summary>
	''' Empty parameter set passed to a plugin's Image to get its icon; nothing here adds entries.
	''' Because it is Shared in a generic class, one dictionary exists per constructed TDropData
	''' type and all its instances share it.
	''' </summary>
	Private Shared tempParam As System.Collections.Generic.Dictionary(Of String, String) = New System.Collections.Generic.Dictionary(Of String, String)()

	''' <summary>
	''' Used when the target is a bookmark command: it offers add, override, edit and
	''' parameter-execute, with no convert-to-bookmark item.
	''' </summary>
	Public Sub ShowOnBookmarkMenuCommand()
		Me.selectMenu.Items.Add(Me.CreateAddBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Public Sub ShowOnBookmarkMenuCommandForGadget()
		Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())
		Me.selectMenu.Items.Add(Me.CreateAddBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Public Sub ShowOnOtherCommandInBookmark()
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

	''' <summary>
	''' For a command that is not a bookmark, the convert-to-bookmark item takes the place of the
	''' plain add-to-bookmark item.
	''' </summary>
	Public Sub ShowOnOtherCommand()
		Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Public Sub ShowOnOtherCommandForGadget()
		Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())
		Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
		Me.selectMenu.Items.Add(Me.CreateShowEditMenu())
		Me.selectMenu.Items.Add(Me.CreateParameterExecuteMenu())

		Me.AddSeparatorWithCancelMenu()
		MyBase.Show()
	End Sub

	Private Function CreateAddBookmarkMenu() As ToolStripMenuItem
		' Expects the bookmark plugin to be registered, since its Image is read directly to supply
		' the icon.
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand")
		Dim menu As New ToolStripMenuItem("お気に入りに追加", plugin.Image(ShellDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "コマンドをお気に入りに追加します。"
		menu.Tag = ShellDropSelector.KeyAddBookmarkMenu
		Return menu
	End Function

	Private Function CreateToBookmarkMenu() As ToolStripMenuItem
		Dim plugin As CommandBase = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand")
		Dim menu As New ToolStripMenuItem("お気に入りに変換して追加", plugin.Image(ShellDropSelector(Of TDropData).tempParam))
		menu.ToolTipText = "既存のコマンドをお気に入りに変換してから追加します。"
		' This Tag differs from the add item's Tag even though both show the bookmark plugin's
		' icon, so the two choices stay distinguishable.
		menu.Tag = ShellDropSelector.KeyToBookmarkMenuWithAdd
		Return menu
	End Function

	Private Function CreateOverrideMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("上書き", Nothing)
		menu.ToolTipText = "既存のコマンドを上書きします。"
		menu.Tag = ShellDropSelector.KeyOverride
		Return menu
	End Function

	Private Function CreateShowEditMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("編集画面を表示", My.Resources.Edit)
		menu.ToolTipText = "ドラッグしたファイルのパスを維持したまま編集画面を表示します。" & Environment.NewLine & _
							"編集画面の実行ボタンはファイル パスを引数にしてコマンドを実行します。"
		menu.Tag = ShellDropSelector.KeyShowEdit
		Return menu
	End Function

	Private Function CreateParameterExecuteMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("パスを引数にしてコマンドを実行", Nothing)
		menu.ToolTipText = "ドラッグしたファイルのパスを引数にして、コマンドを実行します。"
		menu.Tag = ShellDropSelector.KeyParameterExecute
		Return menu
	End Function

	Private Function CreateAddButtonMenu() As ToolStripMenuItem
		Dim menu As New ToolStripMenuItem("この位置に挿入", My.Resources.Add)
		menu.ToolTipText = "新しいワンタッチ ボタンを追加します。"
		' The Tag comes from CommandDropSelector, so this item shares its key with the
		' command-drop menu's insert item.
		menu.Tag = CommandDropSelector.KeyAddButtonMenu
		Return menu
	End Function
#End Region
End Class
