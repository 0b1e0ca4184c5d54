' Builds the menu shown when command settings are dropped onto the keyboard, offering
' add-to-bookmark, convert-to-bookmark, overwrite and insert-button choices. Each ShowOn* method
' fills the inherited selectMenu, appends a separator and a cancel item last, then calls the base
' Show, which displays the menu and pre-selects its first item. The choice comes back through the
' base CommandSelected event as one of the shared key strings below, read from the clicked item's
' Tag.
#Region " CommandDropSelector (Base) "

Public MustInherit Class CommandDropSelector

	''' <summary>
	''' These keys are stored in menu item Tags and returned as CommandSelectedEventArgs.Key;
	''' FileDropSelector defines keys with the same string values.
	''' </summary>
	Public Shared ReadOnly KeyAddBookmarkMenu As String = "KeyAddBookmarkMenu"

	Public Shared ReadOnly KeyToBookmarkMenuWithAdd As String = "KeyToBookmarkMenuWithAdd"

	Public Shared ReadOnly KeyOverride As String = "KeyOverride"

	Public Shared ReadOnly KeyAddButtonMenu As String = "KeyAddButtonMenu"

	''' <summary>
	''' The private constructor leaves this type as a holder for shared members only.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Returns True unconditionally; nothing is checked.
	''' </summary>
	Public Shared Function IsDrop() As Boolean
     Return True
	End Function

End Class

#End Region


#Region " CommandDropSelector(Of TDropData) "

Public Class CommandDropSelector(Of TDropData)
	Inherits DropMenuSelector(Of List(Of CommandSetting), TDropData)

	''' <summary>
	''' An empty dictionary, never filled here, passed as the parameter set when asking the bookmark
	''' command for its icon; one instance exists per closed generic type.
	''' </summary>
	Private Shared tempParam As New Dictionary(Of String, String)

   Public Sub New()
     MyBase.New()
   End Sub

   Public Sub New(ByVal dragData As List(Of CommandSetting), ByVal owner As Control, ByVal location As Point)
		MyBase.New(dragData, owner, location)
	End Sub


	'※Commandである
	Public Sub ShowOnBookmarkMenuCommand()
		'お気に入りに追加メニューは、Commandである場合に表示される
		Me.selectMenu.Items.Add(Me.CreateAddBookmarkMenu())
		' AddSeparatorWithCancelMenu must run last, because the base ItemClicked handler treats
		' the final item as cancel.
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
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
		Me.AddSeparatorWithCancelMenu()

		MyBase.Show()
	End Sub

   Public Sub ShowOnOtherCommandInBookmark()
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Public Sub ShowOnOtherCommandInBookmarkForGadget()
     Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Public Sub ShowOnOtherCommand()
     'お気に入りに変換して追加メニューは、ショートカットキーやアプリ起動などのコマンドである場合に表示される
     Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
		Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Public Sub ShowOnOtherCommandForGadget()
     Me.selectMenu.Items.Add(Me.CreateAddButtonMenu())

     'お気に入りに変換して追加メニューは、ショートカットキーやアプリ起動などのコマンドである場合に表示される
     Me.selectMenu.Items.Add(Me.CreateToBookmarkMenu())
     Me.selectMenu.Items.Add(Me.CreateOverrideMenu())
     Me.AddSeparatorWithCancelMenu()

     MyBase.Show()
   End Sub

   Private Function CreateAddBookmarkMenu() As ToolStripMenuItem
		Dim bookmarkCommand As Plugin.CommandBase = App.PluginManager.GetPluginCommand(GetType(Plugin.BookmarkMenuCommand).FullName)
		Dim item As New ToolStripMenuItem("お気に入りに追加", bookmarkCommand.Image(CommandDropSelector(Of TDropData).tempParam))
		item.ToolTipText = "コマンドをお気に入りに追加します。"
		item.Tag = CommandDropSelector.KeyAddBookmarkMenu
		Return item
	End Function

	Private Function CreateToBookmarkMenu() As ToolStripMenuItem
		Dim bookmarkCommand As Plugin.CommandBase = App.PluginManager.GetPluginCommand(GetType(Plugin.BookmarkMenuCommand).FullName)
		Dim item As New ToolStripMenuItem("お気に入りに変換して追加", bookmarkCommand.Image(CommandDropSelector(Of TDropData).tempParam))
		item.ToolTipText = "既存のコマンドをお気に入りに変換してから追加します。"
		item.Tag = CommandDropSelector.KeyToBookmarkMenuWithAdd
		Return item
	End Function

	Private Function CreateOverrideMenu() As ToolStripMenuItem
		Dim item As New ToolStripMenuItem("上書き")
		item.ToolTipText = "既存のコマンドを上書きします。"
		item.Tag = CommandDropSelector.KeyOverride
		Return item
	End Function

	Private Function CreateAddButtonMenu() As ToolStripMenuItem
		Dim item As New ToolStripMenuItem("この位置に挿入", My.Resources.Add)
		item.ToolTipText = "新しいワンタッチ ボタンを追加します。"
		item.Tag = CommandDropSelector.KeyAddButtonMenu
		Return item
	End Function

End Class

#End Region
