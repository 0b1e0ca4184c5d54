' Launches a configured file, folder, URL or shell special folder, and can instead offer a
' cascading drop-down menu for browsing that location. Execute takes its target from a selected
' menu tag or from the parameters, then calls Process.Start with fallbacks for missing paths and
' failed elevation. UseMenu decides whether a menu is offered, CreateMenu builds the top level,
' and each sub-folder is filled lazily by MenuItem_DropDownOpening, which calls back into the same
' Add builders. Every item given a handler is recorded in the click, double-click or opening
' lists, and menu-owned shell items go in rootShellItems, so DeleteMenu can detach handlers and
' dispose them. CreateMenu must run before DeleteMenu, because the three handler lists are created
' there. The click handlers turn FolderFilePair tags into a separator-joined string before raising
' OnMenuSelected, and Execute splits that string back into its folder and file parts.
Imports System.Runtime.InteropServices
Imports Ralletor.IO
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class FileNameStart
    Inherits CommandBase

    ''' <summary>
    ''' Snapshot of the root level's drop-down items, rebuilt and returned by each CreateMenu call.
    ''' </summary>
    Private allMenuItems As ToolStripItem()
    ''' <summary>
    ''' Items wired to MenuItem_Click; kept so DeleteMenu can detach the handler. Replaced with a
    ''' new list on each CreateMenu call and Nothing before the first one.
    ''' </summary>
    Private clickMenuItems As List(Of ToolStripMenuItem)
    ''' <summary>
    ''' Items wired to MenuItem_DoubleClick. These are the expandable entries that launch their
    ''' folder on double-click.
    ''' </summary>
    Private doubleClickMenuItems As List(Of ToolStripMenuItem)
    ''' <summary>
    ''' Expandable items that are still waiting for their lazy fill. MenuItem_DropDownOpening
    ''' removes each item once it has been populated, so only unopened items remain here.
    ''' </summary>
    Private openingMenuItems As List(Of ToolStripMenuItem)
    ''' <summary>
    ''' Throwaway container whose DropDownItems collects the root-level entries; only its children
    ''' are handed back to the caller.
    ''' </summary>
    Private rootToolStrip As ToolStripMenuItem
    ''' <summary>
    ''' Shell items the menu owns and must dispose. Unlike the other lists it is created once and
    ''' emptied by DeleteMenu.
    ''' </summary>
    Private rootShellItems As New List(Of ShellItem)

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "実行"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "指定したファイルやフォルダ、URL を実行します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "アクセサリ"
        End Get
    End Property

    ''' <summary>
    ''' Chosen once, at type initialization, by the XP check; Image falls back to it when no file or
    ''' shell icon can be obtained.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.FileNameStartXP, My.Resources.FileNameStartVista)
    Private Shared ReadOnly commandBrowserImage As Bitmap = My.Resources.Browser

    ''' <summary>
    ''' Icon for the computer header entry built by AddComputerMenuItems.
    ''' </summary>
    Private Shared ReadOnly computerImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.ComputerXP, My.Resources.ComputerVista)

    ''' <summary>
    ''' Resolves the icon to show for the configured target. Special folders use the file-system
    ''' icon when the path exists on disk and otherwise a pidl icon; normal paths use the target's
    ''' own icon or the browser image for http targets. Any other case gets commandImage.
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
        Get
            ' Moves a value stored under CreateMenu to CreateMenuHidden and removes the old key,
            ' which changes the caller's dictionary. UseMenu reads both keys.
            If param.ContainsKey(FileNameStartParameterKey.CreateMenu) Then
                param(FileNameStartParameterKey.CreateMenuHidden) = param(FileNameStartParameterKey.CreateMenu)
                param.Remove(FileNameStartParameterKey.CreateMenu)
            End If

            Dim commandIconImage As Image = Nothing
            Dim isSpecialFolder As Boolean = False

            ' Boolean.Parse accepts only True or False (case-insensitive) and throws on any other
            ' text.
            If param.ContainsKey(FileNameStartParameterKey.IsSpecialFolder) AndAlso Boolean.Parse(param(FileNameStartParameterKey.IsSpecialFolder)) Then
                isSpecialFolder = True
            End If

            If isSpecialFolder Then
                Dim filePath As String = param(FileNameStartParameterKey.SpecialFolderPath)

                If System.IO.File.Exists(filePath) OrElse System.IO.Directory.Exists(filePath) Then
                    ' The comparison ignores case. The desktop takes the shell desktop's pidl icon
                    ' rather than the icon of its file-system folder.
                    If filePath.ToUpper = AccssoryHelper.DesktopPath.ToUpper Then
                        commandIconImage = NativeMethodManaged.GetSmallIconBitmap(ShellItem.GetDeskTop.Pidl)
                    Else
                        commandIconImage = NativeMethodManaged.GetSmallIconBitmap(filePath)
                    End If
                Else
                    ' The path is not on disk, so a pidl is resolved from the path plus the
                    ' optional encoded bytes. The Finally block frees it even if icon extraction
                    ' throws.
                    Dim encBytes As String = String.Empty

                    If param.ContainsKey(FileNameStartParameterKey.SpecialFolderEncBytes) Then
                        encBytes = param(FileNameStartParameterKey.SpecialFolderEncBytes)
                    End If

                    Dim pidl As IntPtr = AccssoryHelper.GetPidl(filePath, encBytes)

                    Try
                        If pidl <> IntPtr.Zero Then
                            commandIconImage = NativeMethodManaged.GetSmallIconBitmap(pidl)
                        End If
                    Finally
                        If pidl <> IntPtr.Zero Then
                            Marshal.FreeCoTaskMem(pidl)
                        End If
                    End Try
                End If
            ElseIf param.ContainsKey(FileNameStartParameterKey.Path) OrElse param.ContainsKey(FileNameStartParameterKey.PathDisplay) Then
                Dim normalPath As String = String.Empty

                If param.ContainsKey(FileNameStartParameterKey.Path) Then
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.Path))
                Else
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.PathDisplay))
                End If

                ' A quoted path with arguments is reduced to the quoted part, e.g.
                ' "\"C:\Tools\app.exe\" -x" gives "C:\Tools\app.exe". Anything else is used as is.
                Dim fullPath As String = If(HasArgument(normalPath), GetFilePath(normalPath), normalPath)

                If fullPath <> String.Empty Then
                    ' Any exception from the existence checks or icon extraction is swallowed,
                    ' leaving commandIconImage Nothing so that the default image is returned.
                    Try
                        If System.IO.File.Exists(fullPath) OrElse System.IO.Directory.Exists(fullPath) Then
                            If fullPath.ToUpper = AccssoryHelper.DesktopPath.ToUpper Then
                                commandIconImage = NativeMethodManaged.GetSmallIconBitmap(ShellItem.GetDeskTop.Pidl)
                            Else
                                commandIconImage = NativeMethodManaged.GetSmallIconBitmap(fullPath)
                            End If
                        ElseIf fullPath.ToLowerInvariant.StartsWith("http") Then
                            Return commandBrowserImage
                        End If
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Nothing here means no icon could be obtained: no path key, a failed lookup or a
            ' swallowed exception.
            If commandIconImage Is Nothing Then
                Return commandImage
            Else
                Return commandIconImage
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return AccssoryHelper.IconPackName
        End Get
    End Property
    ''' <summary>
    ''' Picks one of two entries in the pack named by IconPackName, 10 when the XP check is true and
    ''' 11 otherwise.
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case CommandHelper.IsWindowsXP()
                Case True
                    Return 10
                Case Else
                    Return 11
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Builds a ProcessStartInfo from one of three sources: a menu tag, a special-folder parameter
    ''' set, or a normal path with optional quoted arguments. Dropped files and the elevation choice
    ''' are then applied, and the start is attempted with fallbacks. isRunFile, folderFilePath and
    ''' filePath are kept only for the last-resort FileNameStartHelper.RunFile call.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim procInfo As New System.Diagnostics.ProcessStartInfo

        Dim isRunFile As Boolean = False
        Dim folderFilePath As String = String.Empty
        Dim filePath As String = String.Empty

        ' The tag is set by the click handlers. It is either a plain path or "folder<sep>file";
        ' for example "A<sep>B" splits into folderFilePath "A" and filePath "B", and B is started.
        ' RemoveEmptyEntries is used, and any count other than two leaves the whole tag as the
        ' FileName.
        If param.ContainsKey(ParameterKeys.MenuTag) Then
            Dim fType As String = param(ParameterKeys.MenuTag)

            Dim sep As String() = fType.Split(AccssoryHelper.SpecialSeparators, StringSplitOptions.RemoveEmptyEntries)

            If sep.Length = 2 Then
                isRunFile = True
                folderFilePath = sep(0)
                filePath = sep(1)
                fType = sep(1)
            End If

            procInfo.FileName = fType

            ' The configured Argument still applies when launching from a menu entry.
            If param.ContainsKey(FileNameStartParameterKey.Argument) Then
                procInfo.Arguments = param(FileNameStartParameterKey.Argument)
            End If
        Else
            If param.ContainsKey(FileNameStartParameterKey.IsSpecialFolder) AndAlso Boolean.Parse(param(FileNameStartParameterKey.IsSpecialFolder)) Then
                isRunFile = True
            End If

            If isRunFile Then
                ' This key is required once IsSpecialFolder is true; the Dictionary indexer throws
                ' KeyNotFoundException if it is missing.
                Dim folderPath As String = param(FileNameStartParameterKey.SpecialFolderPath)
                Dim encBytes As String = String.Empty

                If param.ContainsKey(FileNameStartParameterKey.SpecialFolderEncBytes) Then
                    encBytes = param(FileNameStartParameterKey.SpecialFolderEncBytes)
                End If

                ' The pidl is used only to find the parent path for the RunFile fallback. The
                ' folder path itself becomes the FileName.
                Dim pidl As IntPtr = AccssoryHelper.GetPidl(folderPath, encBytes)

                Try
                    ' filePath is set before GetParentPath runs. If that call throws,
                    ' folderFilePath stays empty, so the fallback further down rethrows instead of
                    ' calling RunFile.
                    filePath = param(FileNameStartParameterKey.SpecialFolderPath)
                    folderFilePath = ShellItem.GetParentPath(pidl)
                Catch ex As Exception
                End Try

                ' Freed whether or not the parent lookup succeeded, because that exception is
                ' swallowed above.
                If pidl <> IntPtr.Zero Then
                    Marshal.FreeCoTaskMem(pidl)
                End If

                procInfo.FileName = folderPath
            Else
                Dim normalPath As String = String.Empty

                ' One of Path or PathDisplay must be present; otherwise the indexer throws
                ' KeyNotFoundException.
                If param.ContainsKey(FileNameStartParameterKey.Path) Then
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.Path))
                Else
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.PathDisplay))
                End If

                ' Splits embedded arguments, e.g. "\"C:\a b\x.exe\" /s" gives FileName "C:\a
                ' b\x.exe" and Arguments "/s".
                If HasArgument(normalPath) Then
                    procInfo.FileName = GetFilePath(normalPath)
                    procInfo.Arguments = GetArgument(normalPath)
                Else
                    procInfo.FileName = normalPath
                End If

                ' The configured Argument follows any embedded arguments, with one space between
                ' them: "/s" plus "-v" gives "/s -v".
                If param.ContainsKey(FileNameStartParameterKey.Argument) Then
                    If procInfo.Arguments = String.Empty Then
                        procInfo.Arguments = param(FileNameStartParameterKey.Argument)
                    Else
                        procInfo.Arguments = procInfo.Arguments & " " & param(FileNameStartParameterKey.Argument)
                    End If
                End If
            End If
        End If

        'ファイル ドロップ
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            ' The dropped paths are concatenated straight onto Arguments; no separator is inserted
            ' here, so any spacing comes from CreateArgument.
            Dim fileDropList As List(Of String) = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
            procInfo.Arguments = procInfo.Arguments & AccssoryHelper.CreateArgument(fileDropList)
        End If

        ' 管理者の場合
        If param.ContainsKey(FileNameStartParameterKey.Administrator) Then
            ' Only the exact value "管理者" requests elevation through the RunAs verb; any other
            ' value keeps the default verb.
            Select Case param(FileNameStartParameterKey.Administrator)
                Case "管理者"
                    procInfo.Verb = "RunAs"
            End Select
        End If

        ' The start and all retries happen inside the ActivateBlock scope, which is disposed by
        ' Using even when the catch rethrows.
        Using New ActivateBlock(True)
            Try
                System.Diagnostics.Process.Start(procInfo)
            Catch ex As System.ComponentModel.Win32Exception
                ' Win32 errors 2 and 3 mean the file or the path was not found. The retry prefixes
                ' "shell:", so a name such as "Desktop" is tried as "shell:Desktop".
                If ex.NativeErrorCode = &H2 OrElse ex.NativeErrorCode = &H3 Then
                    Try
                        procInfo.FileName = "shell:" & procInfo.FileName
                        System.Diagnostics.Process.Start(procInfo)
                    Catch ex2 As System.Exception
                        ' Reached when the shell: retry also fails. Only targets taken from a menu
                        ' pair or a special folder get the RunFile fallback. A bare Throw inside
                        ' this Catch rethrows the exception from the shell: attempt.
                        If ex.NativeErrorCode = &H2 OrElse ex.NativeErrorCode = &H3 Then
                            If isRunFile Then
                                If folderFilePath = String.Empty OrElse filePath = String.Empty Then
                                    Throw
                                End If

                                If FileNameStartHelper.RunFile(folderFilePath, filePath) Then
                                Else
                                    Throw
                                End If
                            Else
                                Throw
                            End If
                        Else
                            Throw
                        End If
                    End Try
                ElseIf ex.NativeErrorCode = 1155 AndAlso procInfo.Verb = "RunAs" Then
                    procInfo.Verb = String.Empty
                    System.Diagnostics.Process.Start(procInfo)
                    BalloonTip.Show(5000, Name, String.Format("管理者権限で実行できないため、通常起動しました。", vbCrLf), ToolTipIcon.Warning)
                Else
                    Throw
                End If
            End Try
        End Using

        ' Reached only when some start attempt returned without throwing, or when RunFile reported
        ' success.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            ' The command cannot run without a target, so it always needs its parameters.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Supplies the editor that fills the parameter keys this class reads.
    ''' </summary>
    Public Overrides Function CreateParameterControl() As CommandParameterControl

        Return New FileNameStartParameterControl

    End Function

    Public Overrides ReadOnly Property CanDoubleClickExecute(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' A menu is offered only when CreateMenu, or failing that CreateMenuHidden, holds "メニュー表示" and
    ''' the target can list children. The empty Case falls through to the checks below.
    ''' </summary>
    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Dim createMenuValue As String = String.Empty

            If param.ContainsKey(FileNameStartParameterKey.CreateMenuHidden) Then
                createMenuValue = param(FileNameStartParameterKey.CreateMenuHidden)
            End If

            If param.ContainsKey(FileNameStartParameterKey.CreateMenu) Then
                createMenuValue = param(FileNameStartParameterKey.CreateMenu)
            End If

            Select Case createMenuValue
                Case "メニュー表示"
                Case Else
                    Return False
            End Select

            Dim isSpecialFolder As Boolean = False

            If param.ContainsKey(FileNameStartParameterKey.IsSpecialFolder) AndAlso Boolean.Parse(param(FileNameStartParameterKey.IsSpecialFolder)) Then
                isSpecialFolder = True
            End If

            ' Special folders: the recycle bin and network never get a menu, and an existing
            ' directory always does. Otherwise a pidl is resolved and its ShellItem, or the
            ' helper, must report children; any exception means no menu.
            If isSpecialFolder Then
                If param.ContainsKey(FileNameStartParameterKey.SpecialFolderPath) = False Then
                    Return False
                End If

                Dim folderPath As String = param(FileNameStartParameterKey.SpecialFolderPath)
                'ゴミ箱は除外
                If folderPath.ToUpper = AccssoryHelper.RecycleBinPath Then
                    Return False
                End If
                'ネットワークは除外
                If folderPath.ToUpper = AccssoryHelper.NetworkPath Then
                    Return False
                End If

                ' Encoded bytes are not passed below, so only the path itself is resolved.
                If System.IO.Directory.Exists(folderPath) Then
                    Return True
                End If

                Dim pidl As IntPtr = AccssoryHelper.GetPidl(folderPath, String.Empty)

                Try
                    If pidl = IntPtr.Zero Then
                        Return False
                    End If

                    ' The ShellItem is disposed by Using once the children check is done.
                    Using iItem As New ShellItem(pidl)
                        If iItem.HasItems = False AndAlso FileNameStartHelper.HasItems(folderPath) = False Then
                            Return False
                        End If
                    End Using
                Catch ex As Exception
                    Return False
                End Try
            Else
                ' Non-special targets need an existing directory once the embedded arguments have
                ' been removed and a .lnk file has been resolved to its target.
                Dim normalPath As String = Nothing

                If param.ContainsKey(FileNameStartParameterKey.Path) Then
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.Path))
                Else
                    normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.PathDisplay))
                End If

                If HasArgument(normalPath) Then
                    normalPath = GetFilePath(normalPath)
                End If

                ' ショートカットの場合、リンク先を取得
                Try
                    ' A shortcut to a folder therefore yields a menu. If reading the shortcut
                    ' fails, normalPath stays the .lnk path and fails the directory test below.
                    If System.IO.Path.HasExtension(normalPath) AndAlso System.IO.Path.GetExtension(normalPath).ToLower = ".lnk" Then
                        Using lnkFile As New ShortcutFile(normalPath)
                            If lnkFile.TargetPath <> String.Empty Then
                                normalPath = lnkFile.TargetPath
                            End If
                        End Using
                    End If
                Catch ex As Exception
                End Try

                If System.IO.Directory.Exists(normalPath) = False Then
                    Return False
                End If
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Recreates the three handler lists and root container, then fills the container with the root
    ''' level: the computer view, a file-system folder, a shell namespace folder or the desktop. The
    ''' results are returned as an array. rootShellItems is not reset here; DeleteMenu empties it.
    ''' </summary>
    Public Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        rootToolStrip = New ToolStripMenuItem

        clickMenuItems = New List(Of ToolStripMenuItem)
        doubleClickMenuItems = New List(Of ToolStripMenuItem)
        openingMenuItems = New List(Of ToolStripMenuItem)

        Dim isSpecialFolder As Boolean = False

        If param.ContainsKey(FileNameStartParameterKey.IsSpecialFolder) AndAlso Boolean.Parse(param(FileNameStartParameterKey.IsSpecialFolder)) Then
            isSpecialFolder = True
        End If

        If isSpecialFolder Then
            Dim folderPath As String = param(FileNameStartParameterKey.SpecialFolderPath)

            ' The special path is upper-cased before it is compared with ComputerPath.
            If folderPath.ToUpper = AccssoryHelper.ComputerPath Then
                AddComputerMenuItems(rootToolStrip, True)
            Else
                If System.IO.Directory.Exists(folderPath) Then
                    AddMenuItems(rootToolStrip, folderPath, True)
                Else
                    ' A special folder that is not a directory is listed through the shell
                    ' namespace with an up-level entry. isRootMenu is True, so its ShellItem is
                    ' kept for disposal.
                    AddSpecialFolderMenuItems(rootToolStrip, New FolderFilePair(folderPath, folderPath), True, True)
                End If
            End If

            Dim separator As ToolStripItem

            Dim tmpAllMenuItems = New List(Of ToolStripItem)

            For Each separator In rootToolStrip.DropDownItems
                tmpAllMenuItems.Add(separator)
            Next

            allMenuItems = tmpAllMenuItems.ToArray
        Else
            Dim normalPath As String = String.Empty

            If param.ContainsKey(FileNameStartParameterKey.Path) Then
                normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.Path))
            Else
                normalPath = Environment.ExpandEnvironmentVariables(param(FileNameStartParameterKey.PathDisplay))
            End If

            If HasArgument(normalPath) Then
                normalPath = GetFilePath(normalPath)
            End If

            ' ショートカットの場合、リンク先を取得
            Try
                If System.IO.Path.HasExtension(normalPath) AndAlso System.IO.Path.GetExtension(normalPath).ToLower = ".lnk" Then
                    Using lnkFile As New ShortcutFile(normalPath)
                        If lnkFile.TargetPath <> String.Empty Then
                            normalPath = lnkFile.TargetPath
                        End If
                    End Using
                End If
            Catch ex As Exception
            End Try

            'パスの最後の文字列が \ だと列挙エラーになるので最後が \ の場合は削除（マイドキュメントの場合に発生）
            If normalPath <> System.IO.Path.GetPathRoot(normalPath) Then
                If normalPath.EndsWith("\") Then
                    normalPath = normalPath.Substring(0, normalPath.Length - 1)
                End If
            End If

            ' Unlike the comparisons in Image and MenuItem_DropDownOpening, this one is
            ' case-sensitive.
            If normalPath = AccssoryHelper.DesktopPath Then
                AddDesktopMenuItems(rootToolStrip)

                Dim separator As ToolStripItem

                Dim tmpAllMenuItems = New List(Of ToolStripItem)

                For Each separator In rootToolStrip.DropDownItems
                    tmpAllMenuItems.Add(separator)
                Next

                allMenuItems = tmpAllMenuItems.ToArray
            Else
                AddMenuItems(rootToolStrip, normalPath, True)

                Dim separator As ToolStripItem

                Dim tmpAllMenuItems = New List(Of ToolStripItem)

                For Each separator In rootToolStrip.DropDownItems
                    tmpAllMenuItems.Add(separator)
                Next

                allMenuItems = tmpAllMenuItems.ToArray
            End If
        End If

        Return allMenuItems
    End Function
    ''' <summary>
    ''' Lists one file-system folder into parentMenu. If enumeration fails, only the header or
    ''' up-level entries and a disabled message are added. An empty folder whose path ends in "}" is
    ''' listed through the shell namespace instead. Otherwise the order is header, separator,
    ''' sub-folders, then files.
    ''' </summary>
    Private Sub AddMenuItems(ByVal parentMenu As ToolStripMenuItem, ByVal parentPath As String, ByVal createParentLevel As Boolean)
        Dim directories As String() = Nothing
        Dim files As String() = Nothing

        Try
            directories = System.IO.Directory.GetDirectories(parentPath)
            files = System.IO.Directory.GetFiles(parentPath)
        Catch ex As UnauthorizedAccessException
            'アクセス拒否.[上の階層へ]と[アクセス権限がありません]だけ表示する.
            AddParentDirectoryMenu(parentMenu, parentPath, createParentLevel)
            AddUnauthorizedAccess(parentMenu)

            Exit Sub
        Catch ex As Exception
            'アクセス拒否以外の例外.[上の階層へ]と例外メッセージだけ表示する
            AddParentDirectoryMenu(parentMenu, parentPath, createParentLevel)
            AddExceptionMenu(parentMenu, ex)

            Exit Sub
        End Try

        ' The "}" test picks paths that have no file-system children, and sends them to the shell
        ' builder with isRootMenu True so their ShellItem is tracked for disposal.
        If directories.Length = 0 AndAlso files.Length = 0 AndAlso parentPath.EndsWith("}") Then
            Try
                AddSpecialFolderMenuItems(parentMenu, New FolderFilePair(parentPath, parentPath), createParentLevel, True)
            Catch ex As UnauthorizedAccessException
                'アクセス拒否.[アクセス権限がありません]だけ表示する.
                AddUnauthorizedAccess(parentMenu)
            Catch ex As Exception
                'アクセス拒否以外の例外.例外メッセージだけ表示する
                AddExceptionMenu(parentMenu, ex)
            End Try
        Else
            ' The header goes first, so any later enumeration error appears below it.
            AddParentDirectoryMenu(parentMenu, parentPath, createParentLevel)

            Try
                AddChildDirectoryMenu(parentMenu, directories)
                AddFileMenu(parentMenu, System.IO.Directory.GetFiles(parentPath))
            Catch ex As UnauthorizedAccessException
                'アクセス拒否.[アクセス権限がありません]だけ追加する.
                AddUnauthorizedAccess(parentMenu)
            Catch ex As Exception
                'アクセス拒否以外の例外.例外メッセージだけ追加する
                AddExceptionMenu(parentMenu, ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Adds the clickable header for the folder itself, an optional "上の階層へ" submenu and a
    ''' separator. A root such as "C:\" keeps its full text as the label; any other path shows only
    ''' its last segment.
    ''' </summary>
    Private Sub AddParentDirectoryMenu(ByVal parentMenu As ToolStripMenuItem, ByVal fullPath As String, ByVal createParentLevel As Boolean)
        Dim text As String = fullPath

        If text <> System.IO.Path.GetPathRoot(text) Then
            text = System.IO.Path.GetFileName(text)
        End If

        Dim parentItem As New ToolStripMenuItem(text, NativeMethodManaged.GetSmallIconBitmap(fullPath))
        parentItem.Tag = fullPath
        parentItem.ToolTipText = fullPath
        parentMenu.DropDownItems.Add(parentItem)
        clickMenuItems.Add(parentItem)
        AddHandler parentItem.Click, AddressOf MenuItem_Click
        ' At a drive root the up-level submenu holds the desktop listing, and parentLevels stays
        ' empty, so the second block is skipped. Anywhere else the submenu holds the ancestor
        ' chain, and it is added only when that chain is not empty.
        If createParentLevel Then
            Dim parentLevels As New List(Of ToolStripMenuItem)

            If fullPath = System.IO.Path.GetPathRoot(fullPath) Then
                Dim driveLevelMenuItem As New ToolStripMenuItem("上の階層へ")
                parentMenu.DropDownItems.Add(driveLevelMenuItem)

                AddDesktopMenuItems(driveLevelMenuItem)
            Else
                CreateParentLevelMenus(parentLevels, fullPath)
            End If

            If parentLevels.Count > 0 Then
                Dim root As New ToolStripMenuItem("上の階層へ")

                parentMenu.DropDownItems.Add(root)
                root.DropDownItems.AddRange(parentLevels.ToArray)
            End If
        End If

        parentMenu.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})
    End Sub

    ''' <summary>
    ''' Walks up from fullPath, adding one expandable entry per ancestor, nearest first, then ends
    ''' with the computer, network, control panel and desktop entries. Example: "C:\a\b" yields "a"
    ''' (C:\a), "C:\", then the four fixed entries. A UNC root such as "\\server\share" stops
    ''' without adding them.
    ''' </summary>
    Private Sub CreateParentLevelMenus(ByVal parentLevels As List(Of ToolStripMenuItem), ByVal fullPath As String)
        If fullPath = String.Empty OrElse fullPath = System.IO.Path.GetPathRoot(fullPath) Then
            If fullPath = String.Empty OrElse (fullPath.Length >= 2 AndAlso fullPath.StartsWith("\\") = False) Then
                ' コンピュータメニュー
                CreateComputerMenu(parentLevels)

                ' ネットワーク
                CreateNetworkMenu(parentLevels)

                ' コントロールパネル
                CreateControlPanelMenu(parentLevels)

                ' デスクトップメニュー
                CreateDesktopMenu(parentLevels)
            End If

            Exit Sub
        End If

        Dim parentDir As String = System.IO.Path.GetDirectoryName(fullPath)

        ' A path directly under the desktop skips the desktop folder itself. Its drive root is
        ' offered, followed by the four fixed entries.
        If parentDir = AccssoryHelper.DesktopPath Then
            ' ドライブメニュー
            CreateRootDriveMenu(parentLevels, fullPath)

            ' コンピュータメニュー
            CreateComputerMenu(parentLevels)

            ' ネットワーク
            CreateNetworkMenu(parentLevels)

            ' コントロールパネル
            CreateControlPanelMenu(parentLevels)

            ' デスクトップメニュー
            CreateDesktopMenu(parentLevels)

            Exit Sub
        End If

        Dim text As String = parentDir

        If text <> System.IO.Path.GetPathRoot(text) Then
            text = System.IO.Path.GetFileName(text)
        End If

        ' The "(なし)" placeholder child gives the item a submenu arrow. MenuItem_DropDownOpening
        ' clears it and fills in the real contents on first open.
        Dim parentItem As New ToolStripDelayImageMenuItem(text, parentDir)
        parentItem.Tag = parentDir
        parentItem.DoubleClickEnabled = True
        parentItem.DropDownItems.Add("(なし)")
        parentLevels.Add(parentItem)
        doubleClickMenuItems.Add(parentItem)
        AddHandler parentItem.DoubleClick, AddressOf MenuItem_DoubleClick
        openingMenuItems.Add(parentItem)
        AddHandler parentItem.DropDownOpening, AddressOf MenuItem_DropDownOpening

        ' The recursion ends because each parentDir is shorter, until it reaches the root or the
        ' desktop's child.
        CreateParentLevelMenus(parentLevels, parentDir)
    End Sub

    ''' <summary>
    ''' Adds one expandable, double-clickable entry per sub-folder, skipping folders marked hidden
    ''' or system. All are added in one batch, in the order given.
    ''' </summary>
    Private Sub AddChildDirectoryMenu(ByVal parentMenu As ToolStripMenuItem, ByVal directories As String())
        Dim parentLevels As New List(Of ToolStripMenuItem)

        For Each itemPath In directories
            Dim xInfo As New System.IO.DirectoryInfo(itemPath)

            If (xInfo.Attributes And System.IO.FileAttributes.Hidden) = 0 AndAlso (xInfo.Attributes And System.IO.FileAttributes.System) = 0 Then
                Dim directoryItem As New ToolStripDelayImageMenuItem(System.IO.Path.GetFileName(itemPath), itemPath)
                directoryItem.Tag = itemPath
                directoryItem.DoubleClickEnabled = True
                directoryItem.DropDownItems.Add("(なし)")
                parentLevels.Add(directoryItem)
                doubleClickMenuItems.Add(directoryItem)
                AddHandler directoryItem.DoubleClick, AddressOf MenuItem_DoubleClick
                openingMenuItems.Add(directoryItem)
                AddHandler directoryItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
            End If
        Next

        parentMenu.DropDownItems.AddRange(parentLevels.ToArray)
    End Sub

    ''' <summary>
    ''' Adds one click-to-launch entry per file, applying the same hidden and system filter as the
    ''' folder entries.
    ''' </summary>
    Private Sub AddFileMenu(ByVal parentMenu As ToolStripMenuItem, ByVal files As String())

        Dim fileLevels As New List(Of ToolStripMenuItem)

        For Each itemPath In files
            Dim xInfo As New System.IO.FileInfo(itemPath)

            If (xInfo.Attributes And System.IO.FileAttributes.Hidden) = 0 AndAlso (xInfo.Attributes And System.IO.FileAttributes.System) = 0 Then
                Dim fileMenuItem As New ToolStripDelayImageMenuItem(System.IO.Path.GetFileName(itemPath), itemPath)
                fileMenuItem.Tag = itemPath
                fileMenuItem.ToolTipText = itemPath
                fileLevels.Add(fileMenuItem)
                clickMenuItems.Add(fileMenuItem)
                AddHandler fileMenuItem.Click, AddressOf MenuItem_Click
            End If
        Next

        parentMenu.DropDownItems.AddRange(fileLevels.ToArray)
    End Sub
    ''' <summary>
    ''' Adds an expandable entry whose Tag is a plain path string, so opening it goes through the
    ''' computer, desktop or file-system branch. The desktop gets the shell desktop icon on a plain
    ''' item; other paths use the delayed-image item built from the path.
    ''' </summary>
    Private Sub CreateFolderMenu(ByVal parentLevels As List(Of ToolStripMenuItem), ByVal menuName As String, ByVal path As String)
        Dim computerItem As ToolStripMenuItem = Nothing

        If path = AccssoryHelper.DesktopPath Then
            computerItem = New ToolStripMenuItem(menuName, NativeMethodManaged.GetSmallIconBitmap(ShellItem.GetDeskTop.Pidl))
        Else
            computerItem = New ToolStripDelayImageMenuItem(menuName, path)
        End If

        computerItem.Tag = path
        computerItem.DoubleClickEnabled = True
        computerItem.DropDownItems.Add("(なし)")
        parentLevels.Add(computerItem)
        doubleClickMenuItems.Add(computerItem)
        AddHandler computerItem.DoubleClick, AddressOf MenuItem_DoubleClick
        openingMenuItems.Add(computerItem)
        AddHandler computerItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
    End Sub
    ''' <summary>
    ''' The drive root serves as both label and path, e.g. "C:\" for "C:\x\y".
    ''' </summary>
    Private Sub CreateRootDriveMenu(ByVal parentLevels As List(Of ToolStripMenuItem), ByVal fullPath As String)
        Dim rootPath As String = System.IO.Path.GetPathRoot(fullPath)

        CreateFolderMenu(parentLevels, rootPath, rootPath)
    End Sub
    Private Sub CreateDesktopMenu(ByVal parentLevels As List(Of ToolStripMenuItem))

        CreateFolderMenu(parentLevels, "デスクトップ", AccssoryHelper.DesktopPath)

    End Sub
    ''' <summary>
    ''' Builds the desktop listing. Its order is a clickable desktop header, a separator,
    ''' shell-namespace entries and folders outside the desktop directories, another separator, then
    ''' the common desktop's folders and files followed by the user desktop's.
    ''' </summary>
    Private Sub AddDesktopMenuItems(ByVal parentMenu As ToolStripMenuItem)
        Dim desktopName As String = "デスクトップ"
        Dim desktopItem As New ToolStripMenuItem(desktopName, NativeMethodManaged.GetSmallIconBitmap(ShellItem.GetDeskTop.Pidl))
        desktopItem.Tag = AccssoryHelper.DesktopPath
        parentMenu.DropDownItems.Add(desktopItem)
        clickMenuItems.Add(desktopItem)
        AddHandler desktopItem.Click, AddressOf MenuItem_Click

        parentMenu.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})

        Dim menuLevels As New List(Of ToolStripMenuItem)

        Try
            Dim userDesktopItems As New List(Of ShellItem)
            Dim userFileItems As New List(Of ShellItem)
            Dim userFolderItems As New List(Of ShellItem)
            Dim commonDesktopItems As New List(Of ShellItem)

            ' Items under the user or common desktop directories are set aside because the
            ' file-system pass at the end lists them again. The rest are split into existing
            ' directories and everything else.
            For Each item As ShellItem In ShellItem.GetDeskTop.GetItems
                If item.Path.StartsWith(AccssoryHelper.DesktopPath) Then
                    userDesktopItems.Add(item)

                    Continue For
                ElseIf item.Path.StartsWith(ShellItem.CommonDeskTopDirectory) Then
                    userDesktopItems.Add(item)

                    Continue For
                End If

                If System.IO.Directory.Exists(item.Path) Then
                    userFolderItems.Add(item)
                    Continue For
                Else
                    userFileItems.Add(item)
                End If
            Next

            ' Each set-aside item is removed from the list GetDeskTop.GetItems returns and then
            ' disposed.
            For Each item As ShellItem In userDesktopItems
                ShellItem.GetDeskTop.GetItems.Remove(item)
                item.Dispose()
            Next

            For Each item As ShellItem In userFolderItems
                Dim folderItem As New ToolStripDelayImageMenuItem(item.DisplayName, item.Path)
                folderItem.Tag = item.Path
                folderItem.DoubleClickEnabled = True
                folderItem.DropDownItems.Add("(なし)")
                menuLevels.Add(folderItem)
                doubleClickMenuItems.Add(folderItem)
                AddHandler folderItem.DoubleClick, AddressOf MenuItem_DoubleClick
                openingMenuItems.Add(folderItem)
                AddHandler folderItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
            Next

            ' These four paths get dedicated entries below, and only when present on the desktop.
            ' The generic loop skips them by comparing against the upper-cased item path.
            Dim hideSpecialItemList As New List(Of String)
            hideSpecialItemList.Add(AccssoryHelper.ComputerPath)
            hideSpecialItemList.Add(AccssoryHelper.NetworkPath)
            hideSpecialItemList.Add(AccssoryHelper.ControlPanelPath)
            hideSpecialItemList.Add(AccssoryHelper.RecycleBinPath)

            If userFileItems.Exists(Function(fileItem) fileItem.Path = AccssoryHelper.ComputerPath) Then
                CreateComputerMenu(menuLevels)
            End If

            If userFileItems.Exists(Function(fileItem) fileItem.Path = AccssoryHelper.NetworkPath) Then
                CreateNetworkMenu(menuLevels)
            End If

            If userFileItems.Exists(Function(fileItem) fileItem.Path = AccssoryHelper.ControlPanelPath) Then
                CreateControlPanelMenu(menuLevels)
            End If

            If userFileItems.Exists(Function(fileItem) fileItem.Path = AccssoryHelper.RecycleBinPath) Then
                CreateSpecialItemMenu(menuLevels, "ゴミ箱", AccssoryHelper.RecycleBinPath)
            End If

            For Each userFileItem As ShellItem In userFileItems
                If hideSpecialItemList.Exists(Function(path) path = userFileItem.Path.ToUpper) Then
                    Continue For
                End If

                ' The pidl is cloned into a new ShellItem owned by rootShellItems, which
                ' DeleteMenu disposes.
                userFileItem = New ShellItem(ShellItem.PidlClone(userFileItem.Pidl))
                rootShellItems.Add(userFileItem)

                Dim fileMenu As New ToolStripMenuItem(userFileItem.DisplayName, NativeMethodManaged.GetSmallIconBitmap(userFileItem.Pidl))
                ' The desktop path is the folder part of this pair. After a click it becomes
                ' "desktop<sep>item", which Execute can hand to RunFile if a direct start fails.
                fileMenu.Tag = New FolderFilePair(AccssoryHelper.DesktopPath, userFileItem.Path)

                If userFileItem.HasItems Then
                    'なんらかのアイテムがある場合
                    fileMenu.DoubleClickEnabled = True
                    fileMenu.DropDownItems.Add("(なし)")
                    menuLevels.Add(fileMenu)
                    doubleClickMenuItems.Add(fileMenu)
                    AddHandler fileMenu.DoubleClick, AddressOf MenuItem_DoubleClick
                    openingMenuItems.Add(fileMenu)
                    AddHandler fileMenu.DropDownOpening, AddressOf MenuItem_DropDownOpening
                Else
                    menuLevels.Add(fileMenu)
                    clickMenuItems.Add(fileMenu)
                    AddHandler fileMenu.Click, AddressOf MenuItem_Click
                End If
            Next
        Catch ex As UnauthorizedAccessException
            'アクセス拒否.[上の階層へ]と[アクセス権限がありません]だけ表示する.
            AddUnauthorizedAccess(parentMenu)
        Catch ex As Exception
            'アクセス拒否以外の例外.[上の階層へ]と例外メッセージだけ表示する。
            AddExceptionMenu(parentMenu, ex)
        End Try

        ' Whatever was collected before an exception is still added.
        parentMenu.DropDownItems.AddRange(menuLevels.ToArray)

        parentMenu.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})

        ' The common desktop is listed before the user desktop. An exception while listing the
        ' common desktop skips the user desktop's entries.
        Try
            AddChildDirectoryMenu(parentMenu, System.IO.Directory.GetDirectories(ShellItem.CommonDeskTopDirectory))
            AddFileMenu(parentMenu, System.IO.Directory.GetFiles(ShellItem.CommonDeskTopDirectory))

            AddChildDirectoryMenu(parentMenu, System.IO.Directory.GetDirectories(AccssoryHelper.DesktopPath))
            AddFileMenu(parentMenu, System.IO.Directory.GetFiles(AccssoryHelper.DesktopPath))
        Catch ex As UnauthorizedAccessException
            'アクセス拒否.[上の階層へ]と[アクセス権限がありません]だけ表示する.
            AddUnauthorizedAccess(parentMenu)
        Catch ex As Exception
            'アクセス拒否以外の例外.[上の階層へ]と例外メッセージだけ表示する。
            AddExceptionMenu(parentMenu, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the computer view: a clickable header tagged ComputerPath, an optional up-level
    ''' submenu holding the desktop, and a separator. The helper's entries follow, regrouped as
    ''' drive roots, then shell-only entries, then other existing directories.
    ''' </summary>
    Private Sub AddComputerMenuItems(ByVal parentMenu As ToolStripMenuItem, ByVal createParentLevel As Boolean)
        Dim text As String = If(CommandHelper.IsWindowsXP, "マイ コンピュータ", "コンピューター")

        Dim computerItem As New ToolStripMenuItem(text, computerImage)
        computerItem.Tag = AccssoryHelper.ComputerPath
        parentMenu.DropDownItems.Add(computerItem)
        clickMenuItems.Add(computerItem)
        AddHandler computerItem.Click, AddressOf MenuItem_Click

        ' デスクトップ
        If createParentLevel Then
            'ルートコンピュータはデスクトップの場合のみ
            ' デスクトップへ
            Dim driveLevelMenuItem As New ToolStripMenuItem("上の階層へ")
            parentMenu.DropDownItems.Add(driveLevelMenuItem)

            AddDesktopMenuItems(driveLevelMenuItem)
        End If


        parentMenu.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})

        Try
            Dim menus As ToolStripMenuItem() = FileNameStartHelper.CreateComputerMenuItems

            Dim keyList As New List(Of ToolStripMenuItem)
            Dim pathList As New List(Of ToolStripMenuItem)
            Dim itemPidlList As New List(Of ToolStripMenuItem)

            For Each menu In menus
                Dim path As String = DirectCast(menu.Tag, String)

                ' A "::" path cannot be listed as a file-system folder. It gets a fresh item
                ' tagged with a ComputerPath pair, so opening it goes through the shell builder.
                If path.StartsWith("::") Then
                    Dim specialMenuItem As New ToolStripMenuItem(menu.Text, NativeMethodManaged.GetSmallIconBitmap(path))
                    specialMenuItem.Tag = New FolderFilePair(AccssoryHelper.ComputerPath, path)
                    specialMenuItem.DoubleClickEnabled = True
                    specialMenuItem.DropDownItems.Add("(なし)")
                    itemPidlList.Add(specialMenuItem)

                    Continue For
                End If

                Try
                    ' GetPathRoot throws on paths with invalid characters. Those entries are
                    ' treated as shell-only items in the Catch.
                    If path = System.IO.Path.GetPathRoot(path) Then
                        keyList.Add(menu)

                        Continue For
                    End If
                Catch ex As Exception
                    Dim pidlItem As New ToolStripMenuItem(menu.Text, NativeMethodManaged.GetSmallIconBitmap(path))
                    pidlItem.Tag = New FolderFilePair(AccssoryHelper.ComputerPath, path)
                    pidlItem.DoubleClickEnabled = True
                    pidlItem.DropDownItems.Add("(なし)")
                    itemPidlList.Add(pidlItem)

                    Continue For
                End Try

                ' An existing directory keeps the helper's own item and its string Tag, so opening
                ' it lists the folder from the file system.
                If System.IO.Directory.Exists(path) Then
                    pathList.Add(menu)
                Else
                    Dim pidlItem As New ToolStripMenuItem(menu.Text, NativeMethodManaged.GetSmallIconBitmap(path))
                    pidlItem.Tag = New FolderFilePair(AccssoryHelper.ComputerPath, path)
                    pidlItem.DoubleClickEnabled = True
                    pidlItem.DropDownItems.Add("(なし)")
                    itemPidlList.Add(pidlItem)

                    Continue For
                End If
            Next

            ' Handlers are attached to every group only after classification, each item being
            ' recorded for DeleteMenu.
            For Each pathItem In keyList
                doubleClickMenuItems.Add(pathItem)
                AddHandler pathItem.DoubleClick, AddressOf MenuItem_DoubleClick
                openingMenuItems.Add(pathItem)
                AddHandler pathItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
            Next

            For Each pidlItem In itemPidlList
                doubleClickMenuItems.Add(pidlItem)
                AddHandler pidlItem.DoubleClick, AddressOf MenuItem_DoubleClick
                openingMenuItems.Add(pidlItem)
                AddHandler pidlItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
            Next

            For Each pathItem In pathList
                doubleClickMenuItems.Add(pathItem)
                AddHandler pathItem.DoubleClick, AddressOf MenuItem_DoubleClick
                openingMenuItems.Add(pathItem)
                AddHandler pathItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
            Next

            ' The groups are added in a fixed order: drive roots, shell-only entries, then plain
            ' directories.
            parentMenu.DropDownItems.AddRange(keyList.ToArray)
            parentMenu.DropDownItems.AddRange(itemPidlList.ToArray)
            parentMenu.DropDownItems.AddRange(pathList.ToArray)
        Catch ex As UnauthorizedAccessException
            'アクセス拒否.[上の階層へ]と[アクセス権限がありません]だけ表示する.
            AddUnauthorizedAccess(parentMenu)
        Catch ex As Exception
            'アクセス拒否以外の例外.[上の階層へ]と例外メッセージだけ表示する。
            AddExceptionMenu(parentMenu, ex)
        End Try
    End Sub

    Private Sub CreateComputerMenu(ByVal parentLevels As List(Of ToolStripMenuItem))
        ' The label depends on the XP check, and the entry can be expanded.
        CreateSpecialFolderMenu(parentLevels, If(CommandHelper.IsWindowsXP, "マイ コンピュータ", "コンピューター"), AccssoryHelper.ComputerPath)
    End Sub

    Private Sub CreateNetworkMenu(ByVal parentLevels As List(Of ToolStripMenuItem))
        ' ネットワーク
        CreateSpecialItemMenu(parentLevels, If(CommandHelper.IsWindowsXP(), "マイ ネットワーク", "ネットワーク"), AccssoryHelper.NetworkPath)
    End Sub

    Private Sub CreateControlPanelMenu(ByVal parentLevels As List(Of ToolStripMenuItem))
        ' コントロールパネル
        CreateSpecialFolderMenu(parentLevels, "コントロール パネル", AccssoryHelper.ControlPanelPath)
    End Sub

    ''' <summary>
    ''' Adds an expandable shell entry. Its pidl serves only for the icon and is freed at once. The
    ''' Tag is a pair of the path with itself, so opening a path that is not a directory goes to
    ''' AddSpecialFolderMenuItems.
    ''' </summary>
    Private Sub CreateSpecialFolderMenu(ByVal parentLevels As List(Of ToolStripMenuItem), ByVal menuName As String, ByVal fullPath As String)
        Dim pidl As IntPtr = AccssoryHelper.GetPidl(fullPath, String.Empty)

        Dim folderItem As New ToolStripMenuItem(menuName, NativeMethodManaged.GetSmallIconBitmap(pidl))
        If pidl <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidl)
        End If

        folderItem.Tag = New FolderFilePair(fullPath, fullPath)
        folderItem.DoubleClickEnabled = True
        folderItem.DropDownItems.Add("(なし)")
        doubleClickMenuItems.Add(folderItem)
        AddHandler folderItem.DoubleClick, AddressOf MenuItem_DoubleClick
        openingMenuItems.Add(folderItem)
        AddHandler folderItem.DropDownOpening, AddressOf MenuItem_DropDownOpening

        parentLevels.Add(folderItem)
    End Sub

    ''' <summary>
    ''' Adds a leaf entry that launches its target on click, used for the network and the recycle
    ''' bin.
    ''' </summary>
    Private Sub CreateSpecialItemMenu(ByVal parentLevels As List(Of ToolStripMenuItem), ByVal menuName As String, ByVal fullPath As String)
        Dim pidl As IntPtr = AccssoryHelper.GetPidl(fullPath, String.Empty)
        Dim itemMenu As New ToolStripMenuItem(menuName, NativeMethodManaged.GetSmallIconBitmap(pidl))

        If pidl <> IntPtr.Zero Then
            Marshal.FreeCoTaskMem(pidl)
        End If

        itemMenu.Tag = New FolderFilePair(fullPath, fullPath)

        clickMenuItems.Add(itemMenu)
        AddHandler itemMenu.Click, AddressOf MenuItem_Click

        parentLevels.Add(itemMenu)
    End Sub

    ''' <summary>
    ''' Lists a shell namespace folder: header, optional up-level submenu holding the desktop,
    ''' separator, then one entry per child. Each child's Tag pairs this folder's path with the
    ''' child's path, so the RunFile fallback in Execute knows the container. Any exception replaces
    ''' the remaining entries with one disabled message.
    ''' </summary>
    Private Sub AddSpecialFolderMenuItems(ByVal parentMenu As ToolStripMenuItem, ByVal pair As FolderFilePair, ByVal createParentLevel As Boolean, ByVal isRootMenu As Boolean)
        Try
            Dim pidl As IntPtr = AccssoryHelper.GetPidl(pair.FilePath, String.Empty)

            Dim folderShellItem As New ShellItem(pidl)

            ' Only root menus keep the ShellItem for disposal in DeleteMenu.
            If isRootMenu Then
                rootShellItems.Add(folderShellItem)
            End If

            Dim iconPidl As Bitmap = Nothing

            If System.IO.Directory.Exists(pair.FilePath) OrElse System.IO.File.Exists(pair.FilePath) Then
                iconPidl = NativeMethodManaged.GetSmallIconBitmap(pair.FilePath)
            Else
                iconPidl = NativeMethodManaged.GetSmallIconBitmap(folderShellItem.Pidl)
            End If

            Dim parentItem As New ToolStripMenuItem(folderShellItem.DisplayName, iconPidl)
            parentItem.Tag = pair
            parentMenu.DropDownItems.Add(parentItem)
            clickMenuItems.Add(parentItem)
            AddHandler parentItem.Click, AddressOf MenuItem_Click

            If createParentLevel Then
                Dim desktopItem As New ToolStripMenuItem("上の階層へ")
                parentMenu.DropDownItems.Add(desktopItem)

                AddDesktopMenuItems(desktopItem)
            End If

            parentMenu.DropDownItems.Add(New ToolStripSeparator With {.Enabled = False})

            Dim itemMenuLevels As New List(Of ToolStripMenuItem)

            Dim shellTreeItems As List(Of NamePathPidl) = GetItems(folderShellItem)

            For Each treeItem In shellTreeItems
                ' The pidl icon is preferred; the path icon is tried when the pidl yields none.
                Dim itemBitmap As Bitmap = NativeMethodManaged.GetSmallIconBitmap(treeItem.Pidl)
                If itemBitmap Is Nothing Then
                    itemBitmap = NativeMethodManaged.GetSmallIconBitmap(treeItem.Path)
                End If

                Dim itemMenu As New ToolStripMenuItem(treeItem.Name, itemBitmap)
                itemMenu.Tag = New FolderFilePair(pair.FilePath, treeItem.Path)
                'フォルダでなければダブルクリックを無効化する
                If treeItem.Path.ToUpper = AccssoryHelper.WelcomePath Then
                    itemMenuLevels.Add(itemMenu)
                    clickMenuItems.Add(itemMenu)
                    AddHandler itemMenu.Click, AddressOf MenuItem_Click
                ElseIf treeItem.Path.ToUpper.IndexOf(AccssoryHelper.PrinterPath) >= 0 Then
                    itemMenuLevels.Add(itemMenu)
                    clickMenuItems.Add(itemMenu)
                    AddHandler itemMenu.Click, AddressOf MenuItem_Click
                ElseIf System.IO.Directory.Exists(treeItem.Path) OrElse treeItem.HasItems OrElse FileNameStartHelper.HasItems(treeItem.Path) Then
                    'フォルダであればダブルクリックで開く設定をする
                    itemMenu.DoubleClickEnabled = True
                    itemMenu.DropDownItems.Add("(なし)")
                    itemMenuLevels.Add(itemMenu)
                    doubleClickMenuItems.Add(itemMenu)
                    AddHandler itemMenu.DoubleClick, AddressOf MenuItem_DoubleClick
                    openingMenuItems.Add(itemMenu)
                    AddHandler itemMenu.DropDownOpening, AddressOf MenuItem_DropDownOpening
                Else
                    itemMenuLevels.Add(itemMenu)
                    clickMenuItems.Add(itemMenu)
                    AddHandler itemMenu.Click, AddressOf MenuItem_Click
                End If
            Next

            parentMenu.DropDownItems.AddRange(itemMenuLevels.ToArray)
        Catch ex As UnauthorizedAccessException
            'アクセス拒否.[上の階層へ]と[アクセス権限がありません]だけ表示する.
            AddUnauthorizedAccess(parentMenu)
        Catch ex As Exception
            'アクセス拒否以外の例外.[上の階層へ]と例外メッセージだけ表示する。
            AddExceptionMenu(parentMenu, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A disabled placeholder, so it cannot be selected or launched.
    ''' </summary>
    Private Sub AddUnauthorizedAccess(ByVal parentMenu As ToolStripMenuItem)
        Dim noRootMenuItem As New ToolStripMenuItem("(アクセス権限がありません)")
        noRootMenuItem.Enabled = False
        parentMenu.DropDownItems.Add(noRootMenuItem)
    End Sub

    ''' <summary>
    ''' Shows the exception message in parentheses as a disabled entry.
    ''' </summary>
    Private Sub AddExceptionMenu(ByVal parentMenu As ToolStripMenuItem, ByVal ex As Exception)
        Dim noException As New ToolStripMenuItem("(" & ex.Message & ")")
        noException.Enabled = False
        parentMenu.DropDownItems.Add(noException)
    End Sub

    ''' <summary>
    ''' Replaces a FolderFilePair Tag with "folder&lt;sep&gt;file" before raising OnMenuSelected.
    ''' Execute splits on SpecialSeparators and so gets the two paths back. The Tag stays converted,
    ''' so later clicks pass the string unchanged.
    ''' </summary>
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim clickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim folderFileInfo As FolderFilePair = TryCast(clickedItem.Tag, FolderFilePair)

        If folderFileInfo Is Nothing = False Then
            clickedItem.Tag = String.Format("{0}{1}{2}", folderFileInfo.FolderPath, AccssoryHelper.SpecialSeparator, folderFileInfo.FilePath)
        End If

        OnMenuSelected(New MenuSelectedEventArgs(clickedItem))
    End Sub

    ''' <summary>
    ''' Double-clicking an expandable entry launches it through the same tag conversion as a click.
    ''' </summary>
    Private Sub MenuItem_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim clickedItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim folderFileInfo As FolderFilePair = TryCast(clickedItem.Tag, FolderFilePair)

        If folderFileInfo Is Nothing = False Then
            clickedItem.Tag = String.Format("{0}{1}{2}", folderFileInfo.FolderPath, AccssoryHelper.SpecialSeparator, folderFileInfo.FilePath)
        End If

        OnMenuSelected(New MenuSelectedEventArgs(clickedItem))
    End Sub

    ''' <summary>
    ''' One-shot lazy fill. The handler is detached and the item dropped from openingMenuItems, so
    ''' it runs once per item, and the "(なし)" placeholder is cleared before the real contents are
    ''' built.
    ''' </summary>
    Private Sub MenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
        Dim openingItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        RemoveHandler openingItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
        openingMenuItems.Remove(openingItem)

        openingItem.DropDownItems.Clear()

        Dim folderPath As String = TryCast(openingItem.Tag, String)
        Dim folderFileInfo As FolderFilePair = TryCast(openingItem.Tag, FolderFilePair)

        If folderFileInfo Is Nothing = False Then
            folderPath = folderFileInfo.FilePath
        End If

        ' Computer gets its view without an up-level entry. Desktop is matched by comparing
        ' against the upper-cased DesktopPath. A pair pointing at a non-directory goes to the
        ' shell builder, and everything else is listed from the file system.
        Select Case folderPath.ToUpper
            Case AccssoryHelper.ComputerPath
                AddComputerMenuItems(openingItem, False)
            Case AccssoryHelper.DesktopPath.ToUpper
                AddDesktopMenuItems(openingItem)
            Case Else
                If folderFileInfo Is Nothing = False AndAlso System.IO.Directory.Exists(folderPath) = False Then
                    AddSpecialFolderMenuItems(openingItem, folderFileInfo, False, False)
                Else
                    AddMenuItems(openingItem, folderPath, False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Detaches every handler still recorded and clears and disposes the owned shell items. Items
    ''' already opened are not in openingMenuItems any more, and RemoveHandler does nothing for a
    ''' handler that is not attached.
    ''' </summary>
    Public Overrides Sub DeleteMenu(ByVal param As Dictionary(Of String, String))
        For Each clickMenuItem In clickMenuItems
            RemoveHandler clickMenuItem.Click, AddressOf MenuItem_Click
        Next
        For Each doubleClickMenuItem In doubleClickMenuItems
            RemoveHandler doubleClickMenuItem.DoubleClick, AddressOf MenuItem_DoubleClick
        Next
        For Each openingMenuItem In openingMenuItems
            RemoveHandler openingMenuItem.DropDownOpening, AddressOf MenuItem_DropDownOpening
        Next
        For Each rootShellItem In rootShellItems
            rootShellItem.ClearItems()
            rootShellItem.Dispose()
        Next
        rootShellItems.Clear()
    End Sub

    ''' <summary>
    ''' Copies each child's name, path, pidl and has-children flag. When the shell reports no
    ''' children, the helper's path-based listing is returned instead.
    ''' </summary>
    Private Function GetItems(ByVal rootItem As ShellItem) As List(Of NamePathPidl)
        Dim treeItems As New List(Of NamePathPidl)

        For Each item As ShellItem In rootItem.GetItems
            treeItems.Add(New NamePathPidl(item.DisplayName, item.Path, item.Pidl, item.HasItems))
        Next

        If treeItems.Count = 0 Then
            Return FileNameStartHelper.GetItems(rootItem.Path)
        End If

        Return treeItems
    End Function

    ''' <summary>
    ''' True only for a quoted path followed by a space and non-blank text. "\"C:\a.exe\" -v" gives
    ''' True, while "\"C:\a.exe\"", "\"C:\a.exe\"-v" and "C:\a.exe -v" all give False.
    ''' </summary>
    Public Shared Function HasArgument(ByVal filePath As String) As Boolean

        If filePath.StartsWith("""") = False Then
            'ダブルクォーテーションで始まってない場合
            Return False
        End If

        If filePath.Length <= 1 Then
            'パス長さが1以下
            Return False
        End If

        ' The search starts after the opening quote, so this finds the closing quote.
        Dim startPos As Integer = filePath.IndexOf(""""c, 1)
        If startPos = -1 Then
            'ダブルクォーテーションがない場合
            Return False
        End If

        Dim argText As String = filePath.Substring(startPos + 1)

        If argText.Trim.Length = 0 Then
            'パラメータの文字列が空の場合(間に空白はあり)
            Return False
        End If

        Return argText.StartsWith(" ")
    End Function

    ''' <summary>
    ''' Returns the text between the opening and closing quote, e.g. "\"C:\a b.exe\" -v" gives "C:\a
    ''' b.exe". Callers check HasArgument first, so the closing quote exists.
    ''' </summary>
    Public Shared Function GetFilePath(ByVal filePath As String) As String
        Dim startPos As Integer = filePath.IndexOf(""""c, 1)

        Return filePath.Substring(1, startPos - 1)
    End Function

    ''' <summary>
    ''' Skips the closing quote and exactly one space: "\"C:\a.exe\" -v -w" gives "-v -w", while two
    ''' spaces leave one leading space.
    ''' </summary>
    Public Shared Function GetArgument(ByVal filePath As String) As String
        Dim startPos As Integer = filePath.IndexOf(""""c, 1)

        Return filePath.Substring(startPos + 2)
    End Function
End Class
