' Builds CommandSetting objects for the keyboard's built-in plugin commands. Each public builder
' passes a fixed full class name to the private CreateCommandSetting. That method asks
' App.PluginManager for the matching command, marks the setting enabled only when a command comes
' back, and gives it a fresh empty parameter dictionary. The builder then adds its own parameters
' and sets CommandName. Most builders take the name from the loaded command and fall back to a
' fixed Japanese label when it is missing, so a setting can still be shown for a plugin that
' failed to load. The class keeps no state between calls.
Imports System
Imports System.Collections.Generic

Imports Ralletor.Runtime.InteropServices

Namespace Plugin

    ''' <summary>
    ''' OTKプラグイン設定生成ファクトリ
    ''' </summary>
    Public NotInheritable Class CommandSettingFactory

        ''' <summary>
        ''' プラグインの設定を生成します。
        ''' </summary>
        ''' <param name="fullClassName">プラグインの完全クラス名</param>
        ''' <returns>プラグインの設定</returns>
        Private Shared Function CreateCommandSetting(ByVal fullClassName As String) As CommandSetting

            Dim result = New CommandSetting
            ' The full class name is the only lookup key. When this returns Nothing, the setting
            ' is still returned with ClassFullName filled in, so the class name stays with the
            ' setting even though no command object exists.
            result.Command = App.PluginManager.GetPluginCommand(fullClassName)
            result.ClassFullName = fullClassName
            result.Enabled = Not (result.Command Is Nothing) ' プラグインの読み込みに失敗している場合はコマンドメニューで無効
            ' The dictionary starts empty on every call. Builders rely on this because
            ' Dictionary.Add throws on a repeated key, and each builder adds each of its keys only
            ' once.
            result.Parameter = New Dictionary(Of String, String)

            Return result

        End Function

        ''' <summary>
        ''' CloseCommandクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>CloseCommandクラスのコマンド設定</returns>
        Public Shared Function CreateCloseCommand() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.CloseCommand" _
            )
            ' The name is read straight from Command with no fallback label, so this builder
            ' depends on the close command plugin having been loaded.
            result.CommandName = result.Command.Name

            Return result

        End Function

        ''' <summary>
        ''' CommandMenuCommandクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>CommandMenuCommandクラスのコマンド設定</returns>
        Public Shared Function CreateCommandMenu() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.CommandMenuCommand" _
            )
            ' This uses the same direct read of Command.Name as CreateCloseCommand, with no
            ' fallback when the plugin is missing.
            result.CommandName = result.Command.Name

            Return result

        End Function

        ''' <summary>
        ''' TaskIconMenuCommandクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>TaskIconMenuCommandクラスのコマンド設定</returns>
        Public Shared Function CreateTaskIconMenu() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.TaskIconMenuCommand" _
            )
            ' This uses the same direct read of Command.Name, with no fallback label.
            result.CommandName = result.Command.Name

            Return result

        End Function

        ''' <summary>
        ''' BookmarkMenuCommandクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>BookmarkMenuCommandクラスのコマンド設定</returns>
        Public Shared Function CreateBookmarkMenu() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.BookmarkMenuCommand" _
            )
            ' This uses the same direct read of Command.Name, with no fallback label.
            result.CommandName = result.Command.Name

            Return result

        End Function

        ''' <summary>
        ''' SeparatorCommandクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>SeparatorCommandクラスのコマンド設定</returns>
        Public Shared Function CreateSeparatorCommand() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.SeparatorCommand" _
            )
            ' This uses the same direct read of Command.Name, with no fallback label.
            result.CommandName = result.Command.Name

            Return result

        End Function

        ''' <summary>
        ''' FileNameStartクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="filePath">ファイルパス</param>
        ''' <returns>FileNameStartクラスのコマンド設定</returns>
        Public Shared Function CreateFileNameStartCommand(ByVal filePath As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.FileNameStart" _
            )
            ' Path holds the value PluginHelper builds from the file path, while PathHidden keeps
            ' the path exactly as passed. Both forms travel with the setting.
            result.Parameter.Add("Path", PluginHelper.CreateFileNameStartPathValue(filePath))
            result.Parameter.Add("PathHidden", filePath)
            ' Every FileNameStart builder adds this same key with the same value, so a setting
            ' made by any overload carries it.
            result.Parameter.Add("Z_1_CreateMenuHidden", "メニュー表示")
            ' If the plugin did not load, the generic label 実行 is used in place of the command's
            ' own name.
            result.CommandName = If(result.Enabled, result.Command.Name, "実行")

            Return result

        End Function

        ''' <summary>
        ''' FileNameStartクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="filePath">ファイルパス</param>
        ''' <param name="argument">実行コマンドの引数</param>
        ''' <returns>FileNameStartクラスのコマンド設定</returns>
        Public Shared Function CreateFileNameStartCommand(ByVal filePath As String, ByVal argument As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.FileNameStart" _
            )
            result.Parameter.Add("Path", PluginHelper.CreateFileNameStartPathValue(filePath))
            result.Parameter.Add("PathHidden", filePath)
            ' Only this overload adds Q_Argument. The argument is stored as given, next to the
            ' same Path and PathHidden pair as the one-argument overload.
            result.Parameter.Add("Q_Argument", argument)
            result.Parameter.Add("Z_1_CreateMenuHidden", "メニュー表示")
            result.CommandName = If(result.Enabled, result.Command.Name, "実行")

            Return result

        End Function

        ''' <summary>
        ''' シェルアイテムを呼び出すためのFileNameStartクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="param">シェルアイテムから生成されたパラメータ</param>
        ''' <param name="enc">シェルアイテムパス符号化文字列</param>
        ''' <returns>FileNameStartクラスのコマンド設定</returns>
        Public Shared Function CreateFileNameStartCommand(ByVal param As ShellItem, ByVal enc As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.FileNameStart" _
            )

            ' Boolean.TrueString supplies the text True, which marks this as a special-folder
            ' setting. The Path and PathHidden keys are not added in this form; the SpecialFolder
            ' keys take their place.
            result.Parameter.Add("IsSpecialFolderHidden", Boolean.TrueString)
            result.Parameter.Add("SpecialFolderDisplay", param.DisplayName)
            result.Parameter.Add("SpecialFolderPathHidden", param.Path)
            ' The encoded string from the caller is kept alongside the plain path from the shell
            ' item.
            result.Parameter.Add("SpecialFolderEncBytesHidden", enc)
            result.Parameter.Add("Z_1_CreateMenuHidden", "メニュー表示")
            result.CommandName = If(result.Enabled, result.Command.Name, "実行")

            Return result

        End Function

        ''' <summary>
        ''' 特殊フォルダ呼び出し用のFileNameStartクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="displayName">表示名</param>
        ''' <param name="fullPath">実行ファイル又はフォルダフルパス名</param>
        ''' <returns>FileNameStartクラスのコマンド設定</returns>
        Public Shared Function CreateFileNameStartCommandFromSpecial(ByVal displayName As String, ByVal fullPath As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.FileNameStart" _
            )
            result.Parameter.Add("IsSpecialFolderHidden", Boolean.TrueString)
            result.Parameter.Add("SpecialFolderDisplay", displayName)
            result.Parameter.Add("SpecialFolderPathHidden", fullPath)
            ' The key is added even without encoded data, so this setting has the same set of
            ' special-folder keys as the ShellItem overload.
            result.Parameter.Add("SpecialFolderEncBytesHidden", String.Empty)
            result.Parameter.Add("Z_1_CreateMenuHidden", "メニュー表示")
            result.CommandName = If(result.Enabled, result.Command.Name, "実行")

            Return result

        End Function

        ''' <summary>
        ''' ClipboardSlot1Copyクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>ClipboardSlot1Copyクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardSlotCopyCommand(ByVal slotNo As Integer) As CommandSetting

            ' The class name is built from the slot number, e.g. slotNo 3 gives
            ' "Ralletor.OneTouchKeyboard.Plugin.ClipboardSlot3Copy". No range check is made here,
            ' so a number with no matching plugin just yields a disabled setting.
            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardSlot" & slotNo.ToString & "Copy" _
            )
            ' The fallback label carries the slot number. For example, slotNo 2 with the plugin
            ' missing gives クリップ 2 にコピー.
            result.CommandName = If(result.Enabled, result.Command.Name, "クリップ " & slotNo.ToString & " にコピー")

            Return result

        End Function

        ''' <summary>
        ''' ClipboardSlot1Pasteクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>ClipboardSlot1Pasteクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardSlotPasteCommand(ByVal slotNo As Integer) As CommandSetting

            ' The class name is built the same way as for the copy command. For example, slotNo 2
            ' gives Ralletor.OneTouchKeyboard.Plugin.ClipboardSlot2Paste, and an unmatched number
            ' yields a disabled setting.
            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardSlot" & slotNo.ToString & "Paste" _
            )
            ' For example, slotNo 2 with the plugin missing gives クリップ 2 を貼り付け.
            result.CommandName = If(result.Enabled, result.Command.Name, "クリップ " & slotNo.ToString & " を貼り付け")

            Return result

        End Function

        ''' <summary>
        ''' クリップボードSetTextクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="param">設定する文字列パラメータ</param>
        ''' <returns>クリップボードSetTextクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardSetTextCommand(ByVal param As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardSetText" _
            )
            ' The string goes under the key Text. CreateClipboardPasteCommand uses the same key
            ' for a different plugin class.
            result.Parameter.Add("Text", param)
            result.CommandName = If(result.Enabled, result.Command.Name, "文字列を設定")

            Return result

        End Function

        ''' <summary>
        ''' クリップボードPasteクラスのインスタンスを生成します。
        ''' </summary>
        ''' <param name="param">貼り付ける文字列パラメータ</param>
        ''' <returns>クリップボードPasteクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardPasteCommand(ByVal param As String) As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardPaste" _
            )
            ' This uses the same Text key as CreateClipboardSetTextCommand. Only the class name
            ' and the fallback label differ.
            result.Parameter.Add("Text", param)
            result.CommandName = If(result.Enabled, result.Command.Name, "文字列を貼り付け")

            Return result

        End Function

        ''' <summary>
        ''' ClipboardHistoryクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>ClipboardHistoryクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardHistoryCommand() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardHistory" _
            )
            ' No parameters are added. Only the name depends on whether the plugin loaded.
            result.CommandName = If(result.Enabled, result.Command.Name, "クリップボード 履歴")

            Return result

        End Function

        ''' <summary>
        ''' ClipboardHistoryPasteクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>ClipboardHistoryPasteクラスのコマンド設定</returns>
        Public Shared Function CreateClipboardHistoryPasteCommand() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ClipboardHistoryPaste" _
            )
            ' This takes no parameters, and the fallback label is used when the history paste
            ' plugin is missing.
            result.CommandName = If(result.Enabled, result.Command.Name, "履歴から貼り付け")

            Return result

        End Function

        ''' <summary>
        ''' ExplorerHistoryクラスのインスタンスを生成します。
        ''' </summary>
        ''' <returns>ExplorerHistoryクラスのコマンド設定</returns>
        Public Shared Function CreateExplorerHistoryCommand() As CommandSetting

            Dim result = CommandSettingFactory.CreateCommandSetting( _
                "Ralletor.OneTouchKeyboard.Plugin.ExplorerHistory" _
            )
            ' This takes no parameters, and the fallback label is used when the explorer history
            ' plugin did not load.
            result.CommandName = If(result.Enabled, result.Command.Name, "エクスプローラーの履歴")

            Return result

        End Function

    End Class

End Namespace
