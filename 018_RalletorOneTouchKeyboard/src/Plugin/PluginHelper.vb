' Helper routines that turn plugin command settings into WinForms menu structures and display
' text. Bookmark settings wrap other command settings in named categories, and the window-command
' check, the bookmark test and the menu-name builder all walk that same category list. Menu paths
' are comma-separated names that GetParentMenu and GetMenuItem resolve into nested
' ToolStripMenuItems keyed by Name, creating missing levels on the way. Sorting and mnemonic
' assignment rebuild a drop-down from a copy of its items. The launch-title routine splits a
' quoted command line into path and argument with the three private parsers and reduces the path
' to a short name.
Imports System
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Namespace Plugin

    ''' ------------------------------------------------------------------------- 
    ''' <summary>
    ''' PluginHelper
    ''' </summary>
    ''' <remarks>
    ''' 主にツールバーやコンテキストメニューなどの項目を追加するときに
    ''' 手続き的なコードを記述する必要がありますが、それを減らすために
    ''' 使用しています。
    ''' </remarks>
    ''' ************************************************************************* 
    Public NotInheritable Class PluginHelper

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' bookmarkの区切り文字です。
        ''' </summary>
        ''' ********************************************************************* 
        Public Const CategorySeparator As Char = ","c

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' Bookmarkで拡張されるルートカテゴリの名称です。
        ''' </summary>
        ''' ********************************************************************* 
        Public Const BookmarkRootCategory As String = "ルート"

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' マルチコマンドで拡張されるルートカテゴリの名称です。
        ''' </summary>
        ''' ********************************************************************* 
        Public Const MultiRootCategory As String = "マルチ"

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニューニーモニックに使用する文字配列です。
        ''' </summary>
        ''' ********************************************************************* 
        Shared ReadOnly mnemonics As String() = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <remarks>
        ''' privateです。
        ''' </remarks>
        ''' ********************************************************************* 
        Private Sub New()

        End Sub

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' Bookmark用のCommandSettingを生成します。(Windows用)
        ''' </summary>
        ''' <param name="commandSettings">CommandSettingの配列</param>
        ''' <returns>CommandSettingの配列</returns>
        ''' ********************************************************************* 
        Public Shared Function CreateBookmarkCommandSettings(ByVal commandSettings As List(Of CommandSetting)) As List(Of CommandSetting)
            ' Wraps the given settings in one bookmark command setting whose BookmarkParameter
            ' holds a single root category, and returns a list containing only that setting.
            Dim bookmarkCommandSettings As New List(Of CommandSetting)
            Dim bookmark As New CommandSetting
            ' The plugin lookup must return a command, because its Name is read a few lines below
            ' to fill CommandName.
            bookmark.Command = App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand")
            bookmark.Enabled = True
            bookmark.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand"
            bookmark.CommandName = bookmark.Command.Name
            bookmark.Parameter = New Dictionary(Of String, String)

            'ルートBookmarkフォルダーの作成
            Dim newCommands As New List(Of CommandSetting)
            ' Copies the caller's entries into a new list so that later changes to the caller's
            ' list do not alter the bookmark; the CommandSetting objects themselves are shared,
            ' not cloned.
            For Each cs As CommandSetting In commandSettings
                newCommands.Add(cs)
            Next
            bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))
            ' The only category added is BookmarkRootCategory, so a bookmark built here always has
            ' exactly one category.
            bookmark.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))(BookmarkRootCategory, newCommands))
            bookmarkCommandSettings.Add(bookmark)
            Return bookmarkCommandSettings
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' Window操作をするコマンドを含むかどうかを判断します。
        ''' </summary>
        ''' <param name="oneTouch">OneTouchSettingオブジェクト</param>
        ''' <returns>
        ''' Window操作をするコマンドを含む場合Trueを、そうでない場合Falseを返します。
        ''' </returns>
        ''' ********************************************************************* 
        Public Shared Function ContainsIsWindowExecutedCommand(ByVal oneTouch As OneTouchSetting) As Boolean

            'MultiCommandの場合、WindowCommandが含まれているか？
            If oneTouch.CommandSettings(0).ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then
                ' The first setting is a bookmark, so each setting in each of its categories is
                ' tested; the first enabled window command ends the search.
                For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In oneTouch.CommandSettings(0).BookmarkParameter
                    For Each cs As CommandSetting In pair.Value
                        If PluginHelper.IsTargetWindowCommand(cs) Then
                            Return True
                        End If
                    Next
                Next
            End If

            '単体コマンドを実行の場合
            For Each cs As CommandSetting In oneTouch.CommandSettings

                'Bookmarkの場合はカテゴリー分、処理を繰り返す
                If cs.ClassFullName = "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" Then
                    ' A bookmark setting anywhere in the list is expanded one level: each setting
                    ' inside each of its categories is checked, not the bookmark itself.
                    For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In cs.BookmarkParameter
                        For Each bookmark As CommandSetting In pair.Value
                            If PluginHelper.IsTargetWindowCommand(bookmark) Then
                                Return True
                            End If
                        Next
                    Next
                Else
                    ' A plain setting is checked directly.
                    If PluginHelper.IsTargetWindowCommand(cs) Then
                        Return True
                    End If
                End If
            Next

            ' Reached only when no enabled setting, direct or inside a bookmark category, reports
            ' window execution.
            Return False
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' 文字列が長すぎる場合は前方と後方のみを取得します。
        ''' </summary>
        ''' <param name="commandText">コマンドテキスト</param>
        ''' <returns>コマンドテキスト</returns>
        ''' ********************************************************************* 
        Public Shared Function GetTooltipText(ByVal commandText As String) As String
            ' Nothing is treated as length 0, so it is returned unchanged by the short-text branch
            ' below.
            Dim len As Integer
            If commandText Is Nothing Then
                len = 0
            Else
                ' Length is measured as ShiftJisEncoding reports the byte count, not as a
                ' character count.
                len = ShiftJisEncoding.GetByteCount(commandText)
            End If

            ' Text under 120 is returned as is.
            If len < 120 Then
                Return commandText
            End If
            ' Longer text keeps 58 from the start and 58 from the end, joined by " ... ";
            ' ShiftJisEncoding.LeftString and RightString decide what 58 of the text means.
            Dim preLen As Integer = 58
            Dim preStr As String = ShiftJisEncoding.LeftString(commandText, preLen)
            Dim rawLen As Integer = 58
            Dim rawStr As String = ShiftJisEncoding.RightString(commandText, rawLen)
            Return String.Format("{0} ... {1}", preStr, rawStr)
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' コマンドがWindow操作かどうかを示す値を返します。
        ''' </summary>
        ''' <returns>コマンドが無効の場合、Falseを返します。</returns>
        ''' ********************************************************************* 
        Public Shared Function IsTargetWindowCommand(ByVal cs As CommandSetting) As Boolean
            ' A disabled setting returns False before its Command is touched, the same Enabled
            ' flag that GetBookmarkMenuName treats as a plugin that has not been loaded.
            If Not cs.Enabled Then
                Return False
            End If
            ' The result comes from the command itself, given the setting's parameters.
            Return cs.Command.IsWindowExecuted(cs.Parameter)
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニューの親メニューを再帰的に取得する
        ''' </summary>
        ''' <param name="menuStrip">メニューストリップ</param>
        ''' <param name="category">ツリーパス</param>
        ''' <returns>不明の場合、nullを返します。</returns>
        ''' ********************************************************************* 
        Public Shared Function GetParentMenu(ByVal menuStrip As ToolStripMenuItem, ByVal category As String) As ToolStripMenuItem
            ' Resolves a comma-separated path to a menu item, creating any missing levels; for
            ' example "A,B" finds or adds A under menuStrip, then GetMenuItem finds or adds B
            ' under A and returns B.
            Dim parentName As String = category
            Dim parts As String() = parentName.Split(","c)
            Dim parentMenuItem As ToolStripMenuItem = Nothing
            ' An empty category splits to one empty part, so the given menu itself is returned.
            If parts(0) = String.Empty Then
                Return menuStrip
            ElseIf menuStrip.DropDownItems.ContainsKey(parts(0)) Then
                parentMenuItem = CType(menuStrip.DropDownItems(parts(0)), ToolStripMenuItem)
            Else
                ' A new level gets the path segment as both its text and its Name, so the next
                ' lookup with that segment finds it.
                parentMenuItem = New ToolStripMenuItem(parts(0))
                parentMenuItem.Name = parts(0)
                menuStrip.DropDownItems.Add(parentMenuItem)
            End If
            ' Recursion continues from the second segment, index 1.
            Return GetMenuItem(parentMenuItem, parts, 1)
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニューを再帰的に取得する
        ''' </summary>
        ''' <param name="parentMenuItem">親メニューアイテム</param>
        ''' <param name="parts">ツリーパス配列</param>
        ''' <param name="start">開始位置</param>
        ''' <returns>現在のメニューアイテムを返します。</returns>
        ''' ********************************************************************* 
        Public Shared Function GetMenuItem(ByVal parentMenuItem As ToolStripMenuItem, ByVal parts As String(), ByVal start As Integer) As ToolStripMenuItem

            'パスの数と現在の階層が同じならメニューアイテムを返して処理終了
            If parts.Length = start Then
                ' Base case: every segment has been consumed, so the item reached is the end of
                ' the path.
                Return parentMenuItem
            End If

            ' Each call handles one segment, parts(start), then recurses with start + 1 until
            ' start equals parts.Length.
            Dim currentMenuItem As ToolStripMenuItem = Nothing

            'キーが存在する場合、取得。キーがない場合、新規生成
            If parentMenuItem.DropDownItems.ContainsKey(parts(start)) Then
                currentMenuItem = CType(parentMenuItem.DropDownItems(parts(start)), ToolStripMenuItem)
            Else
                ' Same rule as GetParentMenu: text and Name are the segment, so the item is found
                ' again on later calls.
                currentMenuItem = New ToolStripMenuItem(parts(start))
                currentMenuItem.Name = parts(start)
                parentMenuItem.DropDownItems.Add(currentMenuItem)
            End If

            Return GetMenuItem(currentMenuItem, parts, start + 1)
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' キーを指定してメニュー項目を取得します。
        ''' </summary>
        ''' <param name="menuStrip">対象のメニュー</param>
        ''' <param name="category">カテゴリー</param>
        ''' <param name="name">メニュー名</param>
        ''' <returns>メニューアイテム</returns>
        ''' ********************************************************************* 
        Public Shared Function GetMenu(ByVal menuStrip As ToolStrip, ByVal category As String, ByVal name As String) As ToolStripMenuItem
            ' Both lookups are by Name key on a single level: category is one top-level item of
            ' the strip and name is one of its direct drop-down items; it is not a comma path.
            Dim parentMenu As ToolStripMenuItem = CType(menuStrip.Items(category), ToolStripMenuItem)
            Dim cs As ToolStripMenuItem = CType(parentMenu.DropDownItems(name), ToolStripMenuItem)
            Return cs
        End Function


        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニュー名を取得します。
        ''' </summary>
        ''' <param name="cs">CommandSettingオブジェクト</param>
        ''' <returns>メニュー名</returns>
        ''' ********************************************************************* 
        Public Shared Function GetBookmarkMenuName(ByVal cs As CommandSetting) As String
            ' A disabled setting is named from its stored CommandName plus a note that the plugin
            ' is not loaded, so Command is never read for it.
            If Not cs.Enabled Then
                Return cs.CommandName & " (プラグインが読み込まれていません)"
            End If

            ' With no parameter text the command name alone is used.
            Dim param As String = cs.Parameter.ToText
            If param <> String.Empty Then

                'メニュー名の取得
                Dim menuText As String = String.Format("{0} ({1})", cs.Command.Name, cs.Parameter.ToText)

                'メニュー名が長すぎる場合は前方と後方のみを取得
                Dim len As Integer = ShiftJisEncoding.GetByteCount(menuText)
                ' The same shortening as GetTooltipText, but with a limit of 100 and 48 kept from
                ' each end.
                If len < 100 Then
                    Return menuText
                End If
                Dim preLen As Integer = 48
                Dim preStr As String = ShiftJisEncoding.LeftString(menuText, preLen)
                Dim rawLen As Integer = 48
                Dim rawStr As String = ShiftJisEncoding.RightString(menuText, rawLen)
                Return String.Format("{0} ... {1}", preStr, rawStr)
            Else
                Return cs.Command.Name
            End If
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' Bookmarkを含むかをチェックします。
        ''' </summary>
        ''' <param name="bookmarkCS">含んでいる場合trueを返します。</param>
        ''' <returns></returns>
        ''' ********************************************************************* 
        Public Shared Function HasBookmarkInCommand(ByVal bookmarkCS As CommandSetting) As Boolean
            ' True as soon as any category contains at least one enabled setting; a bookmark with
            ' no categories, or only disabled entries, gives False.
            For Each pair As KeyValuePair(Of String, List(Of CommandSetting)) In bookmarkCS.BookmarkParameter
                If pair.Value.Exists(Function(p) p.Enabled) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニューを並び替えます。
        ''' </summary>
        ''' <param name="menuItems">並び替えるメニュー項目</param>
        ''' ********************************************************************* 
        Public Shared Sub SortToolStripMenuItem(ByVal menuItems As ToolStripMenuItem)

            'メニューを配列にコピー
            Dim itemList As New List(Of ToolStripMenuItem)
            ' Items are copied first because the drop-down is cleared before being refilled; every
            ' drop-down item must be a ToolStripMenuItem, since this loop casts each one.
            For Each tsmi As ToolStripMenuItem In menuItems.DropDownItems
                itemList.Add(tsmi)
            Next

            '並び替え
            itemList.Sort(New ToolStripMenuItemComparer)

            'メニューのクリア。配列から再度追加する
            menuItems.DropDownItems.Clear()
            ' Re-adding in sorted order makes ToolStripMenuItemComparer's order the displayed
            ' order.
            For Each tsmi As ToolStripMenuItem In itemList
                menuItems.DropDownItems.Add(tsmi)
            Next
        End Sub

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' メニューにニーモニックを設定します。
        ''' </summary>
        ''' <param name="items">値を設定するメニュー</param>
        ''' ********************************************************************* 
        Public Shared Sub SetMnemonicMenu(ByVal items As ToolStripMenuItem)
            'アイテムのコピー
            Dim itemList As New List(Of ToolStripItem)
            ' Copies the current items so the drop-down can be cleared and refilled in the same
            ' order after texts are changed.
            For Each item As ToolStripItem In items.DropDownItems
                itemList.Add(item)
            Next
            'アイテムのクリア
            items.DropDownItems.Clear()

            'メニューの再生成とニーモニックの付加
            Dim menuCursor As Integer = 0
            ' Items that are not menu items, such as separators, are skipped without using a
            ' letter but are still re-added below.
            For Each item As ToolStripItem In itemList
                Dim smi As ToolStripMenuItem = TryCast(item, ToolStripMenuItem)
                If smi Is Nothing Then
                    Continue For
                End If
                ' Only the first 26 menu items get a mnemonic, A to Z in order; later items keep
                ' their text. Each call appends again, so an item processed twice carries two
                ' suffixes.
                If menuCursor < 26 Then
                    smi.Text &= String.Format("(&{0})", mnemonics(menuCursor))
                    menuCursor += 1
                End If

                'メニューの場合ループ
                Dim cb As CommandBase = TryCast(smi.Tag, CommandBase)
                Dim cs As CommandSetting = TryCast(smi.Tag, CommandSetting)
                If (cb Is Nothing AndAlso cs Is Nothing) AndAlso smi.DropDownItems.Count > 0 Then
                    SetMnemonicMenu(smi)
                End If
            Next

            'コピーから再度アイテムを追加しなおす
            For Each item As ToolStripItem In itemList
                items.DropDownItems.Add(item)
            Next
        End Sub

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' ファイルパスから起動時に表示されるタイトルを取得します。
        ''' </summary>
        ''' <param name="param">タイトル</param>
        ''' <returns>起動時タイトル名</returns>
        ''' ********************************************************************* 
        Public Shared Function CreateFileNameStartPathValue(ByVal param As String) As String
            ' For example "\"C:\Tools\app.exe\" -x" splits into path C:\Tools\app.exe and argument
            ' -x, giving "\"app.exe\" -x".
            Dim name As String = param
            Try
                'パスと引数に分解
                Dim filePath As String = param
                Dim arg As String = String.Empty
                ' Only a quoted path followed by a space and non-blank text is split; anything
                ' else is used as the path as given.
                If HasArgument(param) = True Then
                    filePath = GetFilePath(param)
                    arg = GetArgument(param)
                End If

                name = System.IO.Path.GetFileName(filePath)

                'ファイル名が存在しない(NAVI等、ディレクトリ)ならディレクトリ名を取得する
                If name = String.Empty Then
                    name = System.IO.Path.GetFileName(System.IO.Path.GetDirectoryName(filePath))
                End If

                'ディレクトリ名も存在しない(ドライブ直下)ならドライブを表示する
                If name = String.Empty AndAlso System.IO.Path.GetPathRoot(param) = System.IO.Path.GetFullPath(filePath) Then
                    name = System.IO.Path.GetPathRoot(filePath)
                End If
                ' If nothing else matched, the whole path is shown.
                If name = String.Empty Then
                    name = filePath
                End If

                If arg <> String.Empty Then
                    ' The name is quoted and followed by the argument.
                    name = String.Format("{2}{0}{2} {1}", name, arg, ControlChars.Quote)
                End If

            Catch ex As Exception
                ' Any exception from the path functions makes the original text the title.
                name = param
            End Try

            Return name
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' 常駐プラグインの表示名を取得します。
        ''' </summary>
        ''' <param name="rs">ResidentSettingオブジェクト</param>
        ''' <returns>プラグインの表示名</returns>
        ''' ********************************************************************* 
        Public Shared Function GetResidentName(ByVal rs As ResidentSetting) As String
            ' An explicit ResidentName wins; only an empty one falls back to the built-in names.
            Dim pluginName As String = rs.ResidentName
            If pluginName = String.Empty Then
                ' Lower-cased so class names match regardless of case; an unknown class leaves the
                ' empty name unchanged.
                Select Case rs.ClassFullName.ToLower
                    Case "ralletor.onetouchkeyboard.plugin.onetouchresident"
                        pluginName = "ワンタッチ キーボード"
                    Case "ralletor.onetouchkeyboard.plugin.clipboardresident"
                        pluginName = "クリップボード"
                    Case "ralletor.onetouchkeyboard.plugin.explorerresident"
                        pluginName = "エクスプローラー"
                    Case "ralletor.onetouchkeyboard.plugin.windowresident"
                        pluginName = "ウィンドウ"
                    Case "ralletor.onetouchkeyboard.plugin.mouseresident"
                        pluginName = "マウス"
                End Select
            End If
            Return pluginName
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' 起動コマンドに引数があるかどうかを返します。
        ''' </summary>
        ''' <param name="filePath">起動コマンド</param>
        ''' <returns></returns>
        ''' ********************************************************************* 
        Private Shared Function HasArgument(ByVal filePath As String) As Boolean
            ' Requires a leading quote, a closing quote after it, and after that a space followed
            ' by non-blank text; for "\"a.exe\" -x" the closing quote is at index 6 and the rest "
            ' -x" passes.
            If filePath.StartsWith(ControlChars.Quote) = False Then
                Return False
            End If
            ' A lone quote cannot contain a closing quote.
            If filePath.Length <= 1 Then
                Return False
            End If
            Dim posFirst As Integer = filePath.IndexOf(ControlChars.Quote, 1)
            If posFirst = -1 Then
                Return False
            End If
            Dim str As String = filePath.Substring(posFirst + 1)
            ' Text after the closing quote that is blank counts as no argument.
            If str.Trim.Length = 0 Then
                Return False
            End If
            ' The argument must be separated by a space; "\"a.exe\"-x" gives False.
            If str.StartsWith(" ") = False Then
                Return False
            End If
            Return True
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' 起動コマンドからファイルパスだけを取得します。
        ''' </summary>
        ''' <param name="filePath">起動コマンド</param>
        ''' <returns>ファイルパス</returns>
        ''' ********************************************************************* 
        Private Shared Function GetFilePath(ByVal filePath As String) As String
            ' Callers check HasArgument first, so the closing quote exists; the text between the
            ' two quotes is returned, e.g. "a.exe" from "\"a.exe\" -x".
            Dim posFirst As Integer = filePath.IndexOf(ControlChars.Quote, 1)
            Return filePath.Substring(1, posFirst - 1)
        End Function

        ''' --------------------------------------------------------------------- 
        ''' <summary>
        ''' 起動コマンドから引数を取得します。
        ''' </summary>
        ''' <param name="filePath">起動コマンド</param>
        ''' <returns>引数</returns>
        ''' ********************************************************************* 
        Private Shared Function GetArgument(ByVal filePath As String) As String
            Dim posFirst As Integer = filePath.IndexOf(ControlChars.Quote, 1)
            ' Skips the closing quote and the single space after it; for "\"a.exe\" -x" the quote
            ' is at 6, so the result starts at 8 and is "-x".
            Return filePath.Substring(posFirst + 2)
        End Function

    End Class

End Namespace
