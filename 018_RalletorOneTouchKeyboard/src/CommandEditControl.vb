' Edits an ordered list of command settings: each row of a single-column ListView holds a
' CommandItem in its Tag, and the panel beside it hosts the selected command's parameter editor.
' Commands enter through the plugin context menu, which either appends a row or replaces the
' selected one, and through drag and drop of command lists, files, text lines or shell items. The
' host fills CommandSettings before Load turns each entry into a row. UpdateCommand later copies
' editor values back and rebuilds the list in row order. Leave events from the editors push edits
' into the selected setting, and the paramUpdating flag keeps brief empty selections from
' disabling the buttons and emptying the panel.
Imports System.ComponentModel
Imports Ralletor.Windows.Forms
Imports Ralletor.IO
Imports System.Drawing.Drawing2D
Imports Ralletor.Runtime.InteropServices

Public Class CommandEditControl

    ''' <summary>ListViewの文字列表示のためのFont</summary>
    Private listViewFont As System.Drawing.Font
    ''' <summary>
    ''' Stays False until the end of Load. SizeChanged events raised before then queue no column
    ''' resize, and by the time it is set the handle that BeginInvoke needs exists.
    ''' </summary>
    Private allowColumnWidthChange As Boolean
    ''' <summary>
    ''' Holds the text-drop choice menu while it is open. DragDrop assigns a new instance,
    ''' CommandSelected reads the dropped lines back from it, and Closed clears it; WithEvents lets
    ''' the Handles clauses follow each new instance.
    ''' </summary>
    Private WithEvents textSelector As TextDropSelector(Of KeySet)

#Region "プロパティ"

    ''' <summary>
    ''' DataBindingの為の空プロパティ
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CommandSettings As New List(Of CommandSetting)

    ''' <summary>
    ''' Base width of the left panel; MarginLeft adds to it, so MarginLeft 10 gives a panel 81 wide.
    ''' </summary>
    Private ReadOnly DefaultLeftWidth As Integer = 71
    ''' <summary>
    ''' The setter resizes the panel at once. There is no lower bound, so a negative value makes the
    ''' panel narrower than the base 71.
    ''' </summary>
    <DefaultValue(0)>
    Public Property MarginLeft As Integer
        Get
            Return Me._MarginLeft
        End Get
        Set(value As Integer)
            Me._MarginLeft = value
            Me.pnlCommandLeft.Width = Me.DefaultLeftWidth + value
        End Set
    End Property
    Private _MarginLeft As Integer

    ''' <summary>
    ''' Base width of the right panel; MarginRight 5 gives a panel 19 + 5 = 24 wide.
    ''' </summary>
    Private ReadOnly DefaultRightWidth As Integer = 19
    <DefaultValue(0)>
    Public Property MarginRight As Integer
        Get
            Return Me._MarginRight
        End Get
        Set(value As Integer)
            Me._MarginRight = value
            Me.pnlCommandRight.Width = Me.DefaultRightWidth + value
        End Set
    End Property
    Private _MarginRight As Integer

