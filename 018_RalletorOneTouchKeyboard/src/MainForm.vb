' Runs as a hidden tool window that starts and stops the whole resident program and turns global
' input into actions. On Load it builds plug-ins, settings, bars and hot keys; once shown it runs
' the process's command line; and CleanUp releases everything when the form closes. Registered hot
' keys arrive through WndProc, while low-level keyboard and mouse hooks and a joystick polling
' timer detect double key presses, side buttons, screen corners, screen edges and stick input.
' Each trigger is checked first against the keyboard's own setting in App.Settings.KeyboardSetting
' and then against oneTouchSettings, and hook and joystick results are queued with BeginInvoke so
' the keyboard form or CommandExecuter runs on the form's thread. A one-shot timer starts the
' version check, which can lead to a plug-in check, tray balloons and the upgrade path, and the
' notify icon's Tag records which balloon is showing so a click does the matching thing.
Imports Ralletor.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Transition
Imports Ralletor.OneTouchKeyboard.DataBase
Imports Ralletor.Utility

''' <summary>
''' OneTouchKeyboardのみで稼働させるためのFormクラス
''' </summary>
Public Class MainForm

#Region " メンバ変数 "

    'コマンドライン名
    Private Const commandLineEdit As String = "edit"
    ''' <summary>
    ''' These words, with edit above, are matched against the lower-cased first argument in
    ''' RunCommandLine before that argument is tried as a key name, so a key whose name equals one
    ''' of them cannot be run from the command line.
    ''' </summary>
    Private Const commandLineExit As String = "exit"
    Private Const commandLineKeyboard As String = "keyboard"
    Private Const commandLinePlugin As String = "plugin"
    Private Const commandLineSetting As String = "setting"
    Private Const commandLineEasy As String = "easy"
    Private Const commandLineVersion As String = "version"
    Private Const commandLineRestart As String = "restart"
    'キーリスト
    Private keyItems As List(Of KeyItem)
    'コマンド設定リスト
    Private oneTouchSettings As List(Of OneTouchSetting)
    'バージョンチェックを実行しているか
    Private commandVersionChecking As Boolean
    'OneTouchKeyboardを表示した時点のフォアグラウンドウィンドウ
    Private foreHandle As IntPtr
    'OneTouchKeyboard常駐クラス
    Private touchResident As OneTouchResident
    'キーボードのダブルキーのタイム指定(ミリセコンド)
    Private doubleKeyTime As Integer = 400

#End Region

#Region " Properties "

    ''' <summary>
    ''' Created in Startup with a 30000 ms interval. Its Tick handler stops it at once, and
    ''' VersionChecker_VersionChecked disposes it and sets it to Nothing, so the version check is
    ''' started once per run.
    ''' </summary>
    Private WithEvents versionCheckTimer As System.Windows.Forms.Timer

    ''' <summary>
    ''' Per-button and per-axis change states written by SetJoyPosModified on each joystick poll and
    ''' read by index from 1 in joyStateTimer_Tick.
    ''' </summary>
    Dim joyStates As New NativeMethodManaged.JoyButtonsState
    ''' <summary>
    ''' Capabilities of joystick 0, read when the device search succeeds. Its wCaps bits decide
    ''' which axes are checked, and its axis maxima drive the connection check in
    ''' joyCloseTimer_Tick.
    ''' </summary>
    Dim joyCaps As NativeMethod.JOYCAPS
    ''' <summary>
    ''' joyInfo holds the latest position reading and joyInfoLast the one before it.
    ''' SetJoyPosModified compares this pair, and EndJoyState resets both.
    ''' </summary>
    Dim joyInfo As NativeMethod.JOYINFOEX
    Dim joyInfoLast As NativeMethod.JOYINFOEX
    ''' <summary>
    ''' Set as the last step of CleanUp. While it is True, CleanUp returns at once, so a second call
    ''' does not save settings or close bars again.
    ''' </summary>
    Dim cleanedUp As Boolean = False

#End Region

#Region " コマンドライン "

    ''' <summary>
    ''' 最前面ではないワンタッチバーを最背面に移動する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BottomOneTouchBar()
        ' Only bars whose form is not TopMost are moved; topmost bars keep their place above other
        ' windows.
        For Each bSetting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            If bSetting.OneTouchBar.TopMost = False Then
                ' SWP_NOSIZE and SWP_NOMOVE make the zero position and size arguments ignored, and
                ' SWP_NOACTIVATE leaves the focus where it is, so only the z-order changes.
                NativeMethod.SetWindowPos(bSetting.OneTouchBar.Handle, NativeMethod.HWND_BOTTOM, 0, 0, 0, 0, NativeMethod.SWP.SWP_NOSIZE Or NativeMethod.SWP.SWP_NOMOVE Or NativeMethod.SWP.SWP_NOACTIVATE)
            End If
        Next
    End Sub

    ''' <summary>
    ''' コマンドライン引数を簡単なコマンドに変換して実行する
    ''' </summary>
    ''' <param name="commandLines"></param>
    ''' <remarks></remarks>
    Public Sub RunCommandLine(ByVal commandLines As System.Collections.ObjectModel.ReadOnlyCollection(Of String))
        ' A start with no arguments does nothing, so every later branch can read commandLines(0).
        If commandLines.Count <= 0 Then Exit Sub

        ' The first argument is lower-cased before matching, so EXIT and Exit both close the form.
        ' Text that is none of the command words falls out of the Select and is tried as a key
        ' name below.
        Select Case commandLines(0).ToLower
            Case Is = commandLineExit
                'アプリケーションを終了する
                Me.Close()
                Exit Sub
            ' The keyboard opens over whichever window is in front at the moment the command line
            ' is processed.
            Case Is = commandLineKeyboard
                'ワンタッチキーボードを開く
                ShowKeyboard(NativeMethodManaged.GetForegroundWindow())
                Exit Sub
            Case Is = commandLinePlugin
                'プラグインの管理を表示する
                ShowPluginForm()
                Exit Sub
            Case Is = commandLineSetting
                'ワンタッチキーボード設定を開く
                ShowOneTouchSetting()
                Exit Sub
            Case Is = commandLineEasy
                'コマンド簡単登録を開く
                ShowEacyAddCommandForm()
                Exit Sub
            Case Is = commandLineVersion
                'バージョン情報を表示する
                ShowVersionForm()
                Exit Sub
            Case Is = commandLineEdit
                '指定したキーのコマンドを編集開く
                If commandLines.Count <= 1 Then Exit Sub

                ' The second argument is resolved like a plain key name in GetCommandLineKeyItem;
                ' an unknown name ends the edit command silently.
                Dim eKey As KeyItem = GetCommandLineKeyItem(commandLines(1))
                If eKey Is Nothing Then Exit Sub

                ' The key may have no saved setting yet. FirstOrDefault then gives Nothing, and
                ' that Nothing is passed unchanged to ShowOneTouchSettingForm.
                Dim setting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.Key = eKey.Key).FirstOrDefault

                ' Stays empty unless a third argument exists. GetFileDropBase64 also returns an
                ' empty string when none of those arguments names an existing file or folder.
                Dim fileDrop As String = String.Empty
                If commandLines.Count > 2 Then
                    '起動引数を設定する
                    fileDrop = GetFileDropBase64(commandLines, 2)
                End If

                'ワンタッチキーの設定を表示する
                App.OneTouchEditHelper.ShowOneTouchSettingForm(eKey.Key, setting, Nothing, fileDrop)
                Exit Sub
            ' Matched here so the word restart is consumed as a command and never reaches the
            ' key-name lookup below.
            Case Is = commandLineRestart
                '再起動の場合は何もしない
                Exit Sub
        End Select

        'ワンタッチコマンドを開く
        Dim oKey As KeyItem = GetCommandLineKeyItem(commandLines(0))
        ' Reached only when the first argument is none of the command words. An unknown key name,
        ' or a key with no setting, ends here without any message.
        If oKey Is Nothing Then Exit Sub
        ' When a setting exists, arguments from index 1 onward are offered as a file drop, and the
        ' command runs at the current mouse position. For example, a key name followed by two
        ' existing file paths hands both paths to CommandExecuter as one file-drop string.
        Dim kSetting As OneTouchSetting = (From setting As OneTouchSetting In oneTouchSettings Where setting.Key = oKey.Key).FirstOrDefault

        'コマンドが設定されていない場合は実行しない
        If kSetting Is Nothing Then Exit Sub

        '設定したコマンドを実行する
        CommandExecuter.ExecuteCommand(kSetting, Control.MousePosition, GetFileDropBase64(commandLines, 1))

    End Sub

    ''' <summary>
    ''' コマンドラインのキー名からキーを取得する
    ''' </summary>
    ''' <param name="commandLine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCommandLineKeyItem(ByVal commandLine As String) As KeyItem
        ' Spaces are removed from the key's name but not from the argument, and case is ignored. A
        ' key named Page Up is therefore matched by pageup or PAGEUP, but not by the quoted
        ' argument "Page Up". All Romaji names are tried first, so a Romaji match wins over a Kana
        ' match on another key.
        Dim romajiItem As KeyItem = (From k As KeyItem In keyItems Where String.Equals(commandLine, KeyHelper.GetKeyName(k, KeyboardType.Romaji).Replace(" ", ""), StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
        If romajiItem IsNot Nothing Then
            Return romajiItem
        End If

        ' Kana names are consulted only when no key matched in Romaji. Nothing is returned when
        ' neither name fits.
        Dim kanaItem As KeyItem = (From k As KeyItem In keyItems Where String.Equals(commandLine, KeyHelper.GetKeyName(k, KeyboardType.Kana).Replace(" ", ""), StringComparison.InvariantCultureIgnoreCase)).FirstOrDefault
        If kanaItem IsNot Nothing Then
            Return kanaItem
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' コマンドラインの指定位置以降に存在するファイルをファイルドロップに変換する
    ''' </summary>
    ''' <param name="commandLines"></param>
    ''' <param name="start"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileDropBase64(ByVal commandLines As System.Collections.ObjectModel.ReadOnlyCollection(Of String), ByVal start As Integer) As String
        ' Arguments from start to the end are kept in order when they name an existing file or
        ' directory. Others, including text that is not a path, are dropped silently.
        Dim files As New List(Of String)
        For i As Integer = start To commandLines.Count - 1
            ' An exception for one argument only skips that argument; the remaining arguments are
            ' still examined.
            Try
                Dim fPath As String = commandLines(i)
                If System.IO.File.Exists(fPath) OrElse System.IO.Directory.Exists(fPath) Then
                    files.Add(fPath)
                End If
            Catch ex As Exception

            End Try
        Next

        ' Example: for the arguments key, x.txt (existing) and y.txt (absent) with start 1, only
        ' x.txt is kept and converted by CommandHelper.ToFileDrop. When no path survives, the
        ' empty string is returned and ToFileDrop is not called.
        Dim fileDrop As String = String.Empty
        If files.Count > 0 Then
            fileDrop = CommandHelper.ToFileDrop(files)
        End If
        Return fileDrop
    End Function

#End Region

