' Builds a single shared window that lists plugin commands by category and lets the user drag one
' or more of them out as a List(Of CommandSetting). On Load, CreateCommandMenu fills an off-screen
' menu tree, and two structures are taken from it: categoryList, the category items in tree order,
' and commandList, the commands under each category item. Selecting a row in lvwCategory refills
' lvwCommand from commandList. Both list views are owner-drawn from the ToolStripMenuItem stored
' in each row's Tag. A drag needs a left press recorded by MouseDown, a move past the system drag
' size checked in MouseMove, and a nonempty selection; QueryContinueDrag moves the floating image
' and then closes it. Closing writes the window bounds back to App.Settings.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.ComponentModel
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' One instance is shared per process; callers go through GetInstance instead of New, which is
''' Private.
''' </summary>
Public Class EasyAddCommandForm

    '全画面で1つのインスタンス
    Private Shared instance As EasyAddCommandForm = New EasyAddCommandForm()

    ''' <summary>
    ''' Returns the shared form, creating a new one once the previous instance has been disposed
    ''' (for example after it was closed), so each reopening runs InitializeComponent and Load again
    ''' on a fresh form.
    ''' </summary>
    Public Shared Function GetInstance() As EasyAddCommandForm
        If IsNothingOrDisposed() Then
            instance = New EasyAddCommandForm()
        End If
        Return instance
    End Function

    ''' <summary>
    ''' Width of the window frame around the client area, measured in Load; FormClosing subtracts it
    ''' from RestoreBounds to get back a client width.
    ''' </summary>
    Private nonClientWidthDiff As Integer
    Private nonClientHeightDiff As Integer
    ''' <summary>
    ''' The 9-point font used to draw the text in both lists, created in Load and disposed in
    ''' FormClosed.
    ''' </summary>
    Private listViewFont As Font
    ''' <summary>
    ''' Stays False until Load has filled the lists, so SizeChanged events raised during setup do
    ''' not resize the columns.
    ''' </summary>
    Private allowColumnWidthChange As Boolean

    ''' <summary>
    ''' Category menu items, parents before their children, with each item appearing once; Load
    ''' shows them in this order in lvwCategory.
    ''' </summary>
    Private categoryList As New List(Of ToolStripMenuItem)
    ''' <summary>
    ''' Maps a category menu item to the items shown for it in lvwCommand. Each value is a
    ''' ToolStripMenuItem whose Tag holds either a CommandBase (plugin command) or a CommandSetting
    ''' (special folder), and CreateDragData handles both.
    ''' </summary>
    Private commandList As New Dictionary(Of ToolStripMenuItem, List(Of ToolStripMenuItem))

    ''' <summary>
    ''' The MouseDown and FormClosed handlers are attached here; the other handlers are bound
    ''' through Handles clauses.
    ''' </summary>
    Private Sub New()
        InitializeComponent()
        AddHandler Me.FormClosed, AddressOf EasyAddCommandForm_FormClosed
        AddHandler Me.lvwCommand.MouseDown, AddressOf lvwCommand_MouseDown
    End Sub

    ''' <summary>
    ''' True when the shared field is Nothing or the form it holds has been disposed.
    ''' </summary>
    Public Shared Function IsNothingOrDisposed() As Boolean
        If instance Is Nothing Then
            Return True
        End If
        If instance.IsDisposed Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Walks the plugin commands that can run without parameters, plus separators, sorted by
    ''' Category, then SortIndex, then Name. Each command is filed under the menu item
    ''' PluginHelper.GetParentMenu returns for its category, so every list in commandList keeps that
    ''' sort order. A command that throws while its item is built is skipped, and the rest still
    ''' load.
    ''' </summary>
    Private Sub CreateCommandMenu()
        Dim menuStrip As New ToolStripMenuItem
        For Each m As CommandBase In _
            (From t As CommandBase In App.PluginManager.PluginCommands _
                    Where t.CanWithoutParameterExecute OrElse t.GetType Is GetType(SeparatorCommand) _
                    Order By t.Category, t.SortIndex, t.Name)
            ' The Catch below is empty, so a plugin whose Image or Description throws is dropped
            ' without any message.
            Try
                '親メニューを探す、なければ作る
                Dim currentMenuStrip As ToolStripMenuItem = PluginHelper.GetParentMenu(menuStrip, m.Category)

                '子メニューを作成
                Dim menuItem = New ToolStripMenuItem(m.Name, m.Image(App.TempParam))
                ' The item keeps its CommandBase in Tag. SetCategoryList relies on this, because
                ' only items whose Tag is Nothing count as categories.
                menuItem.Name = m.Name
                menuItem.Tag = m
                menuItem.ToolTipText = m.Description

                ' The first command found for a category creates that category's list.
                If Not commandList.ContainsKey(currentMenuStrip) Then
                    commandList.Add(currentMenuStrip, New List(Of ToolStripMenuItem))
                End If
                commandList(currentMenuStrip).Add(menuItem)

            Catch ex As Exception
            End Try
        Next

        ' The special folder group is added only when the FileNameStart plugin command exists,
        ' because every entry in that group is built as a FileNameStart command.
        If Not App.PluginManager.GetPluginCommand("Ralletor.OneTouchKeyboard.Plugin.FileNameStart") Is Nothing Then
            Call AddSpecialFolder(menuStrip)
        End If

        '分類一覧を作成
        SetCategoryList(menuStrip)

        'カテゴリーメニューにインデント
        SetIndentCategory(menuStrip, 0)
    End Sub


    ''' <summary>
    ''' Builds one CommandSetting per special location and groups them under a new category item at
    ''' the top of the tree. Each location sits in its own Try, so one that fails to resolve, or is
    ''' skipped by a version check, leaves the others in place; the order of the Add calls is the
    ''' display order. Where a ShellItem is used, its display name and icon are read inside the
    ''' Using block, before the item is disposed.
    ''' </summary>
    Private Sub AddSpecialFolder(ByVal menuStrip As ToolStripMenuItem)
        Dim menuSpecialFolder As New ToolStripMenuItem("特殊フォルダ")
        Dim commandSpecialGroup As New List(Of ToolStripMenuItem)
        'デスクトップ
        Try
            ' The desktop entry is built from a plain file system path and gets a fixed label
            ' instead of a shell display name.
            Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory))
            commandSpecialGroup.Add(New ToolStripMenuItem("デスクトップ", command.Command.Image(command.Parameter)) With {.Tag = command})
        Catch ex As Exception
        End Try
        'コンピュータ
        Try
            ' These entries are built from a CSIDL through ShellItem, and the label is the shell's
            ' DisplayName for it.
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_DRIVES)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'ネットワーク
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_NETWORK)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'コントロール パネル
        Try
            If CommandHelper.IsWindowsVistaOver Then
                ' This entry is added only when CommandHelper.IsWindowsVistaOver is true, and its
                ' ShellItem is resolved from a parsing path instead of a CSIDL.
                Using item As New ShellItem(ShellItem.GetPidlFromPath("::{26EE0668-A00A-44D7-9371-BEB064C98683}"))
                    Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                    commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
                End Using
            End If
        Catch ex As Exception
        End Try
        'すべてのコントロール パネル項目
        Try
            ' The label depends on CommandHelper.IsWindowsXP and the path on
            ' CommandHelper.IsWindowsVista. These are two separate checks, so label and path are
            ' chosen independently.
            Dim parentCategoryName As String = If(CommandHelper.IsWindowsXP, "コントロール パネル", "すべてのコントロール パネル項目")
            Dim path As String = If(CommandHelper.IsWindowsVista, _
                "::{21EC2020-3AEA-1069-A2DD-08002B30309D}", _
                "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\::{21EC2020-3AEA-1069-A2DD-08002B30309D}")
            Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial(parentCategoryName, path)
            commandSpecialGroup.Add(New ToolStripMenuItem(parentCategoryName, command.Command.Image(command.Parameter)) With {.Tag = command})
        Catch ex As Exception
        End Try
        'ごみ箱
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_BITBUCKET)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'ユーザーフォルダ
        Try
            ' Takes the parent of the desktop directory. For example, C:\Users\name\Desktop gives
            ' C:\Users\name, and GetFileName below turns that into the label "name".
            Dim downloadFolder As String = System.IO.Path.GetDirectoryName(System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory))
            Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(downloadFolder)
            commandSpecialGroup.Add(New ToolStripMenuItem(System.IO.Path.GetFileName(downloadFolder), command.Command.Image(command.Parameter)) With {.Tag = command})
        Catch ex As Exception
        End Try
        'ライブラリ
        Try
            ' This entry is added only when CommandHelper.IsWindows7Over is true.
            If CommandHelper.IsWindows7Over Then
                Using item As New ShellItem(ShellItem.GetPidlFromPath("::{031E4825-7B94-4dc3-B131-E946B44C8DD5}"))
                    Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                    commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
                End Using
            End If
        Catch ex As Exception
        End Try
        'お気に入り
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_FAVORITES)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'マイドキュメント
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_MYDOCUMENTS)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'ピクチャ
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_MYPICTURES)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'ビデオ
        Try
            If CommandHelper.IsWindowsVistaOver Then
                Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_MYVIDEO)
                    Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                    commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
                End Using
            End If
        Catch ex As Exception
        End Try
        '音楽
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_MYMUSIC)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        '共有ドキュメント
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_DOCUMENTS)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        '共有ピクチャ
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_PICTURES)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        '共有ビデオ
        Try
            If CommandHelper.IsWindowsVistaOver Then
                Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_VIDEO)
                    Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                    commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
                End Using
            End If
        Catch ex As Exception
        End Try
        '共有音楽
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_MUSIC)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        '送る
        Try
            ' Built through CreateFileNameStartCommandFromSpecial with a fixed label and the
            ' SendTo folder path, not through a ShellItem.
            Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial("送る", System.Environment.GetFolderPath(System.Environment.SpecialFolder.SendTo))
            commandSpecialGroup.Add(New ToolStripMenuItem("送る", command.Command.Image(command.Parameter)) With {.Tag = command})
        Catch ex As Exception
        End Try
        'スタートアップ
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_STARTUP)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'スタート メニュー
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_STARTMENU)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'プログラム
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_COMMON_PROGRAMS)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'フォント
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_FONTS)
                ' The fonts entry uses the ShellItem only for its Path, and the label is fixed
                ' instead of using DisplayName.
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial("フォント", item.Path)
                commandSpecialGroup.Add(New ToolStripMenuItem("フォント", command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'プリンタ
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_PRINTERS)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        '管理ツール
        Try
            ' Built from a fixed parsing path with a fixed label, with no version check.
            Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommandFromSpecial("管理ツール", "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\::{21EC2020-3AEA-1069-A2DD-08002B30309D}\::{D20EA4E1-3957-11d2-A40B-0C5020524153}")
            commandSpecialGroup.Add(New ToolStripMenuItem("管理ツール", command.Command.Image(command.Parameter)) With {.Tag = command})
        Catch ex As Exception
        End Try
        '最近使ったファイル
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_RECENT)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try
        'システムフォルダ
        Try
            Using item As New ShellItem(NativeMethod.CSIDL.CSIDL_SYSTEM)
                Dim command As CommandSetting = CommandSettingFactory.CreateFileNameStartCommand(item, String.Empty)
                commandSpecialGroup.Add(New ToolStripMenuItem(item.DisplayName, command.Command.Image(command.Parameter)) With {.Tag = command})
            End Using
        Catch ex As Exception
        End Try

        '分類一覧に追加
        menuStrip.DropDownItems.Insert(0, menuSpecialFolder)
        ' The key is the newly created item, so this Add cannot collide with a category added by
        ' CreateCommandMenu.
        commandList.Add(menuSpecialFolder, New List(Of ToolStripMenuItem))
        For Each m In commandSpecialGroup
            commandList(menuSpecialFolder).Add(m)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first walk that records every item with no Tag as a category, with parents before
    ''' their children. The Contains check keeps an item from being added twice.
    ''' </summary>
    Private Sub SetCategoryList(ByVal menuStrip As ToolStripMenuItem)
        For Each item As ToolStripMenuItem In menuStrip.DropDownItems
            If item.Tag Is Nothing Then
                If Not categoryList.Contains(item) Then
                    categoryList.Add(item)
                End If
            End If
            If item.HasDropDownItems Then
                SetCategoryList(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prefixes each item's Text with one ideographic space (U+3000) per nesting level. Top-level
    ''' categories get none, their children get one, grandchildren two. Children are handled before
    ''' their parent's own text changes, and a parent's prefix is not passed down to them.
    ''' </summary>
    Private Sub SetIndentCategory(ByVal menuStrip As ToolStripMenuItem, ByVal indent As Integer)
        For Each item As ToolStripMenuItem In menuStrip.DropDownItems
            If item.HasDropDownItems Then
                SetIndentCategory(item, indent + 1)
            End If
            item.Text = New String(ChrW(&H3000), indent) & item.Text
        Next
    End Sub

    ''' <summary>
    ''' Creates a one-cell row for a category. UseItemStyleForSubItems is turned off so the per-cell
    ''' ForeColor set next takes effect.
    ''' </summary>
    Private Sub AddCategory(ByVal m As ToolStripMenuItem)
        'カテゴリーにアイテムを追加します
        Dim lvwItem As New ListViewItem(New String() {""})
        lvwItem.UseItemStyleForSubItems = False
        For Each subItem As ListViewItem.ListViewSubItem In lvwItem.SubItems
            subItem.ForeColor = System.Drawing.SystemColors.ControlText
        Next
        SetCategoryToListViewItem(m, lvwItem)
        lvwCategory.Items.Add(lvwItem)
    End Sub

    ''' <summary>
    ''' The Tag holds the menu item so that drawing and selection can find the category again.
    ''' </summary>
    Private Sub SetCategoryToListViewItem(ByVal m As ToolStripMenuItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = m.Text
        item.Tag = m
    End Sub

    ''' <summary>
    ''' Same row setup as AddCategory, except the row also carries the command's tooltip text (see
    ''' SetCommandToListViewItem).
    ''' </summary>
    Private Sub AddCommand(ByVal m As ToolStripMenuItem)
        'コマンドにアイテムを追加します
        Dim lvwItem As New ListViewItem(New String() {""})
        lvwItem.UseItemStyleForSubItems = False
        For Each subItem As ListViewItem.ListViewSubItem In lvwItem.SubItems
            subItem.ForeColor = System.Drawing.SystemColors.ControlText
        Next
        SetCommandToListViewItem(m, lvwItem)
        lvwCommand.Items.Add(lvwItem)
    End Sub

    ''' <summary>
    ''' ItemMouseHover reads ToolTipText from the row; an empty description means no tooltip.
    ''' </summary>
    Private Sub SetCommandToListViewItem(ByVal m As ToolStripMenuItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = m.Text
        item.ToolTipText = m.ToolTipText
        item.Tag = m
    End Sub

    ''' <summary>
    ''' Turns the selected command rows into the drag payload, in selection order. A special folder
    ''' row already carries a CommandSetting and is passed through as is. A plugin command row gets
    ''' a new enabled CommandSetting with an empty Parameter dictionary, built from its CommandBase.
    ''' </summary>
    Private Function CreateDragData() As List(Of CommandSetting)
        Dim result As New List(Of CommandSetting)
        For Each item As ListViewItem In lvwCommand.SelectedItems
            Dim m As ToolStripMenuItem = CType(item.Tag, ToolStripMenuItem)
            Dim cs As CommandSetting = TryCast(m.Tag, CommandSetting)
            If cs IsNot Nothing Then
                result.Add(cs)
            Else
                Dim cb As CommandBase = CType(m.Tag, CommandBase)
                cs = New CommandSetting With _
                {
                    .Command = cb, _
                    .ClassFullName = cb.GetType.FullName, _
                    .CommandName = cb.Name, _
                    .Enabled = True, _
                    .Parameter = New Dictionary(Of String, String) _
                }
                result.Add(cs)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Client position of the last left press in lvwCommand; Point.Empty means no drag can start.
    ''' MouseDown sets it, and MouseUp and the end of a drag reset it.
    ''' </summary>
    Private dragPosition As Point
    ''' <summary>
    ''' The floating image window that exists only while DoDragDrop runs.
    ''' </summary>
    Private dragForm As DragImageForm

    '初期化処理
    Private Sub EasyAddCommandForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On XP both lists get a 13-point font. Their text is still drawn with the 9-point
        ' listViewFont, so the controls' own Font affects only their layout.
        If App.RunningWindowsXP Then
            Me.lvwCategory.Font = New Font(Me.lvwCommand.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
            Me.lvwCommand.Font = New Font(Me.lvwCommand.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If
        listViewFont = New Font(lvwCommand.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

        '以前の情報をクリア
        Me.lvwCategory.Items.Clear()
        Me.lvwCommand.Items.Clear()

        '基本設定
        Me.Icon = My.Resources.AddCommandIcon
        Me.Text = "コマンド簡単登録"
        ' The minimum size is fixed from a 333 x 237 client area, and the frame sizes are measured
        ' at that size, before the default or saved size is applied.
        Me.ClientSize = New Size(333, 237)
        Me.MinimumSize = Me.Size
        nonClientWidthDiff = Me.Width - Me.ClientSize.Width
        nonClientHeightDiff = Me.Height - Me.ClientSize.Height

        'フォームのデフォルト表示
        Me.ClientSize = New Size(484, 595)
        'フォームの前回表示
        If App.Settings.EasyAddCommandFormSetting.ClientWidth > 0 Then
            ' Saved bounds are used only when a positive ClientWidth has been stored, which
            ' happens the first time FormClosing saves. WindowState is set last, after the
            ' location and size are in place.
            Me.StartPosition = FormStartPosition.Manual
            With App.Settings.EasyAddCommandFormSetting
                Me.Location = New Point(.Left, .Top)
                Me.ClientSize = New Size(.ClientWidth, .ClientHeight)
                Me.SplitContainer1.SplitterDistance = .SplitterDistance
                Me.OutOfScreenToScreen()
                Me.WindowState = .WindowState
            End With
        End If

        'メニューコントロールを作成
        CreateCommandMenu()

        '分類一覧を作成
        Using New UpdateBlock(Me.lvwCategory)
            '以前の情報をクリア
            Me.lvwCategory.Items.Clear()

            ' categoryList is already in tree order with its indentation applied, so the rows
            ' appear in menu order.
            For Each m As ToolStripMenuItem In categoryList
                AddCategory(m)
            Next
        End Using

        '列幅を自動調節するために、Resizeイベント処理ではフラグのみを設定する
        Me.allowColumnWidthChange = True
        '初回の列幅を設定
        AnchorCategoryColumn()
        ' Both column widths are set once directly here. Later resizes go through the SizeChanged
        ' handlers now that allowColumnWidthChange is True.
        AnchorCommandColumn()

        '選択メニューを設定
        lvwCategory.SelectedIndices.Add(0)

    End Sub

    ''' <summary>
    ''' Saves the window bounds only for user, unspecified and application-exit closes; other close
    ''' reasons save nothing. The main form is shown again only when the user closes this window.
    ''' </summary>
    Private Sub EasyAddCommandForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Select Case e.CloseReason
            Case CloseReason.UserClosing, CloseReason.None, CloseReason.ApplicationExitCall
                ' The main form is skipped if it has already been disposed.
                If e.CloseReason = CloseReason.UserClosing AndAlso (Not App.MainForm.IsDisposed) Then
                    App.MainForm.Show()
                End If
                With App.Settings.EasyAddCommandFormSetting
                    If (Me.WindowState = FormWindowState.Normal) Then
                        .Left = Me.Left
                        .Top = Me.Top
                        .ClientWidth = Me.ClientSize.Width
                        .ClientHeight = Me.ClientSize.Height
                        .WindowState = Me.WindowState
                    Else
                        ' When the window is maximized or minimized, its normal bounds come from
                        ' RestoreBounds. These include the frame, so the frame measured in Load is
                        ' subtracted: a restore width of 500 with a 16-pixel frame is saved as
                        ' ClientWidth 484.
                        .Left = Me.RestoreBounds.Left
                        .Top = Me.RestoreBounds.Top
                        .ClientWidth = Me.RestoreBounds.Width - Me.nonClientWidthDiff
                        .ClientHeight = Me.RestoreBounds.Height - Me.nonClientHeightDiff
                        ' Minimized is saved as Normal so the next Load does not open minimized;
                        ' Maximized is kept.
                        .WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
                    End If
                    .SplitterDistance = Me.SplitContainer1.SplitterDistance
                    App.Settings.Save()
                End With
        End Select
    End Sub

    '分類一覧の列の描画
    Private Sub lvwCategory_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwCategory.DrawSubItem
        '何もすることがない場合は終了
        If e.ItemIndex = -1 Then
            Exit Sub
        End If

        ' Only column 0 is drawn, and only when the row has a menu item in its Tag.
        Dim lv As ListView = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            Dim menu As ToolStripMenuItem = CType(lv.Items(e.ItemIndex).Tag, ToolStripMenuItem)
            If menu Is Nothing Then Return
            'サブアイテムの描画
            DrawCategoryBackground(lv, e)
            DrawCategorySubItemCommand(lv, e, menu)
        End If
    End Sub

    '分類一覧の背景描画
    Private Sub DrawCategoryBackground(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        ' The fill starts at x = 1 and covers the column width minus one, regardless of
        ' e.Bounds.X.
        Dim r As Rectangle = New Rectangle(1, e.Bounds.Y, Me.CategoryColumn.Width - 1, e.Bounds.Height)
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using fillBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(fillBrush, r)
            End Using
        End If
        ' The dotted focus box appears only when the list itself has focus. The rectangle is
        ' shrunk by one pixel because DrawRectangle draws one pixel past its width and height.
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using drawPen As New Pen(Color.Black)
                drawPen.DashStyle = DashStyle.Dot
                'マージンの調整
                r = New Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1)
                'フォーカスの表示
                e.Graphics.DrawRectangle(drawPen, r)
            End Using
        End If
    End Sub

    Private Sub DrawCategorySubItemCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As ToolStripMenuItem)
        ' The text is inset 3 pixels from the top, and names too long for the column end in an
        ' ellipsis.
        Dim stringRect As Rectangle = New Rectangle(e.Bounds.X, e.Bounds.Y + 3, e.Bounds.Width - 2, e.Bounds.Height - 3)
        'テキストの描画
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, stringRect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, stringRect, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If
    End Sub

    '分類リストの選択メニュー変更時
    Private Sub lvwCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCategory.SelectedIndexChanged
        ' A selection change with nothing selected only clears the command list.
        If Me.lvwCategory.SelectedItems.Count = 0 Then
            lvwCommand.Items.Clear()
            Exit Sub
        End If
        Dim c As ToolStripMenuItem

        ' UpdateBlock wraps the refill. The Exit Sub below still leaves through the Using, so the
        ' block is disposed either way.
        Using New UpdateBlock(Me.lvwCommand)
            Me.lvwCommand.Items.Clear()

            c = CType(Me.lvwCategory.SelectedItems.Item(0).Tag, ToolStripMenuItem)
            ' A category with no commands of its own (for example one holding only subcategories)
            ' has no key and shows an empty list.
            If Not Me.commandList.ContainsKey(c) Then
                Exit Sub
            End If

            For Each m As ToolStripMenuItem In Me.commandList(c)
                AddCommand(m)
            Next
        End Using
    End Sub

    '分類一覧の列幅自動調節
    Private Sub lvwCategory_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCategory.SizeChanged
        ' The resize is posted with BeginInvoke, so it runs after the current size change has been
        ' handled.
        If Me.allowColumnWidthChange Then Me.BeginInvoke(New Action(AddressOf AnchorCategoryColumn))
    End Sub

    Private Sub AnchorCategoryColumn()
        ' The single column is kept 2 pixels narrower than the client area.
        Me.CategoryColumn.Width = Me.lvwCategory.ClientSize.Width - 2
    End Sub

    '特殊ホバーツールチップ
    Private Sub lvwCommand_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lvwCommand.ItemMouseHover
        ' Rows with no description show no tooltip.
        If e.Item.ToolTipText = String.Empty Then
            Exit Sub
        End If

        Dim p As Point = Me.lvwCommand.PointToClient(MousePosition)
        ' The tooltip appears 24 pixels below the cursor and stays up for 5 seconds.
        Me.tipCommand.Show(e.Item.ToolTipText, Me.lvwCommand, New Point(p.X, p.Y + 24), 5000)
    End Sub

    Private Sub lvwCommand_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCommand.MouseLeave
        Me.tipCommand.Hide(Me.lvwCommand)
    End Sub

    Private Sub lvwCommand_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCommand.MouseMove
        ' Moving over empty space below the rows hides any tooltip left from a hover.
        Dim item As ListViewItem = Me.lvwCommand.GetItemAt(e.X, e.Y)
        If item Is Nothing Then
            Me.tipCommand.Hide(Me.lvwCommand)
        End If
        'ドラッグ移動を確認
        If CanDragCommand(e.Location, e.Button) Then
            'ドラッグアンドドロップ開始
            Me.dragForm = New DragImageForm
            Me.dragForm.KeyboardType = KeyboardType.Romaji
            ' The floating image is shown before DoDragDrop, which does not return until the drop
            ' or cancel; QueryContinueDrag moves and closes the image meanwhile.
            Me.dragForm.ShowLayeredWindow(Me.CreateDragImage(), MousePosition, New Size())
            Dim command As List(Of CommandSetting) = Me.CreateDragData()
            Me.lvwCommand.DoDragDrop(command, DragDropEffects.Copy)
        End If

    End Sub

    ''' <summary>
    ''' A left release clears the recorded press, so later moves with the button up cannot start a
    ''' drag.
    ''' </summary>
    Private Sub lvwCommand_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCommand.MouseUp
        'ドラッグ移動を確認
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Exit Sub
        End If
        Me.dragPosition = Point.Empty
    End Sub

    ''' <summary>
    ''' A drag starts only after a recorded left press, while the left button is held, with at least
    ''' one command selected, and once the cursor has left a box of SystemInformation.DragSize
    ''' centred on the press. The nonempty selection is what CreateDragImage and CreateDragData rely
    ''' on.
    ''' </summary>
    Private Function CanDragCommand(ByVal location As Point, ByVal mouseButton As MouseButtons) As Boolean
        'ドラッグ移動を確認
        If Me.dragPosition = Point.Empty Then
            Return False
        End If
        If mouseButton <> System.Windows.Forms.MouseButtons.Left Then
            Return False
        End If

        'コマンドが選択されているか確認
        If Me.lvwCommand.SelectedItems.Count = 0 Then
            Return False
        End If

        '移動範囲を超えていることを確認
        Dim r As Rectangle = New Rectangle( _
            Me.dragPosition.X - CInt(SystemInformation.DragSize.Width / 2), _
            Me.dragPosition.Y - CInt(SystemInformation.DragSize.Height / 2), _
            SystemInformation.DragSize.Width, _
            SystemInformation.DragSize.Height)
        ' With a 4 x 4 drag size and a press at (100, 50), the box spans x 98 to 101 and y 48 to
        ' 51. Because Rectangle.Contains excludes the right and bottom edges, a move to (102, 50)
        ' starts the drag.
        If r.Contains(location.X, location.Y) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' On drop or cancel (including Escape), the image window is closed and the press is cleared,
    ''' so the next drag needs a new press. Otherwise the image follows the cursor.
    ''' </summary>
    Private Sub lvwCommand_QueryContinueDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.QueryContinueDragEventArgs) Handles lvwCommand.QueryContinueDrag
        If e.Action = DragAction.Drop Then
            'ドロップ時にドラッグ中のフォームを閉じる
            Me.dragForm.Close()
            Me.dragForm = Nothing
            Me.dragPosition = Point.Empty
        ElseIf e.Action = DragAction.Cancel OrElse e.EscapePressed Then
            'ドラッグがキャンセルされた場合にドラッグ中のフォームを閉じる
            Me.dragForm.Close()
            Me.dragForm = Nothing
            Me.dragPosition = Point.Empty
        Else
            'ドラッグ中にフォームを移動
            Me.dragForm.MoveMousePoint(MousePosition)
        End If
    End Sub

    ''' <summary>
    ''' Same guards as the category list: row index -1, any column other than 0, or a row without a
    ''' menu item draws nothing.
    ''' </summary>
    Private Sub lvwCommand_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwCommand.DrawSubItem
        '何もすることがない場合は終了
        If e.ItemIndex = -1 Then
            Exit Sub
        End If

        Dim lv As ListView = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            Dim menu As ToolStripMenuItem = CType(lv.Items(e.ItemIndex).Tag, ToolStripMenuItem)
            If menu Is Nothing Then Return
            'サブアイテムの描画
            DrawCommandBackground(lv, e)
            DrawCommandSubItemCommand(lv, e, menu)
        End If
    End Sub

    Private Sub DrawCommandBackground(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        ' Same highlight and focus-box rules as DrawCategoryBackground, but sized to
        ' CommandColumn.
        Dim r As Rectangle = New Rectangle(1, e.Bounds.Y, Me.CommandColumn.Width - 1, e.Bounds.Height)
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using fillBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(fillBrush, r)
            End Using
        End If
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using drawPen As New Pen(Color.Black)
                drawPen.DashStyle = DashStyle.Dot
                'マージンの調整
                r = New Rectangle(r.X, r.Y, r.Width - 1, r.Height - 1)
                'フォーカスの表示
                e.Graphics.DrawRectangle(drawPen, r)
            End Using
        End If
    End Sub

    Private Sub DrawCommandSubItemCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As ToolStripMenuItem)
        If Not item.Image Is Nothing Then
            ' The icon is drawn at 16 x 16, 4 pixels from the left. The text starts 23 pixels in
            ' so it clears the icon (4 + 16) with a 3-pixel gap.
            e.Graphics.DrawImage(item.Image, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
        End If

        Dim stringRect As Rectangle = New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)
        'テキストの描画
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, stringRect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, stringRect, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If
    End Sub

    ''' <summary>
    ''' Lays the selected commands' icons in rows of four 20-pixel cells on an 80-pixel-wide bitmap,
    ''' returning as soon as every selected icon is drawn. Five selections give rowCount 1 and start
    ''' 0, so the bitmap is 40 pixels tall: four icons in the first row and one in the second. Four
    ''' selections give start 1 and drawRowCount 0, so one 20-pixel row. Eight give rowCount 2,
    ''' start 1, 40 pixels. CanDragCommand ensures at least one item is selected.
    ''' </summary>
    Private Function CreateDragImage() As Bitmap
        '選択されたコマンドの数を取得する
        Dim columnCount As Integer = Me.lvwCommand.SelectedIndices.Count
        '行数を取得する
        Dim rowCount As Integer = columnCount \ 4
        '開始行を設定する
        Dim start As Integer
        If columnCount Mod 4 <> 0 Then
            start = 0
        Else
            start = 1
        End If
        '描画行数を取得する
        Dim drawRowCount As Integer = rowCount - start
        'Bitmapを作成する
        Dim bitmap As Bitmap = New Bitmap(80, 20 + 20 * drawRowCount, Imaging.PixelFormat.Format32bppArgb)
        'Graphicsを作成する
        Dim drawCount As Integer = 0
        Using graphics As Graphics = Graphics.FromImage(bitmap)
            'コマンドを描画する
            For row As Integer = 0 To drawRowCount
                For column As Integer = 0 To 3
                    Dim item As ListViewItem = Me.lvwCommand.Items.Item(Me.lvwCommand.SelectedIndices(drawCount))
                    Dim m As ToolStripMenuItem = CType(item.Tag, ToolStripMenuItem)
                    If m.Image IsNot Nothing Then
                        graphics.DrawImage(m.Image, column * 20 + 2, row * 20 + 2, 16, 16)
                    End If
                    drawCount += 1
                    If drawCount >= columnCount Then
                        Return bitmap
                    End If
                Next
            Next
        End Using
        Return bitmap
    End Function

    ''' <summary>
    ''' Same deferred width update as lvwCategory_SizeChanged.
    ''' </summary>
    Private Sub lvwCommand_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCommand.SizeChanged
        If Me.allowColumnWidthChange Then Me.BeginInvoke(New Action(AddressOf AnchorCommandColumn))
    End Sub

    Private Sub AnchorCommandColumn()
        Me.CommandColumn.Width = Me.lvwCommand.ClientSize.Width - 2
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Attached in the constructor instead of through a Handles clause.
    ''' </summary>
    Private Sub lvwCommand_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' A left press records where a drag may start; CanDragCommand measures from here.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Me.dragPosition = e.Location
        End If
    End Sub

    ''' <summary>
    ''' The font is disposed when the form closes, so each instance's Load creates its own.
    ''' </summary>
    Private Sub EasyAddCommandForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' 描画用フォントを開放する
        If Me.listViewFont IsNot Nothing Then Me.listViewFont.Dispose()
    End Sub

End Class