#End Region

    ''' <summary>
    ''' The menu is built after InitializeComponent because it adds items to the designer-created
    ''' CommandContextMenu.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.CreateCommandMenu()

    End Sub

    ''' <summary>
    ''' Commandメニューを構築する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateCommandMenu()

        ' With no plugin manager nothing is built, and the context menu keeps only what the
        ' designer put in it.
        If App.PluginManager Is Nothing Then Return

        '追加ボタンメニュー
        Dim rootContextMenu As New ToolStripMenuItem
        '  プラグインのCommand一覧を取得
        Dim commands = _
            (From t In App.PluginManager.PluginCommands _
                Order By t.Category, t.SortIndex, t.Name)
        ' PluginCommand一覧からToolStripMenuItemに登録
        For Each command As Plugin.CommandBase In commands
            ' An exception raised while building one command's entry leaves that command out of
            ' the menu, and the loop continues with the next.
            Try
                ' Resolves the submenu under the temporary root that this command's category maps
                ' to. Because of the ordering above, entries go into each category in SortIndex,
                ' then Name order.
                Dim parentMenu = _
                    Plugin.PluginHelper.GetParentMenu(rootContextMenu, command.Category)
                ' The click handler reads the CommandBase back from Tag to build a new setting.
                Dim cm As New ToolStripMenuItem(command.Name, _
                    command.Image(App.TempParam), _
                    AddressOf Me.ToolStripMenuItem_Click)
                cm.Name = command.Name
                cm.Tag = command
                cm.ToolTipText = command.Description
                parentMenu.DropDownItems.Add(cm)
            Catch ex As Exception

            End Try
        Next

        ' 追加ボタンメニュー並び替え
        Plugin.PluginHelper.SortToolStripMenuItem(rootContextMenu)
        Plugin.PluginHelper.SetMnemonicMenu(rootContextMenu)

        '  追加 > プラグイン メニューのリストの作成
        Dim pluginsMenu As New List(Of ToolStripMenuItem)
        ' Top-level entries are copied into a list, the temporary root is emptied, and only then
        ' are they moved into the context menu, so the root's collection is not changed while it
        ' is being enumerated; the root itself is never shown.
        For Each cm As ToolStripMenuItem In rootContextMenu.DropDownItems
            pluginsMenu.Add(cm)
        Next
        rootContextMenu.DropDownItems.Clear()
        Me.CommandContextMenu.Items.AddRange(pluginsMenu.ToArray)
    End Sub

    ''' <summary>
    ''' Disables one plugin entry, found by name inside the ワンタッチ キーボード category submenu of the
    ''' Add/Edit context menu.
    ''' </summary>
    Public Sub DisableMenu(ByVal name As String)
        Dim mitem = Plugin.PluginHelper.GetMenu(Me.CommandContextMenu, _
                              "ワンタッチ キーボード", name)
        mitem.Enabled = False
    End Sub

    ''' <summary>
    ''' Focus goes to the Add button when nothing is selected, to the editor when one exists and the
    ''' panel holds a control, and otherwise to the list.
    ''' </summary>
    Public Sub FocusParameterControl()

        If Me.lvwCommand.SelectedItems.Count = 0 Then
            Call Me.btnCommandAdd.Focus()
            Return
        End If

        Dim cItem As CommandItem = _
            DirectCast(Me.lvwCommand.SelectedItems(0).Tag, CommandItem)

        ' Only checks that the panel is non-empty, not that it holds this item's editor.
        If cItem.ParameterControl IsNot Nothing AndAlso _
            Me.pnlContentParameter.Controls.Count > 0 Then
            Call cItem.ParameterControl.Focus()
        Else
            Call Me.lvwCommand.Focus()
        End If


    End Sub

    ''' <summary>
    ''' CommandSettingsを更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateCommand()

        ' The list is rebuilt from the rows in their current order, so reordering with Up/Down is
        ' reflected. Each entry is the row's Source object, not a copy made here.
        Me.CommandSettings.Clear()
        Dim ci As CommandItem
        For Each item As ListViewItem In Me.lvwCommand.Items
            ci = DirectCast(item.Tag, CommandItem)
            If ci.ParameterControl IsNot Nothing Then

                ' Only items with an editor get their Parameter refreshed; items without one keep
                ' the Parameter they already had.
                ci.Source.Parameter = ci.ParameterControl.Parameter

                ' Exact type comparison, so a subclass of either control does not match.
                ' BookmarkParameter is copied only for these two editor types.
                If ci.ParameterControl.GetType Is GetType(Plugin.BookmarkMenuParameterControl) Then
                    Dim bmContextMenu As Plugin.BookmarkMenuParameterControl = DirectCast(ci.ParameterControl, Plugin.BookmarkMenuParameterControl)
                    ci.Source.BookmarkParameter = bmContextMenu.BookmarkParameter
                ElseIf ci.ParameterControl.GetType Is GetType(Plugin.MultiCommandParameterControl) Then
                    ci.Source.BookmarkParameter = DirectCast(ci.ParameterControl, Plugin.MultiCommandParameterControl).BookmarkParameter
                End If


            End If


            Call Me.CommandSettings.Add(ci.Source)
        Next

    End Sub

    ''' <summary>ValidateMessageを返す</summary>
    Public Function ValidateMessage() As String
        Dim sb As New System.Text.StringBuilder()

        Dim ci As CommandItem
        ' An empty list returns this single message and skips every per-command check.
        If Me.lvwCommand.Items.Count = 0 Then
            sb.AppendLine("・コマンドを一つ以上追加します。")
            Return sb.ToString
        End If
        For Each item As ListViewItem In Me.lvwCommand.Items
            ci = DirectCast(item.Tag, CommandItem)
            If ci.ParameterControl Is Nothing Then
                Continue For
            ElseIf Not ci.ParameterControl.IsHandleCreated Then
                Continue For
            End If

            ' UpdateParameter runs first so that ValidateMessage reflects the editor's current
            ' input.
            ci.ParameterControl.UpdateParameter()
            Dim msg As String = ci.ParameterControl.ValidateMessage
            If msg <> String.Empty Then
                ' A multi-line message is split on CRLF. The first line is prefixed with the
                ' command name and the rest are indented: "A\r\nB" from command X gives "[X]
                ' コマンドの、A" then "  B". When every editor passes, an empty string is returned.
                Dim msgs() As String = msg.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                For i As Integer = 0 To msgs.Length - 1
                    If i = 0 Then
                        sb.AppendLine(String.Format("[{0}] コマンドの、{1}", ci.Source.Command.Name, msgs(i)))
                    Else
                        sb.AppendLine(String.Format("  {0}", msgs(i)))
                    End If
                Next
            End If


        Next

        Return sb.ToString
    End Function

    ''' <summary>Commandを追加する</summary>
    Private Sub AddCommand(ByVal cs As CommandSetting)

        ' Each new CommandItem's editor gets the Leave handler so edits reach Source. The row is
        ' appended at the end, and the selection is left unchanged.
        Dim ci As New CommandItem(cs)
        If ci.ParameterControl IsNot Nothing Then
            AddHandler ci.ParameterControl.Leave, _
                AddressOf Me.ParameterControl_Leave
        End If

        ' Creates a one-column row with placeholder text. With UseItemStyleForSubItems False, the
        ' colour set below applies per sub-item.
        Dim lvi As New ListViewItem(New String() {""})
        lvi.UseItemStyleForSubItems = False
        For Each si As ListViewItem.ListViewSubItem In lvi.SubItems
            si.ForeColor = SystemColors.ControlText
        Next

        ' Text and Tag are set through the same helper used by EditCommand and
        ' ParameterControl_Leave, which keeps the display and the Tag in step.
        Call SetCommandToListViewItem(ci, lvi)

        Call Me.lvwCommand.Items.Add(lvi)
    End Sub

    ''' <summary>Commandを更新する</summary>
    Private Sub EditCommand(ByVal index As Integer, ByVal cs As CommandSetting)

        ' Replaces the CommandItem of an existing row in place. The old editor is unhooked and
        ' disposed before the new item is built; the row keeps its position, and the caller
        ' reselects it so the panel gets the new editor.
        Dim oldCi As CommandItem = DirectCast(Me.lvwCommand.Items(index).Tag, CommandItem)
        If oldCi.ParameterControl IsNot Nothing Then
            RemoveHandler oldCi.ParameterControl.Leave, _
                AddressOf Me.ParameterControl_Leave
            oldCi.ParameterControl.Dispose()
        End If


        Dim ci As New CommandItem(cs)
        If ci.ParameterControl IsNot Nothing Then
            AddHandler ci.ParameterControl.Leave, _
                AddressOf Me.ParameterControl_Leave
        End If

        Call SetCommandToListViewItem(ci, Me.lvwCommand.Items(index))

    End Sub
    ''' <summary>コマンドをリストビューアイテムにセットする</summary>
    Private Sub SetCommandToListViewItem(ByVal command As CommandItem, ByVal item As ListViewItem)

        ' Row text comes from the item's Display. Tag holds the CommandItem that every handler
        ' casts back.
        item.SubItems(0).Text = command.Display
        item.Tag = command

    End Sub
    ''' <summary>
    ''' Unlike SelectListViewItem, this does not guard the Clear; the Up/Down callers set
    ''' paramUpdating around it themselves.
    ''' </summary>
    Private Sub SelectCommandListViewItem(ByVal index As Integer)
        Me.lvwCommand.SelectedIndices.Clear()
        Me.lvwCommand.SelectedIndices.Add(index)
    End Sub
    ''' <summary>
    ''' Commandを削除する
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub DeleteCommand(ByVal index As Integer)
        ' The editor is unhooked and disposed before its row is removed.
        Dim ci As CommandItem = DirectCast(Me.lvwCommand.Items(index).Tag, CommandItem)
        If ci.ParameterControl IsNot Nothing Then
            RemoveHandler ci.ParameterControl.Leave, _
            AddressOf Me.ParameterControl_Leave
            ci.ParameterControl.Dispose()
        End If
        Call Me.lvwCommand.Items.RemoveAt(index)

        ' After removal the same index selects the next row; if the last row was removed, the new
        ' last row is selected. With 3 rows, deleting index 2 leaves 2 rows and selects index 1,
        ' and deleting index 0 selects index 0, the former second row. An emptied list leaves
        ' nothing selected.
        If Me.lvwCommand.Items.Count >= index + 1 Then
            Call Me.SelectListViewItem(index)

        ElseIf Me.lvwCommand.Items.Count > 0 Then
            Call Me.SelectListViewItem(index - 1)
        End If
    End Sub

    ''' <summary>
    ''' ListViewItemの選択を変更する
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub SelectListViewItem(ByVal index As Integer)
        ' paramUpdating is True only around Clear, so the momentary empty selection keeps the
        ' buttons and the panel. The Add then raises SelectedIndexChanged normally, which hosts
        ' the new row's editor.
        Me.paramUpdating = True
        Me.lvwCommand.SelectedIndices.Clear()
        Me.paramUpdating = False
        Me.lvwCommand.SelectedIndices.Add(index)
    End Sub

    Private Sub CommandEditControl_Load(ByVal sender As Object, _
                      ByVal e As System.EventArgs) Handles Me.Load

        ' On Windows XP the ListView's own font is enlarged to 13 points. The list uses that font
        ' for its row layout, while row text is drawn with listViewFont.
        If App.RunningWindowsXP Then
            Me.lvwCommand.Font = New Font(Me.lvwCommand.Font.Name, _
                13, FontStyle.Regular, GraphicsUnit.Point)
        End If

        Me.listViewFont = New Font(Me.lvwCommand.Font.Name, _
                9, FontStyle.Regular, GraphicsUnit.Point)

        ' Rows are rebuilt from CommandSettings. Selecting the first row raises
        ' SelectedIndexChanged, which shows its editor.
        Me.lvwCommand.Items.Clear()

        '  コマンド一覧の表示
        If Me.CommandSettings IsNot Nothing Then
            For Each command As CommandSetting In Me.CommandSettings
                Call AddCommand(command)
            Next
            If Me.lvwCommand.Items.Count > 0 Then
                Call Me.lvwCommand.SelectedIndices.Add(0)
            End If
        End If

        ' Column tracking is enabled only after the rows are filled, and the width is then applied
        ' once directly.
        allowColumnWidthChange = True

        Call Me.AnchorCommandColumn()

    End Sub

    ''' <summary>
    ''' ListViewにドロップされたイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lvwCommand_DragDrop(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwCommand.DragDrop



        '  コマンド一覧からコマンドがドロップされた場合
        If e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then

            ' ドロップされたコマンドを追加
            Dim dropCommandList As List(Of CommandSetting) = _
                DirectCast(e.Data.GetData(GetType(List(Of CommandSetting))), List(Of CommandSetting))
            ' A missing or empty dropped list adds nothing.
            If dropCommandList Is Nothing Then Return
            If dropCommandList.Count = 0 Then Return
            For Each c In dropCommandList
                Me.AddCommand(c)
            Next

            '  ファイルがドロップされた場合
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' ドロップされたファイルでファイルディレクトリ実行コマンドを作成
            Dim f() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            ' Each dropped path becomes a command that starts that file or directory.
            For Each path In f
                Call Me.AddCommand(Plugin.CommandSettingFactory.CreateFileNameStartCommand(path))
            Next

            '  テキストがドロップされた場合
        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) Then

            ' テキストを行に分割
            Dim unicodeText As String = _
               CStr(e.Data.GetData(DataFormats.UnicodeText, False))
            ' Splits on CRLF only and drops empty lines: "a\r\n\r\nb" gives "a" and "b", while
            ' lines separated by LF alone stay as one line.
            Dim dd() As String = _
                unicodeText.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim commands = TextDropSelector.GetTextDropCommands
            ' テキストドロップコマンドが１つの場合は選択メニューを表示しない
            If commands.Count = 1 Then
                For Each line In dd
                    Call Me.AddCommand( _
                        TextDropSelector.CreateTextDropCommandSetting( _
                            TextDropSelector.KeyClipboardPaste, line))
                Next
                Return
            End If
            ' 選択メニューを表示
            Me.textSelector = New TextDropSelector(Of KeySet)(dd, _
                Me, Me.PointToClient(New Point(e.X, e.Y)))
            Me.textSelector.Show()

            '  シェル項目がドロップされた場合
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then
            ' The same stream is read twice, once for the shell items and once for their names, so
            ' it is rewound in between.
            Dim m As System.IO.MemoryStream = _
                 DirectCast(e.Data.GetData("Shell IDList Array", False), System.IO.MemoryStream)
            Dim items As List(Of ShellItem) = Nothing
            Try

                items = _
                    Runtime.InteropServices.ShellItem.CreateShellItems(m)
                m.Seek(0, System.IO.SeekOrigin.Begin)
                Dim names As List(Of String) = _
                    Runtime.InteropServices.ShellItem.ToShellItemDrop(m)
                ' names(i) is paired with items(i) by index. Items whose path exists on disk
                ' become ordinary file commands, and other items are built from the shell item and
                ' its name.
                For i As Integer = 0 To items.Count - 1
                    Dim shItem As ShellItem = items(i)
                    If System.IO.File.Exists(shItem.Path) OrElse _
                        System.IO.Directory.Exists(shItem.Path) Then
                        Call Me.AddCommand( _
                            Plugin.CommandSettingFactory.CreateFileNameStartCommand( _
                                shItem.Path))
                    Else
                        Call Me.AddCommand( _
                            Plugin.CommandSettingFactory.CreateFileNameStartCommand( _
                                shItem, _
                                names(i)))
                    End If
                Next
            Catch ex As Exception

            Finally
                ' Every created shell item is disposed whether or not adding succeeded. An
                ' exception stops the loop, so commands added before it stay in the list.
                If items IsNot Nothing Then
                    For Each item In items
                        item.Dispose()
                    Next
                End If
            End Try


        End If

    End Sub
    ''' <summary>
    ''' Adds each dropped line with the key chosen in the menu.
    ''' </summary>
    Private Sub SelectCommandDrop_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles textSelector.CommandSelected

        For Each line In Me.textSelector.DragData
            Call Me.AddCommand( _
                TextDropSelector.CreateTextDropCommandSetting(e.Key, line))
        Next
    End Sub
    ''' <summary>
    ''' Clearing the reference means the next text drop creates a fresh selector.
    ''' </summary>
    Private Sub SelectCommandDrop_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles textSelector.Closed
        Me.textSelector = Nothing
    End Sub

    ''' <summary>
    ''' ListView上にマウスカーソルが表示されたイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lvwCommand_DragEnter(ByVal sender As Object, _
                     ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwCommand.DragEnter

        '  コマンド一覧からコマンドがドロップされた場合
        If e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then
            ' ドロップ許可
            e.Effect = DragDropEffects.Copy
            '  ファイルがドロップされた場合
        ElseIf e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Formats are tested in the same order as in DragDrop, so data offering both a file
            ' list and shell items is handled as files in both places. Each format is accepted
            ' only when its selector's flag allows it; files and shell items use Link, while
            ' command lists and text use Copy.
            If FileDropSelector.IsFileDrop Then
                ' ドロップ許可
                e.Effect = DragDropEffects.Link
            Else
                e.Effect = DragDropEffects.None
            End If
            '  テキストがドロップされた場合
        ElseIf e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            If TextDropSelector.IsTextDrop Then
                ' ドロップ許可
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then
            If ShellDropSelector.IsDrop Then
                ' ドロップ許可
                e.Effect = DragDropEffects.Link
            Else
                e.Effect = DragDropEffects.None
            End If
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    ''' <summary>
    ''' ListViewItemが描画されるイベント
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lvwCommand_DrawSubItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles lvwCommand.DrawSubItem

        ' No row index, nothing to draw.
        If e.ItemIndex = -1 Then Return

        Dim sd = DirectCast(sender, ListView)
        ' Only column 0 is painted; the background, icon and text all come from the two helpers.
        If e.ColumnIndex = 0 Then
            Dim cItem As CommandItem = _
                DirectCast(Me.lvwCommand.Items(e.ItemIndex).Tag, CommandItem)
            ' Rows whose Tag holds no CommandItem are left unpainted.
            If cItem Is Nothing Then Return
            Call Me.DrawBackground(sd, e)
            Call Me.DrawSubItemCommand(sd, e, cItem)

        End If

    End Sub
    ''' <summary>
    ''' While the control is disabled, neither the highlight nor the focus rectangle is drawn.
    ''' </summary>
    Private Sub DrawBackground(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        If Not Me.Enabled Then Return


        ' The rectangle spans the whole column from x = 1, independent of the sub-item bounds.
        Dim r As New Rectangle(1, e.Bounds.Y, Me.CommandColumn.Width - 1, e.Bounds.Height)
        If sender.SelectedIndices.Contains(e.ItemIndex) Then

            ' 背景色本番
            Using brush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(brush, r)
            End Using

        End If
        ' The dotted rectangle is drawn only when the list has focus and this row is its focused
        ' item. It is shrunk by 1 because DrawRectangle covers one pixel more than its width and
        ' height.
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then

            ' フォーカス枠
            Using penS As New Pen(Color.Black)
                penS.DashStyle = Drawing2D.DashStyle.Dot
                r = New Rectangle(r.X, r.Y, _
                  r.Width - 1, _
                  r.Height - 1)

                e.Graphics.DrawRectangle(penS, r)
            End Using
        End If
    End Sub


    ''' <summary>
    ''' The icon is drawn only for enabled settings, at 16x16 from (X+4, Y+1). Text starts at X+23,
    ''' so a row 200 wide at X = 0 gets a text rectangle 175 wide.
    ''' </summary>
    Private Sub DrawSubItemCommand(ByVal sender As ListView, _
                                   ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs, _
                                   ByVal item As CommandItem)
        Dim cs As CommandSetting = item.Source
        If cs.Enabled Then

            Dim i As Image = cs.Command.Image(cs.Parameter)

            ' イメージが存在する場合
            If i IsNot Nothing Then
                e.Graphics.DrawImage(i, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
            End If
        End If


        ' Text colour is GrayText when the control is disabled, HighlightText on a selected row,
        ' and ControlText otherwise. EndEllipsis cuts long text to fit the rectangle.
        Dim r As New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)
        If Not Me.Enabled Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, _
             Me.listViewFont, _
             r, _
             SystemColors.GrayText, _
             TextFormatFlags.EndEllipsis)
        ElseIf sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                r, _
                SystemColors.HighlightText, _
                TextFormatFlags.EndEllipsis)

        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                r, _
                SystemColors.ControlText, _
                TextFormatFlags.EndEllipsis)
        End If


    End Sub

    ''' <summary>
    ''' 何かキーが押された
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub lvwCommand_KeyDown(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.KeyEventArgs) _
                                   Handles lvwCommand.KeyDown
        ' Delete removes the first selected row; with no selection it does nothing.
        If e.KeyCode = Keys.Delete Then

            If lvwCommand.SelectedIndices.Count = 0 Then Return
            Call DeleteCommand(lvwCommand.SelectedIndices(0))

        End If
    End Sub

    ''' <summary>
    ''' SelectedIndexが変更されたイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvwCommand_SelectedIndexChanged(ByVal sender As Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles lvwCommand.SelectedIndexChanged
        ' なにも選択されていない場合

        If lvwCommand.SelectedItems.Count = 0 Then
            ' A transient empty selection marked by paramUpdating leaves the buttons and the panel
            ' as they are.
            If Me.paramUpdating Then Return

            '  ボタンを無効
            Me.btnCommandUp.Enabled = False
            Me.btnCommandDown.Enabled = False
            Me.btnCommandEdit.Enabled = False
            Me.btnCommandDelete.Enabled = False

            Me.pnlContentParameter.Controls.Clear()

            Return
        End If

        ' Up is disabled on the first row and Down on the last. With 3 rows and index 2 selected,
        ' Up is enabled and Down disabled; a single row disables both.
        Me.btnCommandUp.Enabled = (Me.lvwCommand.SelectedIndices(0) <> 0)
        Me.btnCommandDown.Enabled = (Me.lvwCommand.SelectedIndices(0) <> Me.lvwCommand.Items.Count - 1)


        Dim ci As CommandItem = _
            DirectCast(Me.lvwCommand.SelectedItems(0).Tag, CommandItem)

        ' If the panel already hosts this item's editor, the handler returns before touching
        ' Edit/Delete or the panel. This is the path taken after Up/Down, where the same item
        ' stays selected.
        If ci.ParameterControl IsNot Nothing AndAlso _
            Me.pnlContentParameter.Controls.Count > 0 AndAlso _
            ci.ParameterControl Is Me.pnlContentParameter.Controls(0) Then

            Return
        End If


        Me.btnCommandEdit.Enabled = True
        Me.btnCommandDelete.Enabled = True

        ' The panel is emptied before the new editor is added. A command without an editor leaves
        ' it empty while Edit and Delete stay enabled.
        Me.pnlContentParameter.Controls.Clear()

        If ci.ParameterControl Is Nothing Then Return

        Me.pnlContentParameter.Controls.Add(ci.ParameterControl)
        ci.ParameterControl.Location = New Point(0, 0)
        ci.ParameterControl.Dock = DockStyle.Fill


    End Sub
    ''' <summary>
    ''' The resize is posted with BeginInvoke, so it runs after the current event handling, when
    ''' ClientSize reflects the new size.
    ''' </summary>
    Private Sub lvwCommand_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles lvwCommand.SizeChanged

        If Me.allowColumnWidthChange Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.AnchorCommandColumn))
        End If

    End Sub
    Private Sub AnchorCommandColumn()
        ' A client width of 300 gives a column 298 wide.
        Me.CommandColumn.Width = Me.lvwCommand.ClientSize.Width - 2
    End Sub

    ''' <summary>
    ''' Works on the selected row's item rather than on sender. It pushes the editor's values into
    ''' Source and refreshes the row text, and Invalidate repaints the icon, which is drawn from the
    ''' setting's Parameter.
    ''' </summary>
    Private Sub ParameterControl_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' リストが選択されていない場合

        If lvwCommand.SelectedIndices.Count = 0 Then Return

        Dim ci As CommandItem = _
            DirectCast(Me.lvwCommand.SelectedItems(0).Tag, CommandItem)

        '  選択されているコマンドの情報を更新する
        If ci.ParameterControl Is Nothing Then Return
        Call ci.ParameterControl.UpdateParameter()
        ci.Source.Parameter = ci.ParameterControl.Parameter

        ' リストの表示を更新する
        Dim linkItem As ListViewItem = Me.lvwCommand.Items(Me.lvwCommand.SelectedIndices(0))
        Call Me.SetCommandToListViewItem(ci, linkItem)
        Me.lvwCommand.Invalidate()
    End Sub

    ''' <summary>
    ''' Expects a selected row that is not the first; the button is disabled otherwise. Removing the
    ''' row above and reinserting it at the selected index moves the selection up: with index 2
    ''' selected, the row at 1 is removed, the selected row drops to 1, and the removed row goes
    ''' back in at 2.
    ''' </summary>
    Private Sub btnCommandUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommandUp.Click
        Dim selectedIndex As Integer = lvwCommand.SelectedIndices(0)
        Dim selectedItem As ListViewItem = lvwCommand.Items(selectedIndex)
        selectedItem.Focused = True
        Dim upItem As ListViewItem = lvwCommand.Items(selectedIndex - 1)
        Using u As New UpdateBlock(lvwCommand)
            lvwCommand.Items.Remove(upItem)
            lvwCommand.Items.Insert(selectedIndex, upItem)
            Me.paramUpdating = True
            Call SelectCommandListViewItem(selectedIndex - 1)
            Me.paramUpdating = False
        End Using
    End Sub
    ''' <summary>
    ''' While True, SelectedIndexChanged ignores an empty selection instead of disabling the buttons
    ''' and clearing the panel.
    ''' </summary>
    Private paramUpdating As Boolean = False
    ''' <summary>
    ''' Mirror of Up: with index 1 selected, the row at 2 is removed and reinserted at 1, leaving
    ''' the selected row at 2, which is then reselected.
    ''' </summary>
    Private Sub btnCommandDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommandDown.Click
        Dim selectedIndex As Integer = lvwCommand.SelectedIndices(0)
        Dim selectedItem As ListViewItem = lvwCommand.Items(selectedIndex)
        selectedItem.Focused = True
        Dim downItem As ListViewItem = lvwCommand.Items(selectedIndex + 1)
        Using u As New UpdateBlock(lvwCommand)
            lvwCommand.Items.Remove(downItem)
            lvwCommand.Items.Insert(selectedIndex, downItem)
            Me.paramUpdating = True
            Call SelectCommandListViewItem(selectedIndex + 1)
            Me.paramUpdating = False
        End Using
    End Sub
    ''' <summary>
    ''' An already visible form is closed, and GetInstance is called again, so cea refers to what it
    ''' returns after the close.
    ''' </summary>
    Private Sub btnEasyAddCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEasyAddCommand.Click

        Dim cea As EasyAddCommandForm = EasyAddCommandForm.GetInstance
        If cea.Visible Then
            cea.Close()
            cea = EasyAddCommandForm.GetInstance
        End If

        ' The form is made TopMost when the keyboard is shown and pinned, or when any open
        ' GadgetEditForm has a TopMost owner, so it is not covered by them.
        Dim kf As KeyboardForm = KeyboardForm.GetInstance
        If kf.Visible AndAlso kf.PinPush Then
            cea.TopMost = True
        End If
        For Each gef As GadgetEditForm In My.Application.OpenForms.OfType(Of GadgetEditForm)()
            If gef.Owner IsNot Nothing AndAlso gef.Owner.TopMost Then
                cea.TopMost = True
            End If
        Next

        cea.Show()
        cea.BringToFront()
    End Sub
    Private Sub btnCommandAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommandAdd.Click

        ' Tag records which button opened the menu; ToolStripMenuItem_Click compares it to choose
        ' between adding and replacing. Items(0).Select highlights the first entry for keyboard
        ' use.
        Me.CommandContextMenu.Tag = Me.btnCommandAdd
        Me.CommandContextMenu.Show(Me.btnCommandAdd, 0, Me.btnCommandAdd.Height)
        Me.CommandContextMenu.Items(0).Select()

    End Sub

    Private Sub btnCommandEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommandEdit.Click

        Me.CommandContextMenu.Tag = Me.btnCommandEdit
        Me.CommandContextMenu.Show(Me.btnCommandEdit, 0, Me.btnCommandEdit.Height)
        Me.CommandContextMenu.Items(0).Select()

    End Sub
    Private Sub CommandContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CommandContextMenu.Opening


        ContextMenuStripExtention.AllowScreenArea(Me.CommandContextMenu)


    End Sub
    Private Sub ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim tsm As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim c As Plugin.CommandBase = DirectCast(tsm.Tag, Plugin.CommandBase)

        ' コマンドを生成
        Dim cs As New CommandSetting()
        ' The new setting is enabled and starts with an empty parameter dictionary.
        cs.Command = c
        cs.ClassFullName = c.GetType.FullName
        cs.Enabled = True
        cs.Parameter = New Dictionary(Of String, String)
        cs.CommandName = c.Name '  互換性のためのプロパティ

        Dim index As Integer = -1
        '選択Itemインデックスの生成
        If Me.CommandContextMenu.Tag Is Me.btnCommandAdd Then
            ' 追加
            Call Me.AddCommand(cs)
            ' After appending, the selection is cleared under the paramUpdating guard, and the new
            ' last row becomes the target index.
            Me.paramUpdating = True
            Me.lvwCommand.SelectedIndices.Clear()
            Me.paramUpdating = False
            index = Me.lvwCommand.Items.Count - 1
        Else
            ' 更新
            index = Me.lvwCommand.SelectedIndices(0)
            ' Editing replaces the selected row in place, so the index stays the same.
            Call Me.EditCommand(index, cs)
        End If

        ' 選択されたItemを取得するCommandItemを取得
        Dim ci As CommandItem = _
            DirectCast(Me.lvwCommand.Items(index).Tag, CommandItem)

        ' パラメーターが更新されるならパラメーターサイズ分フォームサイズを拡大
        If ci.ParameterControl IsNot Nothing Then
            ' The parent form grows by however much the editor exceeds the panel in each
            ' dimension; an editor 250 high in a 200-high panel adds 50. The form never shrinks
            ' here.
            Dim diffHeight As Integer = ci.ParameterControl.Height - pnlContentParameter.Height
            Dim diffWidth As Integer = ci.ParameterControl.Width - pnlContentParameter.Width
            If diffHeight > 0 Then
                Dim form As Form = Me.ParentForm
                form.Height += diffHeight
            End If
            If diffWidth > 0 Then
                Dim form As Form = Me.ParentForm
                form.Width += diffWidth
            End If

        End If

        ' 作成されたコマンドを選択
        Call SelectListViewItem(index)

        ' パラメータが入力できるならフォーカスを与える
        If ci.ParameterControl IsNot Nothing Then Call ci.ParameterControl.Focus()

    End Sub


    ''' <summary>
    ''' Deletes the first selected row. Focus returns to the Delete button only if it is still
    ''' enabled, which is the case when another row was selected after the removal.
    ''' </summary>
    Private Sub btnCommandDelete_Click(ByVal sender As System.Object, _
                            ByVal e As System.EventArgs) Handles btnCommandDelete.Click
        DeleteCommand(lvwCommand.SelectedIndices(0))

        If Me.btnCommandDelete.Enabled = True Then
            Me.btnCommandDelete.Focus()
        End If

    End Sub


End Class