#Region " コンストラクタ "

    ''' <summary>
    ''' 初めて起動したとき
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FirstRun()
        '最初はコマンドにデフォールト設定を適用する
        CreateDefaultCommandSetting()
        ' CreateDefaultCommandSetting has just filled this form's list, which is stored back on
        ' the keyboard setting so the following Save writes the defaults. Startup clears the
        ' FirstRun flag before calling this method, so the same save also records that the first
        ' run is done.
        App.Settings.KeyboardSetting.OneTouchSettings = Me.oneTouchSettings
        '設定の保存
        App.Settings.Save()
        'コマンド設定画面を表示する
        ShowOneTouchSetting()
    End Sub

    ''' <summary>
    ''' 最初の起動時に必ず存在するコマンド設定を作成する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateDefaultCommandSetting()

        'esc、「無効化」キーは必ず存在するもの
        Dim escKey As OneTouchSetting = Nothing
        ' Precondition: Startup has already assigned oneTouchSettings, because each default is
        ' appended without checking for an existing entry for the same key. Nine settings are
        ' made: Escape gets the close command, and D1 through D8 each get a single command.
        escKey = New OneTouchSetting
        escKey.Key = Keys.Escape
        escKey.CommandSettings = New List(Of CommandSetting)
        escKey.CommandSettings.Add(CommandSettingFactory.CreateCloseCommand)

        Me.oneTouchSettings.Add(escKey)

        Dim d1Key As OneTouchSetting = Nothing
        d1Key = New OneTouchSetting
        d1Key.Key = Keys.D1
        d1Key.CommandSettings = New List(Of CommandSetting)
        d1Key.CommandSettings.Add(CommandSettingFactory.CreateCommandMenu)

        Me.oneTouchSettings.Add(d1Key)

        Dim d2Key As OneTouchSetting = Nothing
        d2Key = New OneTouchSetting
        d2Key.Key = Keys.D2
        d2Key.CommandSettings = New List(Of CommandSetting)
        d2Key.CommandSettings.Add(CommandSettingFactory.CreateTaskIconMenu)

        Me.oneTouchSettings.Add(d2Key)

        Dim d3Key As OneTouchSetting = Nothing
        d3Key = New OneTouchSetting
        d3Key.Key = Keys.D3
        d3Key.CommandSettings = New List(Of CommandSetting)
        ' D3 gets the bookmark menu built by CreateDefaultLauncherSetting, whose entries depend on
        ' which shell folders can be resolved on this machine.
        d3Key.CommandSettings.Add(Me.CreateDefaultLauncherSetting)

        Me.oneTouchSettings.Add(d3Key)

        Dim d4Key As OneTouchSetting = Nothing
        d4Key = New OneTouchSetting
        d4Key.Key = Keys.D4
        d4Key.CommandSettings = New List(Of CommandSetting)
        d4Key.CommandSettings.Add(CommandSettingFactory.CreateExplorerHistoryCommand)

        Me.oneTouchSettings.Add(d4Key)

        Dim d5Key As OneTouchSetting = Nothing
        d5Key = New OneTouchSetting
        d5Key.Key = Keys.D5
        d5Key.CommandSettings = New List(Of CommandSetting)
        d5Key.CommandSettings.Add(CommandSettingFactory.CreateClipboardHistoryCommand)

        Me.oneTouchSettings.Add(d5Key)

        Dim d6Key As OneTouchSetting = Nothing
        d6Key = New OneTouchSetting
        d6Key.Key = Keys.D6
        d6Key.CommandSettings = New List(Of CommandSetting)
        d6Key.CommandSettings.Add(CommandSettingFactory.CreateClipboardHistoryPasteCommand)

        Me.oneTouchSettings.Add(d6Key)

        Dim d7key As OneTouchSetting = Nothing
        d7key = New OneTouchSetting
        d7key.Key = Keys.D7
        d7key.CommandSettings = New List(Of CommandSetting)
        ' D7 and D8 get the ten-entry slot copy and slot paste menus built below.
        d7key.CommandSettings.Add(CreateDefaultClipSlotCopySetting)

        Me.oneTouchSettings.Add(d7key)

        Dim d8key As OneTouchSetting = Nothing
        d8key = New OneTouchSetting
        d8key.Key = Keys.D8
        d8key.CommandSettings = New List(Of CommandSetting)
        d8key.CommandSettings.Add(CreateDefaultClipSlotPasteSetting)

        Me.oneTouchSettings.Add(d8key)

    End Sub

    ''' <summary>
    ''' Builds one bookmark menu whose single root folder holds the launcher entries in display
    ''' order. Each entry is created in its own Try, so a folder that cannot be resolved leaves out
    ''' only that entry. The two separators are added outside any Try and are always present.
    ''' </summary>
    Private Function CreateDefaultLauncherSetting() As CommandSetting
        Dim bookmark As CommandSetting = CommandSettingFactory.CreateBookmarkMenu
        bookmark.Parameter(BookmarkMenuParameterKey.Name) = "ランチャー"
        bookmark.Parameter(BookmarkMenuParameterKey.IconColor) = "5"

        Dim defaultBookmark As New List(Of CommandSetting)

        'デスクトップ
        Try
            Dim desktopCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
            defaultBookmark.Add(desktopCommand)
        Catch ex As Exception

        End Try

        'コンピューター
        Try
            ' Exit Try leaves through End Using, so the ShellItem is disposed on leaving, either
            ' way, before the next entry is tried.
            Using tItem As New ShellItem(NativeMethod.CSIDL.CSIDL_DRIVES)
                Dim tCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(tItem, String.Empty)
                defaultBookmark.Add(tCommand)
                Exit Try
            End Using
        Catch ex As Exception

        End Try

        'ネットワーク
        Try
            Using tItem As New ShellItem(NativeMethod.CSIDL.CSIDL_NETWORK)
                Dim tCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(tItem, String.Empty)
                defaultBookmark.Add(tCommand)
                Exit Try
            End Using
        Catch ex As Exception

        End Try

        Try
            ' This entry, and the one just before the documents folder, are added only when their
            ' version check passes. On older systems the list is simply shorter.
            If CommandHelper.IsWindowsVistaOver Then
                Using tItem As New ShellItem(ShellItem.GetPidlFromPath("::{26EE0668-A00A-44D7-9371-BEB064C98683}"))
                    Dim tCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(tItem, String.Empty)
                    defaultBookmark.Add(tCommand)
                End Using
            End If
        Catch ex As Exception

        End Try

        '-----------------

        Try
            Dim controlPanelPath As String
            Dim allControlPanelName As String
            ' The display name depends on the XP check and the path on the Vista check, each
            ' independently. On a system that is neither, the second name is used with the
            ' two-part path.
            If CommandHelper.IsWindowsXP Then
                allControlPanelName = "コントロール パネル"
            Else
                allControlPanelName = "すべてのコントロール パネル項目"
            End If
            If CommandHelper.IsWindowsVista Then
                controlPanelPath = "::{21EC2020-3AEA-1069-A2DD-08002B30309D}"
            Else
                controlPanelPath = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\::{21EC2020-3AEA-1069-A2DD-08002B30309D}"
            End If
            Dim controlPanelCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial(allControlPanelName, controlPanelPath)
            defaultBookmark.Add(controlPanelCommand)
        Catch ex As Exception

        End Try

        ' A separator divides the folder entries above from the user folders that follow.
        defaultBookmark.Add(CommandSettingFactory.CreateSeparatorCommand)

        '---------------------------

        Try
            If CommandHelper.IsWindows7Over Then
                Using winUserShell As New ShellItem(ShellItem.GetPidlFromPath("::{031E4825-7B94-4dc3-B131-E946B44C8DD5}"))
                    Dim winUserCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(winUserShell, String.Empty)
                    defaultBookmark.Add(winUserCommand)
                End Using
            End If
        Catch ex As Exception

        End Try

        'ドキュメント
        Try
            Using documentsShell As New ShellItem(NativeMethod.CSIDL.CSIDL_MYDOCUMENTS)
                Dim documentsCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(documentsShell, String.Empty)
                defaultBookmark.Add(documentsCommand)
                Exit Try
            End Using
        Catch ex As Exception

        End Try
        '送る
        Try
            ' SendTo is taken from the .NET special-folder path and given an explicit display
            ' name, unlike the ShellItem entries, which are created with an empty second argument.
            Dim sendToCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial("送る", Environment.GetFolderPath(Environment.SpecialFolder.SendTo))
            defaultBookmark.Add(sendToCommand)
        Catch ex As Exception

        End Try
        'スタートアップ
        Try
            Using startupShell As New ShellItem(NativeMethod.CSIDL.CSIDL_STARTUP)
                Dim startupCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(startupShell, String.Empty)
                defaultBookmark.Add(startupCommand)
                Exit Try
            End Using
        Catch ex As Exception

        End Try

        'プログラム
        Try
            Using programShell As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_PROGRAMS)
                Dim programCommand As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(programShell, String.Empty)
                defaultBookmark.Add(programCommand)
                Exit Try
            End Using
        Catch ex As Exception

        End Try

        defaultBookmark.Add(CommandSettingFactory.CreateSeparatorCommand)

        ' BookmarkParameter is a list of named folders; here it has a single folder, named ルート,
        ' that holds every entry collected above.
        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))
        bookmark.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))("ルート", defaultBookmark))

        Return bookmark
    End Function

    ''' <summary>
    ''' Same shape as the launcher menu: one root folder holding ten copy entries for slots 0
    ''' through 9, in slot order.
    ''' </summary>
    Private Function CreateDefaultClipSlotCopySetting() As CommandSetting
        Dim bookmark As CommandSetting = CommandSettingFactory.CreateBookmarkMenu
        bookmark.Parameter(BookmarkMenuParameterKey.Name) = "スロットにコピー"
        bookmark.Parameter(BookmarkMenuParameterKey.IconColor) = "2"

        Dim defaultBookmark As New List(Of CommandSetting)

        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(0))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(1))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(2))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(3))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(4))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(5))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(6))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(7))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(8))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotCopyCommand(9))

        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))
        bookmark.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))("ルート", defaultBookmark))

        Return bookmark
    End Function

    ''' <summary>
    ''' Mirrors the copy menu, with paste entries for the same slot numbers 0 through 9 and a
    ''' different name and icon colour.
    ''' </summary>
    Private Function CreateDefaultClipSlotPasteSetting() As CommandSetting
        Dim bookmark As CommandSetting = CommandSettingFactory.CreateBookmarkMenu
        bookmark.Parameter(BookmarkMenuParameterKey.Name) = "スロットから貼り付け"
        bookmark.Parameter(BookmarkMenuParameterKey.IconColor) = "4"

        Dim defaultBookmark As New List(Of CommandSetting)

        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(0))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(1))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(2))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(3))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(4))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(5))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(6))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(7))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(8))
        defaultBookmark.Add(CommandSettingFactory.CreateClipboardSlotPasteCommand(9))

        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))
        bookmark.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))("ルート", defaultBookmark))

        Return bookmark
    End Function

#End Region

#Region " ワンタッチキーボード "

    ''' <summary>
    ''' ワンタッチキーボードを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowKeyboard()
        ' Passes IntPtr.Zero as the window handle that ShowKeyboard hands to SetLayeredWindow.
        ShowKeyboard(IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' ワンタッチキーボードを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowKeyboard(ByVal fHandle As IntPtr)
        ' KeyboardForm is a single shared instance. When it is already visible it is only brought
        ' to the top: its settings are not refreshed and fHandle is not passed on.
        Dim kForm As KeyboardForm = KeyboardForm.GetInstance

        '既に表示済みの場合は表示の更新をする
        If kForm.Visible = True Then
            FormExtention.ActiveTopForm(kForm)
            Exit Sub
        End If

        ' The form receives the same list object that the settings form and the hooks use. Its key
        ' set, however, is KeyOneTouchItems rather than keyItems, which is the list used for
        ' command-line names and the settings form.
        kForm.OneTouchSettings = Me.oneTouchSettings
        kForm.KeyItems = KeyHelper.KeyOneTouchItems
        kForm.KeyboardType = App.Settings.KeyboardSetting.KeyboardType
        ' Called before Show, with the window that was in front when the caller captured it.
        kForm.SetLayeredWindow(fHandle)
        kForm.Show()
        kForm.Activate()
    End Sub

    ''' <summary>
    ''' ワンタッチ設定のウインドウを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ShowOneTouchSetting()
        '編集中のものを表示する
        For Each editForm As OneTouchKeyEditForm In My.Application.OpenForms.OfType(Of OneTouchKeyEditForm)
            ' An open key edit form takes priority. The first one found is brought forward, and
            ' the settings form is neither shown nor refreshed while that form exists.
            FormExtention.BringToFrontTopForm(editForm)
            FormExtention.ActiveTopForm(editForm)
            Exit Sub
        Next

        Dim sForm As OneTouchSettingForm = OneTouchSettingForm.GetInstance
        ' Each time the settings form is opened, it receives the current list and every keyboard
        ' trigger value, so it starts from what App.Settings holds at that moment.
        sForm.OneTouchSettings = Me.oneTouchSettings
        sForm.KeyItems = Me.keyItems
        sForm.KeyboardType = App.Settings.KeyboardSetting.KeyboardType
        sForm.HotKey = App.Settings.KeyboardSetting.HotKey
        sForm.HotKeyWin = App.Settings.KeyboardSetting.HotKeyWin
        sForm.HotDoubleKey = App.Settings.KeyboardSetting.HotDoubleKey
        sForm.HotSpot = App.Settings.KeyboardSetting.HotSpot
        sForm.HotMouseButton = App.Settings.KeyboardSetting.HotMouseButton
        sForm.HotScreenLineMouseWheel = App.Settings.KeyboardSetting.HotScreenLineMouseWheel
        sForm.HotScreenLineMouseButton = App.Settings.KeyboardSetting.HotScreenLineMouseButton
        sForm.HotScreenLine = App.Settings.KeyboardSetting.HotScreenLine
        sForm.HotJoyNum = App.Settings.KeyboardSetting.HotJoyNum
        sForm.HotJoyPos = App.Settings.KeyboardSetting.HotJoyPos
        sForm.HotJoyState = App.Settings.KeyboardSetting.HotJoyState

        ' A minimized form is only restored, without Show or BringToFrontTopForm; a hidden or
        ' normal form is shown and raised.
        If sForm.WindowState = FormWindowState.Minimized Then
            sForm.WindowState = FormWindowState.Normal
        Else
            sForm.Show()
            FormExtention.BringToFrontTopForm(sForm)
        End If
    End Sub

    ''' <summary>
    ''' コマンド一括登録フォームを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowEacyAddCommandForm()
        ' A visible form is closed and the instance is fetched again, so the form shown below
        ' comes from a GetInstance call made after the close.
        Dim eForm As EasyAddCommandForm = EasyAddCommandForm.GetInstance

        '既に表示済みの場合は一度閉じる
        If eForm.Visible = True Then
            eForm.Close()
            eForm = EasyAddCommandForm.GetInstance
        End If

        Dim kForm As KeyboardForm = KeyboardForm.GetInstance
        ' This method only ever sets TopMost to True: when the keyboard is visible with its pin
        ' pushed, or when a gadget edit form has a topmost owner. It does not clear TopMost when
        ' neither condition holds.
        If kForm.Visible = True AndAlso kForm.PinPush = True Then
            eForm.TopMost = True
        End If

        For Each gForm As GadgetEditForm In My.Application.OpenForms.OfType(Of GadgetEditForm)
            ' Gadget edit forms with no owner, or whose owner is not topmost, are skipped.
            If gForm.Owner Is Nothing OrElse gForm.Owner.TopMost = False Then Continue For
            eForm.TopMost = True
        Next

        eForm.Show()
        eForm.BringToFront()
    End Sub

    ''' <summary>
    ''' プラグインの管理を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowPluginForm()
        ' The shared instance is shown and raised, so calling this while the form is open only
        ' brings it forward.
        Dim pForm As PluginManagerForm = PluginManagerForm.GetInstance
        pForm.Show()
        pForm.BringToFront()
    End Sub

    ''' <summary>
    ''' バージョン情報を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowVersionForm()
        Dim vForm As VersionForm = VersionForm.GetInstance
        vForm.Show()
        vForm.BringToFront()
    End Sub

#Region " ResidentSettingForm "

    ''' <summary>
    ''' 指定したResidentBaseクラスを継承した常駐プラグインの設定画面を開く
    ''' </summary>
    ''' <param name="instance">継承したインスタンス</param>
    ''' <param name="settingControl">設定画面を作るためのResidentSettingControlクラスを継承したコントロール</param>
    ''' <remarks></remarks>
    Private Sub ShowResidentSetting(ByVal instance As ResidentBase, ByVal settingControl As ResidentSettingControl)
        ' The saved entry is found by object identity with the running plug-in instance, not by
        ' class name. When none exists, a new enabled entry with an empty setting dictionary is
        ' added to App.Settings, and its Resident is looked up again by the instance's full type
        ' name.
        Dim setting As ResidentSetting = (From cs As ResidentSetting In App.Settings.ResidentSettings Where cs.Resident Is instance).FirstOrDefault

        If setting Is Nothing Then
            '設定ファイルに存在しない場合は設定を登録する
            setting = New ResidentSetting
            setting.ClassFullName = instance.GetType.FullName
            setting.ResidentName = instance.Name
            setting.Resident = App.PluginResidentManager.GetPluginResident(setting.ClassFullName)
            setting.Enabled = True
            setting.Setting = New Dictionary(Of String, String)
            App.Settings.ResidentSettings.Add(setting)
        End If

        '存在しない場合は追加する
        If App.Settings.ResidentSettingFormSetting.ContainsKey(setting.ClassFullName) = False Then
            ' ResidentSettingFormSetting is keyed by the same full class name, so each plug-in
            ' class gets one form-setting entry, created on its first open.
            App.Settings.ResidentSettingFormSetting.Add(setting.ClassFullName, New ResidentSettingFormSetting)
        End If

        '既に設定コントロールが開かれている場合
        Dim sForm As ResidentSettingForm = GetOpenResidentSettingForm(settingControl.GetType)
        ' One window per setting-control type: if a form with the same control type is open, it is
        ' raised and the settingControl passed in is not used.
        If (sForm IsNot Nothing) Then
            sForm.BringToFront()
            Exit Sub
        End If

        'フォームの作成
        sForm = New ResidentSettingForm
        sForm.Icon = My.Resources.OneTouchKeyboard
        sForm.Text = String.Format("{0} 常駐プラグイン設定", instance.Name)
        sForm.Instance = instance
        sForm.Setting = setting
        sForm.SettingControl = settingControl
        ' The control receives the result of Copy on the stored dictionary rather than the stored
        ' dictionary itself, while the form keeps the ResidentSetting in its Setting property.
        sForm.SettingControl.Setting = setting.Setting.Copy
        sForm.Show()
    End Sub

    ''' <summary>
    ''' 開かれているResidentSettingFormを取得する
    ''' </summary>
    ''' <param name="controlType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetOpenResidentSettingForm(ByVal controlType As Type) As ResidentSettingForm
        ' Types are compared exactly, so a subclass of ResidentSettingForm or of the requested
        ' control type is not a match. The first matching open form is returned, or Nothing if
        ' there is none.
        Dim sFormType As Type = GetType(ResidentSettingForm)
        For Each f As Object In My.Application.OpenForms
            If f.GetType IsNot sFormType Then Continue For

            Dim sForm As ResidentSettingForm = DirectCast(f, ResidentSettingForm)
            If sForm.SettingControl.GetType IsNot controlType Then Continue For
            Return sForm
        Next
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' 新しいワンタッチバーを表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowNewOneTouchBar()
        ' A new bar starts docked right, not topmost, resizable, 200 by 200, with the current
        ' design. Its setting is added to App.Settings before the bar exists.
        Dim setting As New OneTouchBarSetting
        setting.ScreenDock = ScreenDockStyle.Right
        setting.TopMost = False
        setting.CanSizeChange = True
        setting.GadgetSettings = New List(Of GadgetSetting)
        setting.Width = 200
        setting.Height = 200
        setting.Design = App.Design.ToOneTouchBarDesign
        App.Settings.OneTouchBarSettings.Add(setting)

        Dim tBar As New OneTouchBar
        ' Setting and bar are linked both ways, and the docking screen is taken from the bar's
        ' primary-screen index, all before Show, so the bar is shown with a complete setting.
        setting.OneTouchBar = tBar
        setting.DockingScreenIndex = tBar.GetPrimaryScreenIndex
        tBar.Setting = setting

        tBar.Show()

        ' Unlike Startup, which uses AddOneTouchBarOnly and then updates bounds once for all bars,
        ' a single new bar goes through AddOneTouchBar. The settings are saved last, so the file
        ' includes the new bar.
        App.OneTouchBarManager.AddOneTouchBar(tBar)

        App.Settings.Save()
    End Sub

    ''' <summary>
    ''' コマンドの実行失敗をバルーンで表示する
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Public Sub ShowCommandErrorBalloon(ByVal message As String)
        ' Clearing Tag first makes MainNotifyIcon_BalloonTipClicked return at once for this
        ' balloon, so clicking it does not replay an earlier hot-key or upgrade action. The
        ' balloon is requested for 5000 ms.
        MainNotifyIcon.Tag = Nothing
        MainNotifyIcon.ShowBalloonTip(5000, "コマンドの実行を完了できませんでした。", message, ToolTipIcon.Warning)
    End Sub

#End Region

#Region " ShowNotifyState "

    ''' <summary>
    ''' 通知値を指定されたビットマップで表示する
    ''' </summary>
    ''' <param name="bmp"></param>
    ''' <remarks></remarks>
    Private Sub ShowNotifyState(ByVal bmp As Bitmap)
        ' Registered with CommandHelper in Startup. It relies on touchResident, which Startup sets
        ' before resident plug-ins are run, and passes the resident's current NotifyValue together
        ' with the given bitmap to the shared NotifyStateForm.
        Dim nForm As NotifyStateForm = NotifyStateForm.GetInstance
        nForm.ShowForm(bmp, touchResident.NotifyValue)
    End Sub

