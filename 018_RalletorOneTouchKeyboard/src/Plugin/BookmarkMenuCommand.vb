' Builds the お気に入り menu from the setting's BookmarkParameter groups. Each CommandSetting in a
' group becomes a separator, a clickable item or an item with its own submenu, placed at the top
' level or under a category item. CreateMenu(setting) resets the tracking lists, assembles the
' items inside a reused temporary ToolStripMenuItem and returns them as an array. Items whose
' command has its own menu get a copied setting with a fresh command instance, fill their submenu
' the first time it opens, and pass that command's MenuSelected upward. DeleteMenu uses the lists
' filled by the latest CreateMenu to detach every handler that was attached.
Namespace Plugin
''' <summary>
''' ブックマーク メニュー コマンド。
''' </summary>
Public Class BookmarkMenuCommand
	Inherits CommandBase

	'アイコン
	Private Shared ReadOnly commandImageBlack As Bitmap = My.Resources.BookmarkMenuBlack
	''' <summary>
	''' Each bitmap is loaded once into a shared field, so all instances hand out the same Bitmap
	''' objects. GetIconColorImage maps indices 0 to 14 to these fields in the order they are
	''' declared.
	''' </summary>
	Private Shared ReadOnly commandImageGray As Bitmap = My.Resources.BookmarkMenuGray
	Private Shared ReadOnly commandImageWhite As Bitmap = My.Resources.BookmarkMenuWhite
	Private Shared ReadOnly commandImageRed As Bitmap = My.Resources.BookmarkMenuRed
	Private Shared ReadOnly commandImageOrange As Bitmap = My.Resources.BookmarkMenuOrange
	Private Shared ReadOnly commandImageYellow As Bitmap = My.Resources.BookmarkMenuYellow
	Private Shared ReadOnly commandImageYellowGreen As Bitmap = My.Resources.BookmarkMenuYellowGreen
	Private Shared ReadOnly commandImageGreen As Bitmap = My.Resources.BookmarkMenuGreen
	Private Shared ReadOnly commandImageLightGreen As Bitmap = My.Resources.BookmarkMenuLightGreen
	Private Shared ReadOnly commandImageCyan As Bitmap = My.Resources.BookmarkMenuCyan
	Private Shared ReadOnly commandImageLightBlue As Bitmap = My.Resources.BookmarkMenuLightBlue
	Private Shared ReadOnly commandImageBlue As Bitmap = My.Resources.BookmarkMenuBlue
	Private Shared ReadOnly commandImageDarkMagenta As Bitmap = My.Resources.BookmarkMenuDarkMagenta
	Private Shared ReadOnly commandImageMagenta As Bitmap = My.Resources.BookmarkMenuMagenta
	Private Shared ReadOnly commandImageLightRed As Bitmap = My.Resources.BookmarkMenuLightRed

	''' <summary>
	''' メニュー。
	''' </summary>
	Private allMenuItems As ToolStripItem()

	''' <summary>
	''' プライベート保持メニュー。
	''' </summary>
    Private privateMenuItems As New List(Of ToolStripItem)

	''' <summary>
	''' ダブルクリック操作を行うメニュー リスト。
	''' </summary>
    Private doubleClickMenuItems As New List(Of ToolStripItem)

	''' <summary>
	''' このコマンドがサブ メニューを追加済みのコマンドのリスト。
	''' </summary>
    Private createCommands As New List(Of CommandSetting)

	''' <summary>
	''' ドロップダウン未選択メニュー リスト。
	''' </summary>
    Private dropDownMenuItems As New List(Of ToolStripMenuItem)

	''' <summary>
	''' メニュー作成に用いる一時メニュー。
	''' </summary>
	Private tempToolStrip As New ToolStripMenuItem

	''' <summary>
	''' コマンド名を取得します。
	''' </summary>
	''' <value>
	''' コマンド名を表す文字列。
	''' </value>
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "お気に入り"
		End Get
	End Property

	''' <summary>
	''' コマンドの説明を取得します。
	''' </summary>
	''' <value>
	''' コマンドの説明を表す文字列。
	''' </value>
	Public Overrides ReadOnly Property Description() As String
		Get
			Return "お気に入りに追加したコマンドをメニューから選択して実行します。"
		End Get
	End Property

	''' <summary>
	''' コマンドのカテゴリを取得します。
	''' </summary>
	''' <value>
	''' コマンドのカテゴリを表す文字列。
	''' </value>
	Public Overrides ReadOnly Property Category() As String
		Get
			'カテゴリにはワンタッチを含める
			Return "ワンタッチ キーボード"
		End Get
	End Property

	''' <summary>
	''' 呼び出し側から渡されたパラメーターによるイメージを取得します。
	''' </summary>
	''' <value>
	''' パラメーターによるイメージ。
	''' </value>
	''' <param name="param">パラメーター セット。</param>
	''' <returns>コマンドのパラメーターによるイメージ。
	''' 特に規定が無い場合は<see cref="Image"/>を返します。</returns>
	<System.ComponentModel.Browsable(False)> _
	Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
		Get
			' -1 stands for an absent IconColor key and falls to Case Else in GetIconColorImage.
			' So a parameter set without a colour gets the yellow image, the same one index 5
			' gives.
			Dim index As Integer = -1

			If param.ContainsKey(BookmarkMenuParameterKey.IconColor) Then
				' Integer.Parse throws a FormatException if the stored value is not a whole
				' number. Nothing here catches it.
				index = Integer.Parse(param(BookmarkMenuParameterKey.IconColor))
			End If

			Return GetIconColorImage(index)
		End Get
	End Property

	''' <summary>
	''' 呼び出し側から渡されたパラメーターによるイメージが含まれる
	''' アイコン パックのファイル名を取得します。
	''' </summary>
	''' <param name="param">パラメーター セット。</param>
	''' <value>
	''' ファイル名。
	''' </value>
	<System.ComponentModel.Browsable(False)> _
	Public Overloads Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
		Get
			' The pack name is the same for every parameter set. Only IconIndex varies with the
			' colour.
			Return "OneTouchKeyboardIconPack.dll"
		End Get
	End Property

	''' <summary>
	''' 呼び出し側から渡されたパラメーターによるイメージの
	''' アイコン パック内でのインデックスを取得します。
	''' </summary>
	''' <value>
	''' インデックス。
	''' </value>
	<System.ComponentModel.Browsable(False)> _
	Public Overloads Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
		Get
			If param.ContainsKey(BookmarkMenuParameterKey.IconColor) Then
				' Colour indices are shifted by 3 inside the pack. For example, IconColor "2"
				' gives pack index 5, and "14" gives 17.
				Return Integer.Parse(param(BookmarkMenuParameterKey.IconColor)) + 3
			End If

			' With no colour key the result is 8, which equals the shifted index for colour 5.
			' That matches the yellow fallback used by Image.
			Return 8
		End Get
	End Property

	''' <summary>
	''' 引数に渡されたインデックス値に応じたイメージを取得します。
	''' </summary>
	''' <param name="index">インデックス値。</param>
	''' <returns>アイコン。</returns>
	Public Shared Function GetIconColorImage(ByVal index As Integer) As Bitmap
		' Only 0 to 14 have their own bitmap. Any other value, including the -1 used for a missing
		' key, returns the same image as 5.
		Select Case index
			Case 0
				Return commandImageBlack
			Case 1
				Return commandImageGray
			Case 2
				Return commandImageWhite
			Case 3
				Return commandImageRed
			Case 4
				Return commandImageOrange
			Case 5
				Return commandImageYellow
			Case 6
				Return commandImageYellowGreen
			Case 7
				Return commandImageGreen
			Case 8
				Return commandImageLightGreen
			Case 9
				Return commandImageCyan
			Case 10
				Return commandImageLightBlue
			Case 11
				Return commandImageBlue
			Case 12
				Return commandImageDarkMagenta
			Case 13
				Return commandImageMagenta
			Case 14
				Return commandImageLightRed
			Case Else
				Return commandImageYellow
		End Select
	End Function

	''' <summary>
	''' コマンドを実行します。
	''' </summary>
	''' <param name="param">パラメーター セット。</param>
	Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
		'Nop

		OnExecuted(ExecutedEventArgs.Empty)
	End Sub

	''' <summary>
	''' パラメーター無指定での実行が可能であるかを表す値を取得します。
	''' </summary>
	''' <value>
	''' パラメーター無指定での実行が可能であれば true。それ以外の場合は false。
	''' </value>
	Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
		Get
			' A bookmark menu needs its parameter set, at least its colour, so it cannot run
			' without one.
			Return False
		End Get
	End Property

	''' <summary>
	''' パラメーター コントロールを使用するかを表す値を取得します。
	''' </summary>
	''' <value>
	''' パラメーター コントロールを使用する場合は true。それ以外の場合は false。
	''' </value>
	Public Overrides ReadOnly Property UseParameterControl() As Boolean
		Get
			Return True
		End Get
	End Property

	''' <summary>
	''' パラメーター コントロールを作成します。
	''' </summary>
	''' <returns>作成したコントロール。</returns>
	Public Overrides Function CreateParameterControl() As CommandParameterControl
		' The colour and the bookmark groups are edited through this control rather than through a
		' plain parameter grid.
		Return New BookmarkMenuParameterControl
	End Function

	''' <summary>
	''' メニューを使用する場合は true を返します。
	''' </summary>
	''' <value>
	''' メニューを使用する場合は true。それ以外の場合は false。
	''' </value>
	<System.ComponentModel.Browsable(False)> _
	Public Overloads Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
		Get
			'メニューを表示する
			Return True
		End Get
	End Property

	''' <summary>
	''' パラメーターに応じたメニューを作成します。
	''' </summary>
	''' <param name="param">パラメーター セット。</param>
	''' <returns>メニューを表す ToolStripItem の配列。</returns>
	Public Overloads Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
		' This overload has no CommandSetting to read bookmarks from, so it yields no menu.
		' Bookmark menus come only from the CommandSetting overload below.
		Return Nothing
	End Function

	''' <summary>
	''' コマンド設定に応じたメニューを作成します。
	''' </summary>
	''' <param name="setting">コマンド設定。</param>
	''' <returns>メニューを表す ToolStripItem の配列。</returns>
	Public Overloads Function CreateMenu(ByVal setting As CommandSetting) As System.Windows.Forms.ToolStripItem()
		' The lists still describe the previous menu until this point. DeleteMenu must run first
		' to detach those handlers, because after these clears DeleteMenu can no longer reach the
		' older items.
		privateMenuItems.Clear()
		createCommands.Clear()
		doubleClickMenuItems.Clear()
		dropDownMenuItems.Clear()

		' Kept in a field as well as returned. Nothing else in this class reads it back.
		allMenuItems = CreateBookmarkMenu(setting)

		Return allMenuItems
	End Function

	''' <summary>
	''' ブックマーク メニューを作成します。
	''' </summary>
	''' <param name="setting">コマンド設定。</param>
	''' <returns>メニュー。</returns>
	Private Function CreateBookmarkMenu(ByVal setting As CommandSetting) As ToolStripItem()
		' Clears anything left in the shared temporary container so items from an earlier build
		' cannot leak into this one.
		tempToolStrip.DropDownItems.Clear()

		'メニューを作成する
		Try
			' Each key names a group. "ルート" means the top level, and any other key is resolved to
			' a category item under tempToolStrip.
			For Each parentItem As KeyValuePair(Of String, List(Of CommandSetting)) In setting.BookmarkParameter
				For Each cs As CommandSetting In parentItem.Value
					Dim menu As ToolStripMenuItem = Nothing

					' Disabled settings still appear, greyed out, with no image and no handlers.
					' They therefore never enter the tracking lists.
					If cs.Enabled = True Then
						'コマンドが利用可能なら
                        If cs.Command.GetType() Is GetType(SeparatorCommand) Then
                            'コマンドがセパレータを表していれば、
                            '所属するグループにセパレータを追加する
                            If parentItem.Key = "ルート" Then
                                ' Separators are disabled so they cannot take focus or clicks.
                                ' Continue For skips the shared placement code below, since the
                                ' separator is already added.
                                tempToolStrip.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})
                            Else
                                ' The category item is looked up under tempToolStrip by the group
                                ' key, the same way as for ordinary items further down.
                                Dim categoryItem As ToolStripMenuItem = PluginHelper.GetParentMenu(tempToolStrip, parentItem.Key)
                                categoryItem.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})
                            End If

                            '次のコマンドへ
                            Continue For
                        End If

						' The icon comes from the bookmarked command's own Image overload, so each
						' item shows that command's parameter-specific image.
						Dim image As Image = cs.Command.Image(cs.Parameter)

						' The Tag set next is what MenuItem_Click hands on through
						' MenuSelectedEventArgs, via the clicked item.
						menu = New ToolStripMenuItem(PluginHelper.GetBookmarkMenuName(cs), image)

						'メニューにコマンド設定をバインドする
						menu.Tag = cs

						'ドロップダウンを持っていれば
						If cs.Command.UseMenu(cs.Parameter) = True Then
							'バインドされたコマンド設定をコピーする
							Dim copy As CommandSetting = CopyCommandSetting(cs)
							' The copy carries a new command instance. The submenu built in
							' MenuItem_DropDownOpening, and the MenuSelected subscription made
							' there, therefore belong to a command object used only by this menu
							' item. BookmarkParameter and Parameter are assigned from the source
							' as they are.
							menu.Tag = copy

							'コマンドはダブル クリックで実行できれば
							If cs.Command.CanDoubleClickExecute(cs.Parameter) = True Then
								'実行可能に設定する
								menu.DoubleClickEnabled = True

								' Recorded so DeleteMenu can remove the DoubleClick handler later.
								doubleClickMenuItems.Add(menu)

								AddHandler menu.DoubleClick, AddressOf MenuItem_DoubleClick
							Else
								' An item that cannot be run by double-click only opens its
								' submenu, so its icon and tooltip are removed.
								menu.Image = Nothing
								menu.ToolTipText = String.Empty
							End If

							'ドロップダウンを追加する
							menu.DropDownItems.Add(":")

							' The ":" entry added just above is a placeholder: it gives the item a
							' submenu so that DropDownOpening fires. MenuItem_DropDownOpening
							' replaces it with the real items.
							dropDownMenuItems.Add(menu)

							AddHandler menu.DropDownOpening, AddressOf MenuItem_DropDownOpening
						Else
							'説明を設定する
							menu.ToolTipText = cs.Command.Description

							'プライベートなリストへ追加して、後でイベントをデタッチできるようにする
							privateMenuItems.Add(menu)

							'イベント ハンドラを登録する。
							AddHandler menu.Click, AddressOf MenuItem_Click
						End If
					Else
						'使用できないなら
						menu = New ToolStripMenuItem(PluginHelper.GetBookmarkMenuName(cs), Nothing)

						'バインド
						menu.Tag = cs

						' The menu has no handler, so even if it were re-enabled, clicking it
						' would do nothing.
						menu.Enabled = False
					End If

					' Placement is shared by the enabled and disabled branches; separators have
					' already left the loop.
					If parentItem.Key = "ルート" Then
						tempToolStrip.DropDownItems.Add(menu)
					Else
						Dim categoryItem As ToolStripMenuItem = PluginHelper.GetParentMenu(tempToolStrip, parentItem.Key)
						categoryItem.DropDownItems.Add(menu)
					End If
				Next
			Next
		Catch ex As Exception
		End Try

		' Runs once, after every group has been placed and before the items are taken out of the
		' temporary container.
		PluginHelper.SetMnemonicMenu(tempToolStrip)

		'結果を取り出す
		Dim arr As New List(Of ToolStripItem)

		' Copied into a separate list first, because the container is cleared straight after, and
		' clearing while enumerating its collection would fail.
		For Each item As ToolStripItem In tempToolStrip.DropDownItems
			arr.Add(item)
		Next

		' Empties the container so it holds none of the returned items and can be reused by the
		' next build.
		tempToolStrip.DropDownItems.Clear()

		Return arr.ToArray
	End Function

    ''' <summary>
    ''' コマンド設定をコピーします。コマンドは新しいインスタンスを作成します。
    ''' </summary>
    ''' <param name="source">コピー元。</param>
    ''' <returns>コピーされたコマンド設定。</returns>
    Private Function CopyCommandSetting(ByVal source As CommandSetting) As CommandSetting
        ' Activator.CreateInstance needs a public parameterless constructor on the command type.
        ' Without one this throws inside CreateBookmarkMenu's Try block, and the menu stops
        ' growing at that point.
        Dim cs As New CommandSetting With { _
            .BookmarkParameter = source.BookmarkParameter, _
            .ClassFullName = source.ClassFullName, _
            .Command = DirectCast(Activator.CreateInstance(source.Command.GetType), CommandBase), _
            .CommandName = source.CommandName, _
            .Enabled = source.Enabled, _
            .Parameter = source.Parameter _
        }

        Return cs
    End Function

	''' <summary>
	''' メニュー項目が選択されたときに呼び出されます。
	''' </summary>
	''' <param name="sender">イベント ソース。</param>
	''' <param name="e">イベント データ。</param>
	Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' The clicked ToolStripItem carries the original CommandSetting in its Tag, which
		' listeners can use to run the bookmarked command.
		OnMenuSelected(New MenuSelectedEventArgs(DirectCast(sender, ToolStripItem)))
	End Sub

	''' <summary>
	''' Passes a selection made in a nested command's submenu on to this command's listeners
	''' unchanged. It is attached in MenuItem_DropDownOpening and detached in DeleteMenu.
	''' </summary>
	Private Sub Command_MenuSelected(ByVal sender As Object, ByVal e As MenuSelectedEventArgs)
		OnMenuSelected(e)
	End Sub

	''' <summary>
	''' メニュー項目がダブル クリックされたときに呼び出されます。
	''' </summary>
	''' <param name="sender">イベント ソース。</param>
	''' <param name="e">イベント データ。</param>
	Private Sub MenuItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
		' Double-click raises the same event as a plain click, with the item whose Tag holds the
		' copied setting.
		OnMenuSelected(New MenuSelectedEventArgs(DirectCast(sender, ToolStripItem)))
	End Sub

	''' <summary>
	''' メニューのドロップ ダウンが開いたときに呼び出されます。
	''' </summary>
	''' <param name="sender">イベント ソース。</param>
	''' <param name="e">イベント データ。</param>
	Private Sub MenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs)
		' The handler removes itself and the item leaves dropDownMenuItems, so each submenu is
		' built at most once per CreateMenu. It also means DeleteMenu will not try to detach this
		' handler again.
		Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)

		'イベント ハンドラを外す
		RemoveHandler item.DropDownOpening, AddressOf MenuItem_DropDownOpening

		dropDownMenuItems.Remove(item)

		'ドロップダウンをクリアする
		item.DropDownItems.Clear()

		'ドロップダウンにサブ メニューを追加する
		Dim cs As CommandSetting = DirectCast(item.Tag, CommandSetting)
		' item.Tag is the copy made in CreateBookmarkMenu, because this handler is only attached
		' in that branch. The submenu therefore comes from the copy's own command instance.
		Dim result As ToolStripItem() = cs.Command.CreateMenu(cs.Parameter)

		' If the command returns Nothing or an empty array, the item keeps an empty submenu and
		' nothing is subscribed. Because the handler is already gone, the build is not retried on
		' the next opening.
		If result IsNot Nothing Then
			If result.Length > 0 Then
				'追加する
				item.DropDownItems.AddRange(result)

				'このコマンドのサブ メニューを追加済みリストに追加する
				createCommands.Add(cs)

				'イベントにハンドラを登録する
				AddHandler cs.Command.MenuSelected, AddressOf Command_MenuSelected
			End If
		End If
	End Sub

	''' <summary>
	''' メニューをすべて削除します。
	''' </summary>
	''' <param name="param">パラメーター セット。</param>
	Public Overrides Sub DeleteMenu(ByVal param As Dictionary(Of String, String))
		'イベントを外す
		For Each item As ToolStripItem In privateMenuItems
			' The lists are not cleared here; the next CreateMenu call clears them.
			RemoveHandler item.Click, AddressOf MenuItem_Click
		Next

		For Each cs As CommandSetting In createCommands
			' Only commands whose submenu was actually built are in createCommands. An item that
			' was never opened has no nested menu to release.
			RemoveHandler cs.Command.MenuSelected, AddressOf Command_MenuSelected

			' Lets each nested command instance tear down its own submenu handlers with its own
			' parameters.
			cs.Command.DeleteMenu(cs.Parameter)
		Next

		For Each item As ToolStripItem In doubleClickMenuItems
			RemoveHandler item.DoubleClick, AddressOf MenuItem_DoubleClick
		Next

		For Each menuItem As ToolStripMenuItem In dropDownMenuItems
			' Only items whose submenu was never opened remain in this list; the others removed
			' their handler in MenuItem_DropDownOpening.
			RemoveHandler menuItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
		Next
	End Sub
End Class
End Namespace