#End Region

#Region " アプリケーションの開始/終了時 "

    ''' <summary>
    ''' 起動時の処理
    ''' </summary>
    ''' <remarks>
    ''' Each step needs the ones before it: the plug-in folder before the three loaders, the loaded commands
    ''' before the saved keys are linked to them, the design before the residents set its colours, the gadget
    ''' types before the saved bars are rebuilt, and the key list before the hot keys and hooks can run a key.
    ''' </remarks>
    Private Sub Startup()
        App.MainForm = Me
        ' Both message numbers are stored before window messages need them. WndProc skips each
        ' comparison while its number is 0, which RegisterWindowMessage returns on failure.
        App.LowLevelHookMainFormMessage = NativeMethod.RegisterWindowMessage("OneTouchKeyboardLowLevelHookMainFormMessage")
        App.OneTouchKeyboard32MainFormMessage = NativeMethod.RegisterWindowMessage("OneTouchKeyboard32MainFormMessage")

        'プラグインを読み込む
        If String.IsNullOrEmpty(App.Settings.PluginSetting.PluginFolder) Then
            ' An empty folder setting is replaced in the settings object itself, so the default
            ' path is written by the next Save.
            App.Settings.PluginSetting.PluginFolder = App.DefaultPluginFolderPath
        End If
        ' PluginManager receives the plug-in settings before LoadPlugins; the resident and gadget
        ' managers load without any setting here.
        App.PluginManager = New PluginManager
        App.PluginManager.PluginSetting = App.Settings.PluginSetting
        App.PluginManager.LoadPlugins()
        App.PluginResidentManager = New PluginResidentManager
        App.PluginResidentManager.LoadPlugins()
        App.PluginGadgetManager = New PluginGadgetManager
        App.PluginGadgetManager.LoadPlugins()

        'キーとコマンド設定
        Me.keyItems = KeyHelper.KeyAllItems
        ' oneTouchSettings is the list held by the keyboard setting. It is handed to
        ' SetToOneTouchSettings after the plug-ins are loaded, and the edit helper, the keyboard
        ' form and the hooks all read this same list.
        Me.oneTouchSettings = App.Settings.KeyboardSetting.OneTouchSettings
        App.PluginManager.SetToOneTouchSettings(Me.oneTouchSettings)
        App.Design = New OneTouchKeyboardDesign
        App.OneTouchEditHelper = New OneTouchEditHelper With {.KeyItems = Me.keyItems, _
                                                             .KeyboardType = App.Settings.KeyboardSetting.KeyboardType, _
                                                             .OneTouchSettings = Me.oneTouchSettings}

        '常駐プラグインを実行する
        ResidentBase.RegisterShowSetting(AddressOf Me.ShowResidentSetting)
        CommandHelper.RegisterShowNotifyState(AddressOf Me.ShowNotifyState)
        BalloonTip.Register(Sub(timeout, title, text, icon)
                                ' Like ShowCommandErrorBalloon: a click on a plug-in's balloon runs no pending action.
                                Me.MainNotifyIcon.Tag = Nothing
                                Me.MainNotifyIcon.ShowBalloonTip(timeout, title, text, icon)
                            End Sub)
        ' touchResident must be set before the direct SystemEvents_DisplaySettingsChanged call
        ' below, which updates its screen bounds, and before the hooks read its corners and screen
        ' lines.
        Me.touchResident = OneTouchResident.Instance
        App.PluginResidentManager.SetToResidentSettings(App.Settings.ResidentSettings)
        App.PluginResidentManager.Run(App.Settings.ResidentSettings)
        ' Resident menus go just after the plug-in management item. Each one is inserted at the
        ' same index, which pushes the previous one down, so the sequence C, B, A ends up in the
        ' menu as A, B, C.
        Dim menuIndex As Integer = Me.MainContextMenu.Items.IndexOf(Me.プラグインの管理ToolStripMenuItem) + 1
        For Each residentMenu As ToolStripItem In App.PluginResidentManager.GetRootMenusDescending()
            Me.MainContextMenu.Items.Insert(menuIndex, residentMenu)
        Next
        ' Called directly once, so the screen bounds and the positions of the main and background
        ' forms are set before bars are restored and the hooks run. Later calls come from the
        ' system event attached below.
        Me.SystemEvents_DisplaySettingsChanged(Me, EventArgs.Empty)

        'ワンタッチバーを復元する
        App.OneTouchBarManager = New OneTouchBarManager
        ' Gadget plug-ins are handed the saved bar settings before any bar is created from them.
        App.PluginGadgetManager.SetToGadgetSettings(App.Settings.OneTouchBarSettings)
        For Each barSetting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            Dim bar As New OneTouchBar
            barSetting.OneTouchBar = bar
            bar.Setting = barSetting
            bar.Show()
            ' Each bar is registered without the per-bar layout step. UpdateOneTouchBarBounds then
            ' runs once for all restored bars, and BottomOneTouchBar sends the non-topmost ones to
            ' the bottom of the z-order.
            App.OneTouchBarManager.AddOneTouchBarOnly(bar)
        Next
        App.OneTouchBarManager.UpdateOneTouchBarBounds()
        Me.BottomOneTouchBar()

        'ホットキーを登録する
        App.HotkeyManager = New HotkeyManager
        Dim hotKeyFailed As Boolean = False
        ' The keyboard's own hot key is registered only when one is set. A failed registration of
        ' it, or of any command's hot key, sets hotKeyFailed, which is reported once by a tray
        ' balloon further down.
        If App.Settings.KeyboardSetting.HotKey <> Keys.None Then
            hotKeyFailed = Not App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, App.Settings.KeyboardSetting.HotKey, App.Settings.KeyboardSetting.HotKeyWin))
        End If
        ' Settings whose HotKey is None are skipped. A failed registration does not stop the loop,
        ' so later keys are still registered.
        For Each setting As OneTouchSetting In Me.oneTouchSettings
            If setting.HotKey = Keys.None Then Continue For
            If Not App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, setting.HotKey, setting.HotKeyWin)) Then hotKeyFailed = True
        Next

        'フックを開始する
        LowLevelKeyboardProcHooker.AddProc(AddressOf Me.LowLevelKeyboardHookProc)
        LowLevelMouseProcHooker.AddProc(AddressOf Me.LowLevelMouseHookProc)
        ' The hook is installed unless this form's own resident setting exists and its
        ' HookDisabled entry parses as True; a missing setting or missing entry means the hook is
        ' installed. Boolean.Parse accepts only True or False, in any letter case, and throws for
        ' any other text.
        Dim residentSetting As ResidentSetting = App.Settings.ResidentSettings.FirstOrDefault(Function(s) s.Resident Is Me.touchResident)
        ' Without the hook GlobalHooker.CanHook stays False, so a resume does not install it either.
        If Not (residentSetting IsNot Nothing AndAlso _
            residentSetting.Setting.ContainsKey(OneTouchResidentSettingKey.HookDisabled) AndAlso _
            Boolean.Parse(residentSetting.Setting(OneTouchResidentSettingKey.HookDisabled))) Then
            GlobalHooker.Install()
        End If
        ' Both handlers are removed again in CleanUp using the same method references.
        AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
        AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        ' The joystick search starts here and again on every WM_DEVICECHANGE.
        Me.BeginJoyDevice()

        'バージョンを確認する
        AddHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked
        AddHandler PluginVersionChecker.VersionChecked, AddressOf PluginVersionChecker_VersionChecked
        AddHandler Upgrader.Upgrading, AddressOf Upgrader_Upgrading
        AddHandler Upgrader.Upgraded, AddressOf Upgrader_Upgraded
        AddHandler Upgrader.UpgradeCancel, AddressOf Upgrader_UpgradeCancel
        ' The one-shot version timer fires 30 seconds after start-up; the handlers above are
        ' attached before it can fire.
        Me.versionCheckTimer = New System.Windows.Forms.Timer With {.Interval = 30000}
        Me.versionCheckTimer.Start()

        'タスクトレイに表示する
        Me.MainNotifyIcon.Icon = My.Resources.OneTouchKeyboard16
        Me.MainNotifyIcon.Text = My.Application.Info.ProductName
        Me.MainNotifyIcon.Visible = True
        ' Tag marks this balloon as the hot-key warning, so clicking it makes
        ' MainNotifyIcon_BalloonTipClicked open the settings form.
        If hotKeyFailed Then
            Me.MainNotifyIcon.Tag = "ホットキー"
            Me.MainNotifyIcon.ShowBalloonTip(5000, "ホットキーを登録できませんでした。", "ホットキーを変更する場合は、ここをクリックします。", ToolTipIcon.Warning)
        End If

        '初回起動時は既定のキーを作成する
        App.FirstRun = App.Settings.FirstRun
        ' The saved flag is copied to App.FirstRun first, so App.FirstRun stays True for this
        ' session even though the setting is cleared before FirstRun saves.
        If App.FirstRun Then
            App.Settings.FirstRun = False
            Me.FirstRun()
        End If

        '起動時のコマンドラインは表示後に実行する (MainForm_Shown)
    End Sub

    ''' <summary>
    ''' 終了時の処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CleanUp()
        ' Guarded by cleanedUp, which is set only at the very end, so a completed clean-up is not
        ' repeated. Each later step has its own Try, so one failure does not skip the others.
        Try
            If cleanedUp Then Exit Sub
        Catch ex As Exception

            Return

        End Try

        Try
            '終了する場合は設定の保存をしてフォームを削除する
            If KeyboardForm.IsNothingOrDisposed = False Then
                'フォームの位置を記憶する
                Dim fForm As KeyboardForm = KeyboardForm.GetInstance
                ' The keyboard position and client size are saved only when the form exists and is
                ' not disposed. They are written before the Save below, so they reach the file.
                With App.Settings.KeyboardFormSetting
                    .Left = fForm.Left
                    .Top = fForm.Top
                    .ClientWidth = fForm.ClientSize.Width
                    .ClientHeight = fForm.ClientSize.Height
                End With
            End If

            '常駐プラグインを終了する
            App.PluginResidentManager.Shutdown(App.Settings.ResidentSettings)

            '最後に設定を保存する
            App.Settings.Save()
        Catch ex As Exception

        End Try

        'ワンタッチバーを終了する
        Try
            ' Bars are closed after the final Save, so their settings are written while the bar
            ' forms still exist.
            For Each bSetting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
                bSetting.OneTouchBar.Close()
            Next bSetting
        Catch ex As Exception
        End Try

        '最後にシステムイベントを解除する
        Try
            ' The handlers are removed with the same delegates that Startup added, which detaches
            ' this form from the static system events.
            RemoveHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf SystemEvents_DisplaySettingsChanged
        Catch ex As Exception

        End Try

        Try
            RemoveHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf Me.SystemEvents_PowerModeChanged
        Catch ex As Exception

        End Try

        Try
            ' The global hook is uninstalled even when Startup did not install it, and any
            ' exception from that is swallowed.
            GlobalHooker.Uninstall()
        Catch ex As Exception

        End Try

        Try
            If MainNotifyIcon IsNot Nothing Then
                ' Hiding the icon takes it out of the notification area when the program exits.
                MainNotifyIcon.Visible = False
            End If
        Catch ex As Exception

        End Try

        'ホットキーを解除します
        Try
            ' HotkeyManager is still Nothing if Startup did not reach hot-key registration.
            If App.HotkeyManager IsNot Nothing Then
                App.HotkeyManager.Clear()
            End If
        Catch ex As Exception

        End Try

        Try
            cleanedUp = True
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region " ウィンドウ "

    ''' <summary>
    ''' ツールウィンドウとして作成する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            ' WS_EX_TOOLWINDOW keeps this hidden main form out of the taskbar and the Alt+Tab
            ' list.
            Dim cp As System.Windows.Forms.CreateParams = MyBase.CreateParams
            cp.ExStyle = cp.ExStyle Or NativeMethod.WS_EX_TOOLWINDOW
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' 表示時にアクティブにしない
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
        Get
            ' Showing the form does not take the focus away from the window the user is working
            ' in.
            Return True
        End Get
    End Property

#End Region

#Region " WndProc "

    ''' <summary>
    ''' Windowメッセージの処理
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The WParam of each matching registered message is stored in App as a handle. The zero
        ' check skips a message number whose registration failed.
        If CULng(App.LowLevelHookMainFormMessage) <> 0 Then
            If m.Msg = App.LowLevelHookMainFormMessage Then
                App.LowLevelHookMainHandle = m.WParam
            End If
        End If

        If CULng(App.OneTouchKeyboard32MainFormMessage) <> 0 Then
            If m.Msg = App.OneTouchKeyboard32MainFormMessage Then
                App.OneTouchKeyboard32MainHandle = m.WParam
            End If
        End If

        'WM_HOTKEY
        If m.Msg = &H312 Then
            ' While the program is closing or upgrading, hot keys go to the default handler
            ' without any action.
            If App.ApplicationClosing Then
                MyBase.WndProc(m)
                Exit Sub
            End If

            If App.ApplicationUpgrading Then
                MyBase.WndProc(m)
                Exit Sub
            End If

            ' The hot key is identified by the LParam that Windows sends with WM_HOTKEY; a
            ' combination HotkeyManager does not know falls through.
            Dim hkey As HotKey = App.HotkeyManager.GetHotkey(m.LParam)

            '登録されていないホットキーの場合は何もしない
            If hkey Is Nothing Then
                MyBase.WndProc(m)
                Exit Sub
            End If

            'OneTouchKeyboardのコントロールキーの場合は開く
            If hkey.GetKeys = App.Settings.KeyboardSetting.HotKey AndAlso hkey.WinModifier = App.Settings.KeyboardSetting.HotKeyWin Then
                ' The keyboard's own combination, matched on both key and Win modifier, wins. A
                ' hot key shows the keyboard without forced activation, unlike the hook and
                ' joystick paths.
                ShowKeyboardFromHook()
                MyBase.WndProc(m)
                Exit Sub
            End If

            If hkey IsNot Nothing Then
                ' Otherwise the first setting with the same key and Win modifier runs at the mouse
                ' position. A registered combination that no setting uses falls through to the
                ' default handler.
                Dim KeySetting As OneTouchSetting = (From k As OneTouchSetting In oneTouchSettings Where k.HotKey = hkey.GetKeys AndAlso k.HotKeyWin = hkey.WinModifier).FirstOrDefault
                If KeySetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    CommandExecuter.ExecuteCommand(KeySetting, Control.MousePosition)
                    MyBase.WndProc(m)
                    Exit Sub
                End If
            End If
        End If

        'WM_DEVICECHANGE
        If m.Msg = 537 Then
            ' A device change restarts the joystick search with a fresh tick count, so a stick
            ' connected later can be found.
            BeginJoyDevice()
        End If

        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' フックからキーボードを表示します
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowKeyboardFromHook()
        ' The hot-key path uses this overload, so activate is False.
        ShowKeyboardFromHook(False)
    End Sub

    ''' <summary>
    ''' フックからキーボードを表示します
    ''' </summary>
    ''' <param name="activate"></param>
    ''' <remarks></remarks>
    Private Sub ShowKeyboardFromHook(ByVal activate As Boolean)
        ' A second trigger while the keyboard is the active form toggles its pin; when it is
        ' visible but not active, it is only brought to the top. Example: one trigger opens and
        ' activates the keyboard; a second flips PinPush.
        Dim kForm As KeyboardForm = KeyboardForm.GetInstance

        If kForm.Visible = True Then
            If kForm Is Form.ActiveForm Then
                kForm.PinPush = Not kForm.PinPush
            End If
            FormExtention.ActiveTopForm(kForm)
            Exit Sub
        End If

        ' The foreground window is read before any window of this process is brought forward, so
        ' the keyboard is set up against the window the user was in.
        Dim fHandle As IntPtr = NativeMethodManaged.GetForegroundWindow
        If activate Then
            'マウスで呼び出した場合はウインドウを無理やりアクティブにする
            Dim bgForm As MainBackgroundForm = MainBackgroundForm.GetInstance
            ' With activate, the background form is shown and made foreground first, so this
            ' process holds the foreground when the keyboard appears, and is then hidden again.
            ' fHandle still names the earlier window, not the background form.
            bgForm.Show()
            NativeMethodManaged.SetForegroundWindow(bgForm.Handle)
            ShowKeyboard(fHandle)
            bgForm.Hide()
        Else
            Dim bgForm As MainBackgroundForm = MainBackgroundForm.GetInstance
            ' Without activate, a background form that is still visible is hidden before the
            ' keyboard is shown.
            If bgForm.Visible Then bgForm.Hide()
            ShowKeyboard(fHandle)
        End If

    End Sub

    ''' <summary>
    ''' Low level keyboard hook
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Friend Sub LowLevelKeyboardHookProc(ByVal wParam As IntPtr, ByRef lParam As KeyboardLowLevelHookStructure, ByRef handled As Boolean)
        '終了時には何もしない
        If App.ApplicationClosing Then Exit Sub
        If App.ApplicationUpgrading Then Exit Sub

        ' Runs for every low-level key event and never sets handled, so no key is swallowed.
        ' Example with doubleKeyTime 400: A down at time 1000 records A and 1000; A up sets
        ' lastKeyUp; A down at 1300 is the same key after a release, and 300 <= 400, so it is a
        ' double press. A held key repeats KeyDown without KeyUp, so lastKeyUp stays False and
        ' auto-repeat never counts.
        If lParam.ActionType = KeyboardActionType.KeyDown OrElse lParam.ActionType = KeyboardActionType.SysKeyDown Then
            '待ち状態だったキーを押したか
            If lParam.Keys = Me.lastDownKey Then
                '処理待ちの状態からキーアップしていたかチェック
                If lastKeyUp Then
                    '一定時間内かチェック
                    If lParam.time - lastKeyDownTime <= Me.doubleKeyTime Then
                        'ダブルキーを検出した
                        'コントロールキーの場合は表示する
                        If App.Settings.KeyboardSetting.HotDoubleKey = lParam.Keys Then
                            ' The hook callback only queues the work with BeginInvoke and returns;
                            ' the keyboard opens on the form's thread with activate True. The
                            ' tracking fields are left unchanged on this path.
                            Me.BeginInvoke(New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook), True)
                            Exit Sub
                        Else
                            'ダブルクリックの設定が存在するかチェック
                            Dim downKey As Keys = lParam.Keys
                            ' A double press of a key other than the keyboard's double key runs
                            ' the first setting with that HotDoubleKey. The state is then cleared,
                            ' so a third press becomes a new first press.
                            Dim KeySetting As OneTouchSetting = (From k As OneTouchSetting In oneTouchSettings Where k.HotDoubleKey = downKey).FirstOrDefault
                            If KeySetting IsNot Nothing Then
                                '設定されたコマンドを実行する
                                Me.lastDownKey = Nothing
                                Me.lastKeyDownTime = Nothing
                                Me.lastKeyUp = False
                                ' The command runs later on the form's thread, at the mouse
                                ' position read here inside the hook.
                                Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), KeySetting, Control.MousePosition)
                                Exit Sub
                            Else
                                '設定されていない場合は何もしない
                                lastKeyDownTime = Nothing
                                ' Without a matching setting, the time is set to 0 and lastKeyUp
                                ' cleared. The next press of the same key finds lastKeyUp False
                                ' and changes nothing; the press after that lies well over 400 ms
                                ' past 0 and becomes the new first press.
                                lastKeyUp = False
                            End If
                        End If
                    Else
                        'キーダウンタイムをリセットする
                        lastKeyDownTime = lParam.time
                        ' Too slow: this press becomes the new first press. For example, presses
                        ' at 1000 and 1500 make 1500 the new reference time.
                        lastKeyUp = False
                    End If
                End If
            Else
                '別のキーを押した場合に更新する
                lastDownKey = lParam.Keys
                ' A different key replaces the candidate, so the sequence A, B, A never counts as
                ' a double press of A.
                lastKeyDownTime = lParam.time
                lastKeyUp = False
            End If
        End If

        If lParam.ActionType = KeyboardActionType.KeyUp OrElse lParam.ActionType = KeyboardActionType.SysKeyUp Then
            If lParam.Keys = Me.lastDownKey Then
                ' Only a release of the candidate key arms the double press; releasing any other
                ' key disarms it, so A down, B up, A down is not a double press.
                lastKeyUp = True
            Else
                lastKeyUp = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Low level mouse hook
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Friend Sub LowLevelMouseHookProc(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)
        '終了時には何もしない
        If App.ApplicationClosing Then Exit Sub
        ' Triggers are tried in a fixed order below: side buttons, then screen corners, then
        ' screen edges. The first one that returns True ends the event, and the handled value it
        ' set decides whether the event is blocked.
        If App.ApplicationUpgrading Then Exit Sub

        'マウスボタンの設定チェック
        If Me.HotMouseButtonAction(wParam, lParam, handled) = True Then Exit Sub

        'マウススポットの設定チェック
        If Me.HotSpotAction(wParam, lParam, handled) = True Then Exit Sub

        'マウススクリーンラインの処理
        If Me.HotScreenLineMouseAction(wParam, lParam, handled) = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' マウスボタンの設定処理(マウスボタンの数値自体の変更をしないため、あえて構造体を参照で渡す)
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Private Function HotMouseButtonAction(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean) As Boolean
        ' Only the side buttons XButton1 and XButton2 are considered; for any other button sButton
        ' stays None and nothing happens. A press or double-click of an assigned side button is
        ' swallowed here, and the action waits for the release.
        If lParam.ActionType = MouseActionType.Down OrElse lParam.ActionType = MouseActionType.DoubleClick Then
            Dim sButton As MouseButtons = System.Windows.Forms.MouseButtons.None

            If lParam.Button = System.Windows.Forms.MouseButtons.XButton1 Then
                sButton = System.Windows.Forms.MouseButtons.XButton1
            ElseIf lParam.Button = System.Windows.Forms.MouseButtons.XButton2 Then
                sButton = System.Windows.Forms.MouseButtons.XButton2
            End If

            If sButton <> System.Windows.Forms.MouseButtons.None Then

                ' The keyboard's button is checked before command settings, so a command assigned
                ' to the same button is not reached.
                If App.Settings.KeyboardSetting.HotMouseButton = sButton Then
                    'ボタンの押下は無効化する
                    handled = True
                    Return True
                End If

                ' Any setting that uses this button makes the press swallowed too, matching the
                ' release, which is swallowed below.
                Dim KeySetting As OneTouchSetting = (From k As OneTouchSetting In oneTouchSettings Where k.HotMouseButton = sButton).FirstOrDefault
                If KeySetting IsNot Nothing Then
                    'ボタンの押下は無効化する
                    handled = True
                    Return True
                End If
            End If
        End If

        If lParam.ActionType = MouseActionType.Up Then
            Dim sButton As MouseButtons = System.Windows.Forms.MouseButtons.None

            If lParam.Button = System.Windows.Forms.MouseButtons.XButton1 Then
                sButton = System.Windows.Forms.MouseButtons.XButton1
            ElseIf lParam.Button = System.Windows.Forms.MouseButtons.XButton2 Then
                sButton = System.Windows.Forms.MouseButtons.XButton2
            End If

            If sButton <> System.Windows.Forms.MouseButtons.None Then

                ' On release the keyboard opens through BeginInvoke with activate True, and the
                ' release is swallowed as well.
                If App.Settings.KeyboardSetting.HotMouseButton = sButton Then
                    'コントロールキーの場合は表示する
                    handled = True
                    Me.BeginInvoke(New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook), True)
                    Return True
                End If

                Dim KeySetting As OneTouchSetting = (From k As OneTouchSetting In oneTouchSettings Where k.HotMouseButton = sButton).FirstOrDefault

                If KeySetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    handled = True
                    ' The command runs at the pointer position carried by the hook event, not at
                    ' the cursor position at the time it runs.
                    Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), KeySetting, lParam.Location)
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' マウススポットの設定処理(マウススポットの座標自体の変更をしないため、あえて構造体を参照で渡す)
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Private Function HotSpotAction(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean) As Boolean
        ' Only pointer moves are examined, and handled is never set here, so moves are not
        ' blocked. Firing is throttled to once per 100 ms of hook time: entering a corner at 5000
        ' fires, a move there at 5050 is ignored, and one at 5100 fires again.
        If lParam.ActionType = MouseActionType.Move Then
            Dim sCorner As MouseCorner = Me.CornerFromPoint(lParam.Location)
            If sCorner <> MouseCorner.None AndAlso (lParam.time - lastMouseCornerTime >= 100) Then
                'マウスカーソルの時間を更新する
                lastMouseCornerTime = lParam.time

                ' lastMouseCornerTime has already been updated, whether or not anything is
                ' assigned to this corner. The keyboard's corner is checked before command
                ' settings.
                If App.Settings.KeyboardSetting.HotSpot = sCorner Then
                    'キーボード表示のスポットの場合は表示する
                    Me.BeginInvoke(New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook), True)
                    Return True
                End If

                Dim KeySetting As OneTouchSetting = (From k As OneTouchSetting In oneTouchSettings Where k.HotSpot = sCorner).FirstOrDefault
                If KeySetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), KeySetting, lParam.Location)
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' マウススクリーンラインの設定処理(マウススクリーンラインの設定自体の変更をしないため、あえて構造体を参照で渡す)
    ''' </summary>
    ''' <param name="wParam"></param>
    ''' <param name="lParam"></param>
    ''' <param name="handled"></param>
    ''' <remarks></remarks>
    Private Function HotScreenLineMouseAction(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean) As Boolean
        Dim sLine As ScreenLine
        Dim sWheel As MouseWheelDirection

#Region " マウスのボタンを押されていた場合の処理 "

        '実行されたマウスボタンの方向を取得する
        Dim isMLD As Boolean = Me.lastMouseLeftHandled
        ' The three press flags are copied before IsMouseScreenLineDown clears the flag of a
        ' released button. The copies let the release branch below still see that the press had
        ' been swallowed.
        Dim isMMD As Boolean = Me.lastMouseMiddleHandled
        Dim isMRD As Boolean = Me.lastMouseRightHandled
        ' A release whose press was swallowed here is swallowed too, even when the pointer has
        ' since left the screen edge; the action itself still needs the pointer on the edge.
        If Me.IsMouseScreenLineDown(lParam.ActionType, lParam.Button) = True Then
            '他にフックしているプラグインからのマウス処理をブロックする
            handled = True
        End If

#End Region

#Region " マウスのスクリーンラインにポイントしていないなら終了 "

        ' Example on one 1920 by 1080 screen with HotScreenLine Left and HotScreenLineMouseButton
        ' Right, away from the corners: a right press at (0, 500) is swallowed and remembered; a
        ' release at (0, 510) is swallowed and opens the keyboard; a release at (5, 510) is
        ' swallowed but does nothing, because that point is on no line.
        sLine = Me.ScreenLineFromPoint(lParam.Location)

        'マウスカーソルのスクリーンラインが取得できていない場合
        If sLine = ScreenLine.None Then
            Return False
        End If

        'マウスカーソルのコーナーチェック
        'コーナーにある場合は終了
        Dim msCorner As MouseCorner = Me.CornerFromPoint(lParam.Location)
        ' Corners belong to HotSpotAction, so a point that is both on an edge and in a corner is
        ' ignored here.
        If msCorner <> MouseCorner.None Then
            Return False
        End If
#End Region

#Region " マウスの入力方向をチェックする "

        'マウスイベントのホイール方向を取得する
        sWheel = Me.GetMouseWheelDirection(lParam.ActionType, lParam.Delta)

#End Region

#Region " マウスホイールの場合の処理 "
        ' A wheel or horizontal-wheel event on the edge is swallowed when it matches. The
        ' keyboard's line and direction are checked before command settings.
        If sLine <> ScreenLine.None AndAlso sWheel <> MouseWheelDirection.None Then
            If App.Settings.KeyboardSetting.HotScreenLine = sLine AndAlso App.Settings.KeyboardSetting.HotScreenLineMouseWheel = sWheel Then
                'コントロールキーの場合は表示する
                handled = True
                Me.BeginInvoke(New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook), True)
                Return True
            End If

            Dim hotSetting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.HotScreenLine = sLine And cs.HotScreenLineMouseWheel = sWheel).FirstOrDefault

            If hotSetting IsNot Nothing Then
                '設定されたコマンドを実行する
                handled = True
                Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), hotSetting, lParam.Location)
                Return True
            End If
        End If
#End Region

#Region " マウスボタンが押された場合の処理 "

        ' A matching press on the edge is only remembered and swallowed; nothing runs until its
        ' release.
        If lParam.ActionType = MouseActionType.Down OrElse lParam.ActionType = MouseActionType.DoubleClick Then
            Dim sButton As MouseButtons = lParam.Button
            If sButton <> System.Windows.Forms.MouseButtons.None Then
                If App.Settings.KeyboardSetting.HotScreenLine = sLine AndAlso App.Settings.KeyboardSetting.HotScreenLineMouseButton = sButton Then
                    '押下を記憶して無効化する
                    Select Case sButton
                        Case System.Windows.Forms.MouseButtons.Left
                            Me.lastMouseLeftHandled = True
                        Case System.Windows.Forms.MouseButtons.Middle
                            Me.lastMouseMiddleHandled = True
                        Case System.Windows.Forms.MouseButtons.Right
                            Me.lastMouseRightHandled = True
                    End Select
                    handled = True
                    Return True
                End If

                Dim hotSetting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.HotScreenLine = sLine And cs.HotScreenLineMouseButton = sButton).FirstOrDefault

                If hotSetting IsNot Nothing Then
                    '押下を記憶して無効化する
                    Select Case sButton
                        Case System.Windows.Forms.MouseButtons.Left
                            Me.lastMouseLeftHandled = True
                        Case System.Windows.Forms.MouseButtons.Middle
                            Me.lastMouseMiddleHandled = True
                        Case System.Windows.Forms.MouseButtons.Right
                            Me.lastMouseRightHandled = True
                    End Select
                    handled = True
                    Return True
                End If
            End If
        End If
#End Region

#Region " マウスのボタンを放した場合の処理 - 若干判定は緩い "

        ' The action fires only when this method had swallowed the press of the same button, so a
        ' press made off the edge and released on it does nothing. DoubleClick is accepted here as
        ' well as Up.
        If lParam.ActionType = MouseActionType.Up OrElse lParam.ActionType = MouseActionType.DoubleClick Then
            Dim sButton As MouseButtons = lParam.Button
            Dim mButtonDown As Boolean = False

            If sButton = System.Windows.Forms.MouseButtons.Left Then
                If isMLD Then
                    mButtonDown = True
                End If
            End If
            If sButton = System.Windows.Forms.MouseButtons.Middle Then
                If isMMD Then
                    mButtonDown = True
                End If
            End If
            If sButton = System.Windows.Forms.MouseButtons.Right Then
                If isMRD Then
                    mButtonDown = True
                End If
            End If

            If mButtonDown Then

                ' The keyboard is checked first, then the first command setting for this line and
                ' button; either one is queued with BeginInvoke.
                If App.Settings.KeyboardSetting.HotScreenLine = sLine AndAlso App.Settings.KeyboardSetting.HotScreenLineMouseButton = sButton Then
                    'コントロールキーの場合は表示する
                    handled = True
                    Me.BeginInvoke(New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook), True)
                    Return True
                End If

                Dim hotSetting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.HotScreenLine = sLine And cs.HotScreenLineMouseButton = sButton).FirstOrDefault

                If hotSetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    handled = True
                    Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), hotSetting, lParam.Location)
                    Return True
                End If
            End If
        End If
#End Region

        Return False
    End Function

    ''' <summary>
    ''' マウスボタンが放されたか
    ''' </summary>
    ''' <param name="at"></param>
    ''' <param name="b"></param>
    ''' <returns>ダウンは全て放された場合にTrue</returns>
    ''' <remarks></remarks>
    Private Function IsMouseScreenLineDown(ByVal at As MouseActionType, ByVal b As MouseButtons) As Boolean
        ' Returns True only for the release of a button whose press was swallowed on a screen
        ' edge. That button's flag is cleared, so each swallowed press pairs with one release.
        If at = MouseActionType.Up Then
            If b = System.Windows.Forms.MouseButtons.Left AndAlso Me.lastMouseLeftHandled Then
                Me.lastMouseLeftHandled = False
                Return True
            End If
            If b = System.Windows.Forms.MouseButtons.Middle AndAlso Me.lastMouseMiddleHandled Then
                Me.lastMouseMiddleHandled = False
                Return True
            End If
            If b = System.Windows.Forms.MouseButtons.Right AndAlso Me.lastMouseRightHandled Then
                Me.lastMouseRightHandled = False
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' マウスの入力方向
    ''' </summary>
    ''' <param name="at"></param>
    ''' <param name="delta"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMouseWheelDirection(ByVal at As MouseActionType, ByVal delta As Integer) As MouseWheelDirection
        ' A positive delta means up or right; zero or negative gives Bottom or Left, so a zero
        ' delta counts as Bottom. Events that are not wheel events give None.
        If at = MouseActionType.Wheel Then
            If delta > 0 Then
                Return MouseWheelDirection.Top
            Else
                Return MouseWheelDirection.Bottom
            End If
        End If

        If at = MouseActionType.HWheel Then
            If delta > 0 Then
                Return MouseWheelDirection.Right
            Else
                Return MouseWheelDirection.Left
            End If
        End If

        Return MouseWheelDirection.None
    End Function

    ''' <summary>
    ''' 指定された座標のコーナーを取得します。
    ''' </summary>
    ''' <param name="p">チェックする座標</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CornerFromPoint(ByVal p As Point) As MouseCorner
        ' Corners are tried top-left, top-right, bottom-left, bottom-right, and the first hit
        ' wins.
        Dim corner As MouseCorner = MouseCorner.None

        '左上
        corner = Me.IsMouseTopLeft(p)
        If corner <> MouseCorner.None Then
            Return corner
        End If

        '右上
        corner = Me.IsMouseTopRight(p)
        If corner <> MouseCorner.None Then
            Return corner
        End If

        '左下
        corner = Me.IsMouseBottomLeft(p)
        If corner <> MouseCorner.None Then
            Return corner
        End If

        '右下
        corner = Me.IsMouseBottomRight(p)
        If corner <> MouseCorner.None Then
            Return corner
        End If

        Return MouseCorner.None
    End Function

    ''' <summary>
    ''' マウスが左上に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsMouseTopLeft(ByVal p As Point) As MouseCorner
        ' The point counts as top-left when it is at or above, and at or left of, any reference
        ' point the resident keeps for that corner. With a reference point at (2, 2), the point
        ' (0, 1) qualifies and (3, 0) does not.
        For Each sP As Point In touchResident.ScreenPointCorners(MouseCorner.TopLeft)
            If p.X <= sP.X AndAlso p.Y <= sP.Y Then
                Return MouseCorner.TopLeft
            End If
        Next

        Return MouseCorner.None
    End Function

    ''' <summary>
    ''' マウスが右上に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsMouseTopRight(ByVal p As Point) As MouseCorner
        ' X is compared with >= on this side. With a reference point at (1917, 2), the point
        ' (1919, 0) qualifies and (1900, 0) does not.
        For Each sP As Point In touchResident.ScreenPointCorners(MouseCorner.TopRight)
            If p.X >= sP.X AndAlso p.Y <= sP.Y Then
                Return MouseCorner.TopRight
            End If
        Next

        Return MouseCorner.None
    End Function

    ''' <summary>
    ''' マウスが左下に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsMouseBottomLeft(ByVal p As Point) As MouseCorner
        ' At or left of and at or below any bottom-left reference point.
        For Each sP As Point In touchResident.ScreenPointCorners(MouseCorner.BottomLeft)
            If p.X <= sP.X AndAlso p.Y >= sP.Y Then
                Return MouseCorner.BottomLeft
            End If
        Next

        Return MouseCorner.None
    End Function

    ''' <summary>
    ''' マウスが右下に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsMouseBottomRight(ByVal p As Point) As MouseCorner
        ' At or right of and at or below any bottom-right reference point.
        For Each sP As Point In touchResident.ScreenPointCorners(MouseCorner.BottomRight)
            If p.X >= sP.X AndAlso p.Y >= sP.Y Then
                Return MouseCorner.BottomRight
            End If
        Next

        Return MouseCorner.None
    End Function

    ''' <summary>
    ''' 指定された座標のスクリーンラインを取得します。
    ''' </summary>
    ''' <param name="p">チェックする座標</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ScreenLineFromPoint(ByVal p As Point) As ScreenLine
        ' Edges are tried top, bottom, left, right, and the first hit wins, so a point on both the
        ' top and left edges reports Top.
        Dim screenLn As ScreenLine = ScreenLine.None

        '上部の枠
        screenLn = Me.IsScreenLineTop(p)
        If screenLn <> ScreenLine.None Then
            Return screenLn
        End If

        '下部の枠
        screenLn = Me.IsScreenLineBottom(p)
        If screenLn <> ScreenLine.None Then
            Return screenLn
        End If

        '左部の枠
        screenLn = Me.IsScreenLineLeft(p)
        If screenLn <> ScreenLine.None Then
            Return screenLn
        End If

        '右部の枠
        screenLn = Me.IsScreenLineRight(p)
        If screenLn <> ScreenLine.None Then
            Return screenLn
        End If

        Return ScreenLine.None
    End Function

    ''' <summary>
    ''' マウスが上部の枠に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsScreenLineTop(ByVal p As Point) As ScreenLine
        '基本となる画面の座標を取得する
        Dim sRect As Rectangle = (From r As Rectangle In touchResident.ScreensBounds Where r.Contains(p)).FirstOrDefault

        ' FirstOrDefault yields a zero Rectangle, which equals Rectangle.Empty, when no screen
        ' contains the point. Otherwise sRect is the first screen in ScreensBounds that contains
        ' it.
        If sRect = Rectangle.Empty Then
            '基本となる画面が取得できない場合は何もしない
            Return ScreenLine.None
        Else
            ' The point must lie on the screen's first row. Example with screen A at (0, 0, 1920,
            ' 1080) above screen B at (0, 1080, 1920, 1080): (100, 0) is Top, but (100, 1080), the
            ' first row of B, is not, because A contains (100, 1079). Only outer edges count.
            If sRect.Y <> p.Y Then
                Return ScreenLine.None
            End If

            '他の座標にスクリーンがある場合は何もしない
            For Each dRect As Rectangle In touchResident.ScreensBounds
                If sRect = dRect Then
                    '同一の座標の場合は次のスクリーンに移行する
                    Continue For
                ElseIf dRect.Contains(p.X, p.Y - 1) Then
                    '1pixelずれた座標に他のスクリーンがある場合は何もしない
                    Return ScreenLine.None
                End If

            Next
            Return ScreenLine.Top
        End If

    End Function

    ''' <summary>
    ''' マウスが下部の枠に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsScreenLineBottom(ByVal p As Point) As ScreenLine
        '基本となる画面の座標を取得する
        Dim sRect As Rectangle = (From r As Rectangle In touchResident.ScreensBounds Where r.Contains(p)).FirstOrDefault

        If sRect = Rectangle.Empty Then
            '基本となる画面が取得できない場合は何もしない
            Return ScreenLine.None
        Else
            ' Rectangle.Bottom is one past the last row, so a 1080-high screen at Y 0 has its last
            ' row at 1079, which is the row tested here.
            If sRect.Bottom - 1 <> p.Y Then
                Return ScreenLine.None
            End If

            '他の座標にスクリーンがある場合は何もしない
            For Each dRect As Rectangle In touchResident.ScreensBounds
                If sRect = dRect Then
                    '同一の座標の場合は次のスクリーンに移行する
                    Continue For
                ElseIf dRect.Contains(p.X, p.Y + 1) Then
                    '1pixelずれた座標に他のスクリーンがある場合は何もしない
                    Return ScreenLine.None
                End If

            Next
            Return ScreenLine.Bottom
        End If
    End Function

    ''' <summary>
    ''' マウスが左部の枠に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsScreenLineLeft(ByVal p As Point) As ScreenLine
        '基本となる画面の座標を取得する
        Dim sRect As Rectangle = (From r As Rectangle In touchResident.ScreensBounds Where r.Contains(p)).FirstOrDefault

        If sRect = Rectangle.Empty Then
            '基本となる画面が取得できない場合は何もしない
            Return ScreenLine.None
        Else
            ' The point must lie on the screen's first column, and no other screen may contain the
            ' pixel just to its left.
            If sRect.X <> p.X Then
                Return ScreenLine.None
            End If

            '他の座標にスクリーンがある場合は何もしない
            For Each dRect As Rectangle In touchResident.ScreensBounds
                If sRect = dRect Then
                    '同一の座標の場合は次のスクリーンに移行する
                    Continue For
                ElseIf dRect.Contains(p.X - 1, p.Y) Then
                    '1pixelずれた座標に他のスクリーンがある場合は何もしない
                    Return ScreenLine.None
                End If

            Next
            Return ScreenLine.Left
        End If
    End Function

    ''' <summary>
    ''' マウスが右部の枠に存在するか
    ''' </summary>
    ''' <param name="p"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsScreenLineRight(ByVal p As Point) As ScreenLine
        '基本となる画面の座標を取得する
        Dim sRect As Rectangle = (From r As Rectangle In touchResident.ScreensBounds Where r.Contains(p)).FirstOrDefault

        If sRect = Rectangle.Empty Then
            '基本となる画面が取得できない場合は何もしない
            Return ScreenLine.None
        Else
            ' Rectangle.Right is one past the last column, so a 1920-wide screen at X 0 is tested
            ' at column 1919, with no other screen allowed to contain column 1920.
            If sRect.Right - 1 <> p.X Then
                Return ScreenLine.None
            End If

            '他の座標にスクリーンがある場合は何もしない
            For Each dRect As Rectangle In touchResident.ScreensBounds
                If sRect = dRect Then
                    '同一の座標の場合は次のスクリーンに移行する
                    Continue For
                ElseIf dRect.Contains(p.X + 1, p.Y) Then
                    '1pixelずれた座標に他のスクリーンがある場合は何もしない
                    Return ScreenLine.None
                End If

            Next
            Return ScreenLine.Right
        End If
    End Function

#End Region

#Region " システム関連のイベント制御 "

    ''' <summary>
    ''' Double-press state for LowLevelKeyboardHookProc: the candidate key, the hook time of its
    ''' first press in milliseconds, and whether it has been released since.
    ''' </summary>
    Dim lastDownKey As Keys
    Dim lastKeyDownTime As Integer
    Dim lastKeyUp As Boolean
    ''' <summary>
    ''' Hook time of the last corner trigger, used for the 100 ms throttle in HotSpotAction.
    ''' </summary>
    Dim lastMouseCornerTime As Integer
    ''' <summary>
    ''' Set when a screen-edge press of that button was swallowed; cleared by IsMouseScreenLineDown
    ''' on the matching release.
    ''' </summary>
    Dim lastMouseLeftHandled As Boolean = False
    Dim lastMouseMiddleHandled As Boolean = False
    Dim lastMouseRightHandled As Boolean = False

#End Region

#Region " joy.cplから取得するマウス関連のイベント制御 "

    ''' <summary>
    ''' True while the joystick state timer is polling; set by BeginJoyState and cleared by
    ''' EndJoyState.
    ''' </summary>
    Private _JoyEnabled As Boolean
    Public ReadOnly Property JoyEnabled() As Boolean
        Get
            Return _JoyEnabled
        End Get
    End Property

    ''' <summary>
    ''' The device search stops after maxJoyDeviceCount ticks, and the connection check after
    ''' maxJoyCloseCount ticks.
    ''' </summary>
    Private Const maxJoyDeviceCount As Integer = 20
    Private joyDeviceCount As Integer = 0
    Private joyCloseCount As Integer = 0
    Private Const maxJoyCloseCount As Integer = 3

    ''' <summary>
    ''' JoyDevice捜査ループ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub joyDeviceTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles joyDeviceTimer.Tick
        TickJoyDevice()
    End Sub

    ''' <summary>
    ''' JoyDeviceの捜査を開始する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BeginJoyDevice()
        ' Resets the count, so each call, at start-up or on a device change, allows a full search
        ' of maxJoyDeviceCount ticks.
        joyDeviceCount = 0
        joyDeviceTimer.Start()
    End Sub

    ''' <summary>
    ''' JoyDeviceの捜査を進める
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TickJoyDevice()
        ' Example: tick 21 passes the limit of 20 and stops both timers and polling. The device is
        ' still queried on that same tick, and a success there starts polling again.
        joyDeviceCount += 1
        If joyDeviceCount > maxJoyDeviceCount Then
            EndJoyDevice()
            EndJoyState()
        End If

        Dim retCode As Integer
        ' Only joystick 0 is queried. A non-zero return code means no device was found, and the
        ' search continues on the next tick.
        joyCaps = NativeMethodManaged.GetDevCaps(0, retCode)
        If retCode <> 0 Then Exit Sub
        'デバイスが見つかった
        '捜査を中止し、ボタンのモニタリングを開始する
        EndJoyDevice()
        ' Once a device is found, searching stops, polling starts, and joyCloseTimer begins a
        ' fresh count to check that the device reports a non-zero axis position.
        BeginJoyState()
        'デバイスエラーチェック用のタイマーを作動させる
        joyCloseCount = 0
        joyCloseTimer.Start()
    End Sub

    ''' <summary>
    ''' JoyDeviceの捜査を終了する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EndJoyDevice()
        ' Stops the connection check timer as well as the search timer.
        joyDeviceTimer.Stop()
        joyCloseTimer.Stop()
    End Sub

    ''' <summary>
    ''' JoyStateをモニタリングを開始する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BeginJoyState()
        joyStateTimer.Start()
        Me._JoyEnabled = True
    End Sub

    ''' <summary>
    ''' JoyStateのモニタリングを終了する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EndJoyState()
        joyStateTimer.Stop()
        ' Clearing both readings makes the first poll after a restart compare against an empty
        ' previous state.
        joyInfoLast = Nothing
        joyInfo = Nothing
        Me._JoyEnabled = False
    End Sub

    ''' <summary>
    ''' JoyState取得時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub joyStateTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles joyStateTimer.Tick
        '終了時には何もしない
        If App.ApplicationClosing Then
            Exit Sub
        End If

        If App.ApplicationUpgrading Then
            Exit Sub
        End If

        'ジョイスティックフックが無効になっている場合は何もしない
        If App.HotJoyEnabled = False Then
            Exit Sub
        End If

        'ジョイスティック設定が変更されている場合は何もしない
        If App.HotJoyEditing = True Then
            Exit Sub
        End If

        'ジョイスティックの状態取得
        joyInfoLast = joyInfo
        ' The previous reading is kept before joystick 0 is read again. SetJoyPosModified compares
        ' the two using joyCaps and writes per-button and per-axis states into joyStates.
        joyInfo = NativeMethodManaged.GetPosEx(0)

        '変更の更新
        NativeMethodManaged.SetJoyPosModified(joyInfoLast, joyInfo, joyCaps, joyStates)

        For tNum As Integer = 1 To NativeMethodManaged.JoyMaxButtonNumber
            ' Buttons are numbered from 1 to JoyMaxButtonNumber. One change can both open the
            ' keyboard and run a command, because a keyboard match does not skip the command
            ' lookup.
            If joyStates.Nums(tNum) <> NativeMethodManaged.JoyButtonState.NoneAction Then

                If App.Settings.KeyboardSetting.HotJoyNum = tNum AndAlso App.Settings.KeyboardSetting.HotJoyState = joyStates.Nums(tNum) Then
                    Dim sDelegate As New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook)

                    'デリゲートを非同期に実行する
                    Me.BeginInvoke(sDelegate, True)
                End If

                ' The loop counter is copied into a local for use inside the query.
                Dim sNum As Integer = tNum
                Dim oSetting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.HotJoyNum = sNum AndAlso cs.HotJoyState = joyStates.Nums(sNum)).FirstOrDefault
                If oSetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), oSetting, Control.MousePosition)
                End If
            End If
        Next

        For tNum As Integer = 1 To NativeMethodManaged.JoyMaxPosNumber
            ' Position numbers 1 to 4 are always checked. Numbers 5 to 12 come in pairs, one pair
            ' per extra axis, and are skipped when the matching wCaps bit is clear, so a stick
            ' without that axis cannot trigger from its readings.
            If joyStates.Poss(tNum) <> NativeMethodManaged.JoyButtonState.NoneAction Then

                '軸を持っていないデバイスを除く
                'Z軸
                If (tNum = 5 OrElse tNum = 6) AndAlso (joyCaps.wCaps And 1) = 0 Then
                    Continue For
                End If
                'R軸
                If (tNum = 7 OrElse tNum = 8) AndAlso (joyCaps.wCaps And 2) = 0 Then
                    Continue For
                End If
                'U軸
                If (tNum = 9 OrElse tNum = 10) AndAlso (joyCaps.wCaps And 4) = 0 Then
                    Continue For
                End If
                'V軸
                If (tNum = 11 OrElse tNum = 12) AndAlso (joyCaps.wCaps And 8) = 0 Then
                    Continue For
                End If

                ' Axis triggers share HotJoyState with button triggers, so the keyboard's state
                ' value applies to whichever of HotJoyNum or HotJoyPos matches.
                If App.Settings.KeyboardSetting.HotJoyPos = tNum AndAlso App.Settings.KeyboardSetting.HotJoyState = joyStates.Poss(tNum) Then
                    Dim sDelegate As New System.Action(Of Boolean)(AddressOf ShowKeyboardFromHook)

                    'デリゲートを非同期に実行する
                    Me.BeginInvoke(sDelegate, True)
                End If

                Dim sPos As Integer = tNum
                Dim oSetting As OneTouchSetting = (From cs As OneTouchSetting In oneTouchSettings Where cs.HotJoyPos = sPos AndAlso cs.HotJoyState = joyStates.Poss(sPos)).FirstOrDefault
                If oSetting IsNot Nothing Then
                    '設定されたコマンドを実行する
                    Me.BeginInvoke(New System.Action(Of OneTouchSetting, Point)(AddressOf CommandExecuter.ExecuteCommand), oSetting, Control.MousePosition)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' JoyEnabledが破棄されていないかチェックする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub joyCloseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles joyCloseTimer.Tick
        ' On any tick where the stick reports zero axes, or a non-zero position on an axis with a
        ' non-zero maximum, this timer stops and polling continues. If ticks 1 to 3 pass without
        ' that, tick 4 makes the count exceed 3 and ends polling.
        joyCloseCount += 1
        If joyCloseCount > maxJoyCloseCount Then
            joyCloseTimer.Stop()
            EndJoyState()
            Exit Sub
        End If

        Dim closed As Boolean = True

        Dim state As NativeMethod.JOYINFOEX = NativeMethodManaged.GetPosEx(0)

        ' A device that reports no axes is accepted at once, since there is nothing to check.
        If Me.joyCaps.wMaxAxes = 0 Then
            joyCloseTimer.Stop()
        End If

        ' Example: with wXmax 65535 and an X reading of 32767, the check ends on the first tick;
        ' with every reading at 0, it keeps counting.
        If Me.joyCaps.wXmax <> 0 AndAlso state.dwXpos <> 0 Then
            joyCloseTimer.Stop()
        End If

        If Me.joyCaps.wYmax <> 0 AndAlso state.dwYpos <> 0 Then
            joyCloseTimer.Stop()
        End If

        If Me.joyCaps.wZmax <> 0 AndAlso state.dwZpos <> 0 Then
            joyCloseTimer.Stop()
        End If

        If Me.joyCaps.wRmax <> 0 AndAlso state.dwRpos <> 0 Then
            joyCloseTimer.Stop()
        End If

        If Me.joyCaps.wUmax <> 0 AndAlso state.dwUpos <> 0 Then
            joyCloseTimer.Stop()
        End If

        If Me.joyCaps.wVmax <> 0 AndAlso state.dwVpos <> 0 Then
            joyCloseTimer.Stop()
        End If

    End Sub

#End Region

#Region " フォームイベント "

    ''' <summary>
    ''' フォームロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>ここを起動処理とすること</remarks>
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' All start-up work runs from Load, before the form is first shown.
        Me.Startup()
    End Sub

    ''' <summary>
    ''' フォーム表示後
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' The form is hidden right after its first showing. It is also a tool window, is placed up
        ' and left of all screens by SystemEvents_DisplaySettingsChanged, and does not take focus
        ' when shown.
        Me.Hide()
        '起動時のコマンドラインを実行する
        ' Queued like a later instance's command line, so that "exit" closes a form whose start is complete.
        Me.BeginInvoke(New Action(Of System.Collections.ObjectModel.ReadOnlyCollection(Of String))(AddressOf Me.RunCommandLine), My.Application.CommandLineArgs)
    End Sub

    ''' <summary>
    ''' フォーム終了時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The close is not cancelled, and CleanUp runs on every close path, including the exit
        ' command, the exit menu item and a completed upgrade.
        Me.CleanUp()
    End Sub

    ''' <summary>
    ''' 電源モードの変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SystemEvents_PowerModeChanged(ByVal sender As Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)
        ' Suspend removes the hook and Resume installs it again, each only when
        ' GlobalHooker.CanHook is True; StatusChange does nothing.
        Select Case e.Mode
            Case Microsoft.Win32.PowerModes.Resume
                '復帰
                If GlobalHooker.CanHook Then
                    GlobalHooker.Install()
                End If
            Case Microsoft.Win32.PowerModes.StatusChange
                '電源状勢の通知(バッテリーからAC電源へ、など)
            Case Microsoft.Win32.PowerModes.Suspend
                '中断
                If GlobalHooker.CanHook Then
                    GlobalHooker.Uninstall()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' ディスプレイサイズの変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SystemEvents_DisplaySettingsChanged(ByVal sender As Object, ByVal e As EventArgs)
        'ディスプレイサイズ関連変数の変更
        touchResident.UpdateScreenBounds()
        'ディスプレイサイズが変更された場合に、ウィンドウの位置を更新する
        'メインフォームの位置を再設定する
        Me.Location = New Point(touchResident.AllScreenBounds.X - 20, touchResident.AllScreenBounds.Y - 20)
        'バックグラウンドフォームの位置を再設定する
        MainBackgroundForm.ConstLocation = New Point(touchResident.AllScreenBounds.Left - 2, touchResident.AllScreenBounds.Top - 2)
        ' Example: when the union of all screens starts at (-1920, 0), the main form goes to
        ' (-1940, -20), and the background form's fixed location to (-1922, -2). ActivateForm gets
        ' the same 2-pixel offset.
        MainBackgroundForm.GetInstance.Location = MainBackgroundForm.ConstLocation
        ActivateForm.ConstLocation = New Point(touchResident.AllScreenBounds.Left - 2, touchResident.AllScreenBounds.Top - 2)
    End Sub

#Region " タスクトレイアイコン関連 "

    ''' <summary>
    ''' タスクトレイのバルーンをクリックした場合の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainNotifyIcon_BalloonTipClicked(ByVal sender As Object, ByVal e As EventArgs) Handles MainNotifyIcon.BalloonTipClicked
        ' Tag holds which balloon is showing. Nothing, which is set for command errors and plug-in
        ' balloons, means no action. Each branch clears Tag before acting, and CStr of Nothing is
        ' an empty string, so once one branch runs no later comparison matches.
        If MainNotifyIcon.Tag Is Nothing Then Exit Sub

        If CStr(MainNotifyIcon.Tag) = "ホットキー" Then
            MainNotifyIcon.Tag = Nothing
            ShowOneTouchSetting()
        End If

        If CStr(MainNotifyIcon.Tag) = "アップグレード" Then
            ' The settings backup is attempted before the upgrade starts; a failed backup does not
            ' stop the upgrade.
            Try
                '設定をバックアップする
                ImportAndExportReWriter.ExportAutoBackupSettings()
            Catch ex As Exception

            End Try

            MainNotifyIcon.Tag = Nothing
            Upgrader.Upgrade(VersionChecker.GetVersionInfo, My.Resources.OneTouchKeyboard16, String.Format("{0} のアップグレード", My.Application.Info.ProductName))
        End If

        If CStr(MainNotifyIcon.Tag) = "プラグイン更新" Then
            MainNotifyIcon.Tag = Nothing
            ShowPluginForm()
        End If

        If CStr(MainNotifyIcon.Tag) = "プラグイン更新済み" Then
            MainNotifyIcon.Tag = Nothing
            Try
                ' Process.Start opens App.CommandHomePageAddress; any failure is ignored.
                System.Diagnostics.Process.Start(App.CommandHomePageAddress)
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' タスクトレイのバルーンが閉じられた場合の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MainNotifyIcon_BalloonTipClosed(ByVal sender As Object, ByVal e As EventArgs) Handles MainNotifyIcon.BalloonTipClosed
        If MainNotifyIcon.Tag Is Nothing Then Exit Sub

        ' A Tag that still holds the upgrade marker was not consumed by a click, so the plug-in
        ' check that VersionChecker_VersionChecked skipped on this path runs now.
        If CStr(MainNotifyIcon.Tag) = "アップグレード" Then
            MainNotifyIcon.Tag = Nothing
            Me.PluginVersionCheck()
        End If
    End Sub

    Private Sub MainNotifyIcon_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MainNotifyIcon.MouseClick
        ' A left click opens the keyboard over foreHandle, the window captured by
        ' MainNotifyIcon_MouseMove while the pointer was over the icon.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            'ワンタッチキーボードを表示する
            ShowKeyboard(Me.foreHandle)
        End If
    End Sub

    Private Sub MainNotifyIcon_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MainNotifyIcon.MouseMove
        ' The window is captured only on moves with no button held, and not while the context menu
        ' or the background form is visible, so those windows of this process do not replace
        ' foreHandle.
        If e.Button <> System.Windows.Forms.MouseButtons.None Then Exit Sub

        'メニューを開いている場合はフォアグラウンドウィンドウを取得しない
        If Me.MainContextMenu.Visible Then
            Exit Sub
        End If

        Dim bgForm As MainBackgroundForm = MainBackgroundForm.GetInstance
        If bgForm.Visible Then
            'バックグラウンドフォームを表示している間はフォアグラウンドウィンドウを取得しない
            Exit Sub
        End If

        '他の処理をしていない場合にフォアグラウンドウィンドウを取得しておく
        Me.foreHandle = NativeMethodManaged.GetForegroundWindow
    End Sub

#End Region

#End Region

#Region " メニュー "

    ''' <summary>
    ''' ワンタッチキーボードを表示メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ワンタッチキーボードを表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ワンタッチキーボードを表示ToolStripMenuItem.Click
        'ワンタッチキーボードを表示する
        ShowKeyboard(Me.foreHandle)
    End Sub

    ''' <summary>
    ''' ワンタッチ設定メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ワンタッチ設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ワンタッチ設定ToolStripMenuItem.Click
        ShowOneTouchSetting()
    End Sub

    ''' <summary>
    ''' コマンド簡単登録メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub コマンド一括登録画面CToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コマンド簡単登録CToolStripMenuItem.Click
        ShowEacyAddCommandForm()
    End Sub

    ''' <summary>
    ''' ワンタッチバーの追加メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ワンタッチバーを追加ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ワンタッチバーを追加ToolStripMenuItem.Click
        ShowNewOneTouchBar()
    End Sub

    ''' <summary>
    ''' プラグイン管理画面メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub プラグインの管理ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles プラグインの管理ToolStripMenuItem.Click
        Me.ShowPluginForm()
    End Sub

    ''' <summary>
    ''' ワンタッチキーボード情報画面メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ワンタッチキーボードについてToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ワンタッチキーボードについてToolStripMenuItem.Click
        Me.ShowVersionForm()
    End Sub

    ''' <summary>
    ''' 終了メニューの押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub 終了ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了ToolStripMenuItem.Click
        ' Closing runs CleanUp through MainForm_FormClosing.
        Me.Close()
    End Sub

#End Region

#Region " アップグレードチェック "

    ''' <summary>
    ''' 新しいバージョンをチェックする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub versionCheckTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles versionCheckTimer.Tick
        ' Stopped on its first tick, so the check starts once; the result arrives through
        ' VersionChecker.VersionChecked.
        versionCheckTimer.Stop()
        VersionChecker.LoadVersionAsync(App.VersionXmlUri)
    End Sub

    ''' <summary>
    ''' バージョンチェック後の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VersionChecker_VersionChecked(ByVal sender As Object, ByVal e As EventArgs)
        'イベントを削除する
        RemoveHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked
        ' The handler detaches itself and the timer is disposed, so a later VersionChecked event
        ' does not run this method again.
        versionCheckTimer.Dispose()
        versionCheckTimer = Nothing

        'アップグレードのチェックでエラーが発生した場合
        If VersionChecker.IsCheckError Then
            'プラグインのチェック
            Me.PluginVersionCheck()
            Exit Sub
        End If

        '最新バージョンの場合
        If VersionChecker.IsLastVersion Then
            '新しいバージョンのアップグレードポップの通知を解除
            App.Settings.UpgradeNotifyVersion = VersionChecker.GetVersionInfo.Version
            ' Latest version: the stored notify version is raised to the published one and saved
            ' before the plug-in check.
            App.Settings.Save()

            'プラグインのチェック
            Me.PluginVersionCheck()
            Exit Sub
        End If

        ' A newer version changes the tray icon and turns the about menu item red, even when no
        ' balloon follows.
        Me.MainNotifyIcon.Icon = My.Resources.OneTouchKeyboard16Upgrade
        Me.ワンタッチキーボードについてToolStripMenuItem.ForeColor = Color.Red

        '1度通知したバージョンの場合はタスクトレイでの通知を行わない
        If App.Settings.UpgradeNotifyVersion >= VersionChecker.GetVersionInfo.Version Then
            'プラグインのチェック
            Me.PluginVersionCheck()
            Exit Sub
        Else
            '新しいバージョンのアップグレードポップを通知
            App.Settings.UpgradeNotifyVersion = VersionChecker.GetVersionInfo.Version
            ' The balloon appears once per published version: the stored version is raised to the
            ' published one and saved before notifying. On the next start, with the same version
            ' published, the comparison above is true, and only the icon and menu colour change.
            App.Settings.Save()
        End If

        ' On this path the plug-in check is left to MainNotifyIcon_BalloonTipClosed, which runs it
        ' when the balloon closes without a click.
        NotifyApplicationUpgrede()
    End Sub

    ''' <summary>
    ''' 新しいバージョンの通知を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NotifyApplicationUpgrede()
        ' No balloon is shown during an upgrade. The Tag marks the balloon for the click and close
        ' handlers.
        If App.ApplicationUpgrading Then Exit Sub

        MainNotifyIcon.Tag = "アップグレード"
        MainNotifyIcon.ShowBalloonTip(5000, "新しいバージョンが公開されています。", "更新内容を確認する場合は、ここをクリックします。", ToolTipIcon.Info)
    End Sub

#Region " 自動アップグレード処理 "

    ''' <summary>
    ''' アップグレードを開始する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Upgrader_Upgrading(ByVal sender As Object, ByVal e As EventArgs)
        ' The flag is set first. Hooks, hot keys, the joystick timer and the balloon methods check
        ' it and stop acting while an upgrade runs.
        App.ApplicationUpgrading = True
        'キーボードを隠す
        If KeyboardForm.IsNothingOrDisposed = False Then KeyboardForm.GetInstance.Hide()
        If MainBackgroundForm.IsNothingOrDisposed = False Then MainBackgroundForm.GetInstance.Hide()
        'プラグイン管理を隠す
        If PluginManagerForm.IsNothingOrDisposed = False Then PluginManagerForm.GetInstance.Close()
        'バージョン情報を隠す
        If VersionForm.IsNothingOrDisposed = False Then VersionForm.GetInstance.Close()
        'コマンド簡単登録
        If EasyAddCommandForm.IsNothingOrDisposed = False Then EasyAddCommandForm.GetInstance.Close()

        'キーエディターウインドウをキルする
        Dim oList As New List(Of OneTouchKeyEditForm)
        ' Open key edit forms are copied to a list before any is closed, because closing a form
        ' changes OpenForms while it is being enumerated. Forms in command mode are closed; the
        ' others only get DialogResult Cancel, which ends a form shown with ShowDialog.
        For Each toneForm As OneTouchKeyEditForm In My.Application.OpenForms.OfType(Of OneTouchKeyEditForm)
            oList.Add(toneForm)
        Next
        For Each toneForm As OneTouchKeyEditForm In oList
            If toneForm.CommandMode Then
                toneForm.DialogResult = DialogResult.Cancel
                toneForm.Close()
            Else
                toneForm.DialogResult = DialogResult.Cancel
            End If
        Next toneForm

        'ワンタッチ設定ウインドウをキルする
        If OneTouchSettingForm.IsNothingOrDisposed = False Then OneTouchSettingForm.GetInstance.Close()

        '常駐プラグイン設定ウインドウをキルする
        Dim oList2 As New List(Of Form)
        ' Resident setting forms are collected into a list first for the same reason, then closed.
        For Each toneForm As Form In My.Application.OpenForms.OfType(Of ResidentSettingForm)
            oList2.Add(toneForm)
        Next
        For Each toneForm As Form In oList2
            toneForm.Close()
        Next toneForm

        'ワンタッチバーを非表示にする
        For Each bSetting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            ' Bars are hidden, not closed, so Upgrader_UpgradeCancel can show the same bar forms
            ' again.
            bSetting.OneTouchBar.Hide()
        Next bSetting

        'タスクトレイを非表示にする
        MainNotifyIcon.Visible = False
    End Sub

    ''' <summary>
    ''' アップグレードの完了時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Upgrader_Upgraded(ByVal sender As Object, ByVal e As EventArgs)
        ' Closing runs CleanUp, which saves settings and releases the hooks and hot keys.
        Me.Close()
    End Sub

    ''' <summary>
    ''' アップグレードをキャンセル
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Upgrader_UpgradeCancel(ByVal sender As Object, ByVal e As EventArgs)
        ' Cancelling restores only the flag, the bars and the tray icon; the keyboard and the
        ' forms closed in Upgrader_Upgrading stay hidden or closed.
        App.ApplicationUpgrading = False
        'ワンタッチバーを表示する
        For Each bSetting As OneTouchBarSetting In App.Settings.OneTouchBarSettings
            bSetting.OneTouchBar.Show()
        Next

        'タスクトレイを表示する
        MainNotifyIcon.Visible = True
    End Sub

#End Region

#End Region

#Region " プラグインアップグレードチェック "

    ''' <summary>
    ''' プラグインを更新をチェックする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PluginVersionCheck()
        ' Skipped while commandVersionChecking is True. Otherwise the plug-in version file loads
        ' asynchronously, and PluginVersionChecker_VersionChecked handles the result.
        If commandVersionChecking Then Exit Sub
        PluginVersionChecker.LoadVersionAsync(App.PluginVersionXmlUri)
    End Sub

    ''' <summary>
    ''' プラグイン用のバージョンファイルを読み込んだ時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PluginVersionChecker_VersionChecked(ByVal sender As Object, ByVal e As EventArgs)
        'イベントを削除する
        RemoveHandler PluginVersionChecker.VersionChecked, AddressOf Me.PluginVersionChecker_VersionChecked

        'ダウンロードエラーの場合は通知をしない
        If PluginVersionChecker.IsCheckError Then Exit Sub

        '最新のプラグインの場合は通知しない
        If PluginVersionChecker.IsLastVersion Then
            'プラグインの通知を解除
            App.Settings.PluginNotifyVersion = PluginVersionChecker.GetOpenVersion
            ' All plug-ins are up to date: the downloaded versions are stored as notified, and no
            ' balloon appears.
            App.Settings.Save()
            Exit Sub
        End If

        '既にアップグレードチェック済みのバージョンなら通知しない
        If IsNotifiedPluginVersion() Then Exit Sub

        '新しいプラグインのポップを通知
        App.Settings.PluginNotifyVersion = PluginVersionChecker.GetOpenVersion
        ' The versions are recorded before the balloon is shown, so each downloaded set of
        ' versions is announced at most once.
        App.Settings.Save()

        ' A background thread delays the balloon by 10 seconds without blocking the form's thread;
        ' because IsBackground is set, it does not keep the process alive at exit.
        Dim pThread As New Thread(AddressOf WaitPluginUpdateNotify)
        pThread.IsBackground = True
        pThread.Start()
    End Sub

    ''' <summary>
    ''' 通知済みプラグインの更新がダウンロードした中で最新化をチェックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsNotifiedPluginVersion() As Boolean
        ' Returns True only when every downloaded plug-in already has a stored version at least as
        ' new. A plug-in absent from the stored versions, or stored with an older version, gives
        ' False. An empty downloaded list gives True, so nothing is announced.
        For Each ePair As KeyValuePair(Of String, Version) In PluginVersionChecker.GetOpenVersion
            If App.Settings.PluginNotifyVersion.ContainsKey(ePair.Key) = False Then
                Return False
            End If

            Dim wVersion As Version = App.Settings.PluginNotifyVersion(ePair.Key)
            If wVersion < ePair.Value Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' プラグインの更新通知を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WaitPluginUpdateNotify()
        ' A TimeSpan of 0 hours, 0 minutes and 10 seconds.
        Dim ts As New TimeSpan(0, 0, 10)
        Thread.Sleep(ts)

        ' Invoke runs NotifyPluginUpdate on the form's thread and waits for it to finish, because
        ' it works with the notify icon, a WinForms component.
        Me.Invoke(New MethodInvoker(AddressOf NotifyPluginUpdate))
    End Sub

    ''' <summary>
    ''' プラグインの更新を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub NotifyPluginUpdate()
        ' Skipped if an upgrade began during the wait. The Tag lets a click on the balloon open
        ' the plug-in manager.
        If App.ApplicationUpgrading Then Exit Sub

        MainNotifyIcon.Tag = "プラグイン更新"
        MainNotifyIcon.ShowBalloonTip(5000, "プラグインが更新されています。", "更新されたプラグインを確認する場合は、ここをクリックします。" & vbCrLf & "必ずワンタッチ キーボードを最新状態にしてから更新してください。", ToolTipIcon.Info)
    End Sub

#End Region

End Class
