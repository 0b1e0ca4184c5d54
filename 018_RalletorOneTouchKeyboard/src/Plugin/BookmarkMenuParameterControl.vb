' Edits the settings of a bookmark menu: a name and icon color kept in the inherited Parameter
' dictionary, and an ordered list of categories kept in BookmarkParameter, each category holding
' an ordered list of CommandSetting entries. Two owner-drawn list views mirror that data index for
' index: lvwCategory rows match BookmarkParameter entries, and lvwCommand rows match the command
' list of the selected category, reached through currentParam. Every add, move, edit or delete
' changes the view row and the list entry at the same index together, so the two stay aligned.
' Load fills both views and builds the add-command menu from the plugin commands, and
' UpdateParameter writes the name and icon color back. The first category is the root, which the
' UI never lets the user rename, move or delete.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms
Imports System.Linq

Namespace Plugin
Public Class BookmarkMenuParameterControl
    ''' <summary>
    ''' The selected category's pair from BookmarkParameter. The pair is a value copy, but its Value
    ''' is the same List object as in BookmarkParameter, so adding to, removing from or swapping in
    ''' currentParam.Value changes the stored category in place.
    ''' </summary>
    Dim currentParam As KeyValuePair(Of String, List(Of CommandSetting))

    ''' <summary>
    ''' 9-point font used for all owner-drawn text in both list views and the icon color combo box,
    ''' so the drawn text does not follow the 13-point list view font set on Windows XP.
    ''' </summary>
    Private listViewFont As Font

    ''' <summary>
    ''' Stays False until Load has filled the views, so size events raised earlier do not resize the
    ''' columns.
    ''' </summary>
    Private allowColumnWidthChange As Boolean

    ''' <summary>
    ''' Popup shown after a multi-line text drop when more than one text-drop command is available.
    ''' It is kept in a WithEvents field so its selection and close events reach this control.
    ''' </summary>
    Private WithEvents textSelector As TextDropSelector(Of KeySet)

    ''' <summary>
    ''' Categories in display order, one per lvwCategory row. Entry 0 is the root category.
    ''' </summary>
    Public Property BookmarkParameter As List(Of KeyValuePair(Of String, List(Of CommandSetting)))

    Public Overrides Sub UpdateParameter()
        ' An empty name removes the key rather than storing an empty string, so Load later falls
        ' back to an empty text box either way.
        If txtName.Text = String.Empty Then
            Me.Parameter.Remove(BookmarkMenuParameterKey.Name)
        Else
            Me.Parameter(BookmarkMenuParameterKey.Name) = txtName.Text
        End If
        ' The icon color is stored as the combo box index in text form, which Load parses back
        ' with Int32.Parse.
        Me.Parameter(BookmarkMenuParameterKey.IconColor) = cmbIconColor.SelectedIndex.ToString()
        Me.BookmarkParameter = Me.BookmarkParameter
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Enables the category buttons for the current selection. With nothing selected or the root at
    ''' index 0 selected, all four buttons are disabled, which protects the root.
    ''' </summary>
    Private Sub UpdateCategoryState()
        If lvwCategory.SelectedIndices.Count = 0 OrElse lvwCategory.SelectedIndices(0) = 0 Then
            btnCategoryUp.Enabled = False
            btnCategoryDown.Enabled = False
            btnCategoryEdit.Enabled = False
            btnCategoryDelete.Enabled = False
            Return
        End If
        ' Up is disabled at index 1 so no category can swap above the root at index 0.
        btnCategoryUp.Enabled = (lvwCategory.SelectedIndices(0) <> 1)
        btnCategoryDown.Enabled = (lvwCategory.SelectedIndices(0) <> lvwCategory.Items.Count - 1)
        btnCategoryEdit.Enabled = True
        btnCategoryDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' Appends a category to the view and to BookmarkParameter in the same order, so their indices
    ''' match. A name already used as an item key is ignored. The key lookup ignores case, so "Work"
    ''' is rejected when "work" exists. The new row is not selected, so currentParam does not
    ''' change.
    ''' </summary>
    Private Sub AddCategory(ByVal category As String)
        If lvwCategory.Items.ContainsKey(category) Then
            Return
        End If
        Dim item = New ListViewItem(New String() {""})
        item.Name = category
        item.SubItems(0).Text = category
        item.UseItemStyleForSubItems = False
        Dim lvwSubItem As ListViewItem.ListViewSubItem
        For Each lvwSubItem In item.SubItems
            lvwSubItem.ForeColor = SystemColors.ControlText
        Next
        lvwCategory.Items.Add(item)
        ' Each new category starts with its own empty command list.
        Me.BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))(category, New List(Of CommandSetting)()))
        UpdateCategoryState()
    End Sub

    ''' <summary>
    ''' Renames the selected category through an input dialog. Only called when a non-root category
    ''' is selected, because both callers check this.
    ''' </summary>
    Private Sub ShowCategoryEditForm()
        Dim oldCategory = lvwCategory.Items(lvwCategory.SelectedIndices(0)).Text
        Using form = New InputBox()
            form.InputValue = oldCategory
            Dim result = form.ShowDialog(Me, "カテゴリーを編集")
            If result = DialogResult.Cancel Then
                Return
            End If
            ' A new name matching a different existing category leaves the selected category as it
            ' is, as AddCategory ignores a duplicate. The key lookup ignores case, so a change of
            ' letter case alone still renames.
            If lvwCategory.Items.ContainsKey(form.InputValue) Then
                If String.Compare(form.InputValue, oldCategory, True) <> 0 Then
                    Return
                End If
            End If
            lvwCategory.Items(lvwCategory.SelectedIndices(0)).Text = form.InputValue
            lvwCategory.Items(lvwCategory.SelectedIndices(0)).Name = form.InputValue
            ' KeyValuePair is immutable, so the entry is replaced by a new pair with the new key
            ' and the same command list object, which keeps the commands. currentParam is then
            ' refreshed so that its Key matches the new name.
            Me.BookmarkParameter(lvwCategory.SelectedIndices(0)) = New KeyValuePair(Of String, List(Of CommandSetting))(form.InputValue, currentParam.Value)
            currentParam = Me.BookmarkParameter(lvwCategory.SelectedIndices(0))
        End Using
    End Sub

    ''' <summary>
    ''' Asks for confirmation, using the parent form's title as the caption, before removing the
    ''' selected category and all its commands.
    ''' </summary>
    Private Sub DeleteCategory()
        Dim category = lvwCategory.Items(lvwCategory.SelectedIndices(0)).Text
        Dim message = String.Format("{0} を削除しますか？", category)
        Dim result = MessageBox.Show(Me, message, Me.ParentForm.Text, MessageBoxButtons.OKCancel)
        If result = DialogResult.Cancel Then
            Return
        End If
        DeleteCategoryCore(lvwCategory.SelectedIndices(0))
    End Sub

    ''' <summary>
    ''' Removes the row and the list entry at the same index, then selects the row that took its
    ''' place, or the previous row when the last row was removed. For example, deleting index 2 of 3
    ''' leaves a count of 2, so 2 &gt;= 3 fails and index 1 is selected. Deleting index 1 of 3
    ''' selects the new index 1.
    ''' </summary>
    Private Sub DeleteCategoryCore(ByVal index As Integer)
        lvwCategory.Items.RemoveAt(index)
        Me.BookmarkParameter.RemoveAt(index)
        If lvwCategory.Items.Count >= index + 1 Then
            ' Selecting a row raises SelectedIndexChanged, which refreshes the buttons and
            ' currentParam. That is why the early returns skip the calls at the end.
            SelectCategoryListViewItem(index)
            Return
        End If
        If lvwCategory.Items.Count > 0 Then
            SelectCategoryListViewItem(index - 1)
            Return
        End If
        ' Reached only when no rows remain. Nothing gets selected then, so the buttons and command
        ' list must be reset here directly.
        UpdateCategoryState()
        ChangeCurrentCategory()
    End Sub

    ''' <summary>
    ''' Points currentParam at the selected category and rebuilds lvwCommand from its list, then
    ''' selects the first command.
    ''' </summary>
    Private Sub ChangeCurrentCategory()
        If lvwCategory.SelectedIndices.Count = 0 Then
            ' With no selection currentParam becomes an empty pair whose Key and Value are
            ' Nothing.
            currentParam = New KeyValuePair(Of String, List(Of CommandSetting))
        Else
            currentParam = Me.BookmarkParameter(lvwCategory.SelectedIndices(0))
        End If
        If lvwCategory.SelectedIndices.Count = 0 Then
            lvwCommand.SelectedIndices.Clear()
            lvwCommand.Items.Clear()
            Return
        End If
        Using block = New UpdateBlock(lvwCommand)
            lvwCommand.Items.Clear()
            Dim cs As CommandSetting
            For Each cs In currentParam.Value
                ' AddCommand only adds a view row. The commands are already in currentParam.Value,
                ' so AddCommandWithParam would add them a second time.
                AddCommand(cs)
            Next
        End Using
        If lvwCommand.Items.Count > 0 Then
            SelectCommandListViewItem(0)
        Else
            ' An empty category raises no selection change, so the command buttons are refreshed
            ' here instead.
            UpdateCommandState()
        End If
    End Sub

    ''' <summary>
    ''' Clearing first keeps a single selection. Adding the index raises SelectedIndexChanged, which
    ''' drives the state updates.
    ''' </summary>
    Private Sub SelectCategoryListViewItem(ByVal index As Integer)
        lvwCategory.SelectedIndices.Clear()
        lvwCategory.SelectedIndices.Add(index)
    End Sub

    ''' <summary>
    ''' Enables the command buttons for the current selection. Up and Down are disabled at the ends
    ''' of the list. Edit is enabled only when the command's CommandItem has a parameter control,
    ''' the same test the double-click handler uses.
    ''' </summary>
    Private Sub UpdateCommandState()
        If lvwCommand.SelectedIndices.Count = 0 Then
            btnCommandUp.Enabled = False
            btnCommandDown.Enabled = False
            btnCommandEdit.Enabled = False
            btnCommandDelete.Enabled = False
            Return
        End If
        btnCommandUp.Enabled = (lvwCommand.SelectedIndices(0) <> 0)
        btnCommandDown.Enabled = (lvwCommand.SelectedIndices(0) <> lvwCommand.Items.Count - 1)
        Dim item = DirectCast(lvwCommand.Items(lvwCommand.SelectedIndices(0)).Tag, CommandItem)
        btnCommandEdit.Enabled = item.ParameterControl IsNot Nothing
        btnCommandDelete.Enabled = True
    End Sub

    ''' <summary>
    ''' The row's Tag holds the CommandItem, and the drawing, edit and delete code reads it back
    ''' from there.
    ''' </summary>
    Private Sub SetCommandToListViewItem(ByVal command As CommandItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = command.Display
        item.Tag = command
    End Sub

    ''' <summary>
    ''' Adds only a view row for cs, wrapped in a new CommandItem. The caller decides whether the
    ''' command list also changes.
    ''' </summary>
    Private Sub AddCommand(ByVal cs As CommandSetting)
        Dim item = New ListViewItem(New String() {""})
        item.UseItemStyleForSubItems = False
        Dim lvwSubItem As ListViewItem.ListViewSubItem
        For Each lvwSubItem In item.SubItems
            lvwSubItem.ForeColor = SystemColors.ControlText
        Next
        Dim command = New CommandItem(cs)
        SetCommandToListViewItem(command, item)
        lvwCommand.Items.Add(item)
    End Sub

    ''' <summary>
    ''' Adds a view row and appends cs to the selected category's list, which is shared with
    ''' BookmarkParameter, so both stay at the same index.
    ''' </summary>
    Private Sub AddCommandWithParam(ByVal cs As CommandSetting)
        AddCommand(cs)
        currentParam.Value.Add(cs)
    End Sub

    ''' <summary>
    ''' Shows the parameter dialog for a new command on a copy of its parameters, so Cancel leaves
    ''' cs unchanged. On OK the edited dictionary and, for a command whose type is exactly
    ''' MultiCommand, its nested category list are stored on cs. Returns True only on OK, which
    ''' tells the caller to add the command.
    ''' </summary>
    Private Function ShowAddCommandParameterForm(ByVal cs As CommandSetting) As Boolean
        Dim form = New CommandParameterForm()
        form.ParameterControl = cs.Command.CreateParameterControl()
        form.ParameterControl.Parameter = cs.Parameter.Copy()
        form.Text = cs.Command.Name
        Dim result = form.ShowDialog(Me)
        If result = DialogResult.OK Then
            cs.Parameter = form.ParameterControl.Parameter
            If cs.Command.GetType() Is GetType(MultiCommand) Then
                Dim multiParameterControl = DirectCast(form.ParameterControl, MultiCommandParameterControl)
                cs.BookmarkParameter = multiParameterControl.BookmarkParameter
            End If
        End If
        Return (result = DialogResult.OK)
    End Function

    ''' <summary>
    ''' Opens the parameter dialog for an existing command. It works on copies of the parameters and
    ''' of a MultiCommand's nested category list, so Cancel leaves the stored setting untouched. On
    ''' OK, EditCommand applies the results.
    ''' </summary>
    Private Sub ShowEditCommandParameterForm(ByVal index As Integer)
        Dim item = DirectCast(lvwCommand.Items(index).Tag, CommandItem)
        Dim form = New CommandParameterForm()
        form.ParameterControl = item.Source.Command.CreateParameterControl()
        form.ParameterControl.Parameter = item.Source.Parameter.Copy()
        form.Text = item.Source.Command.Name
        If item.Source.Command.GetType() Is GetType(MultiCommand) Then
            Dim multiParameterControl = DirectCast(form.ParameterControl, MultiCommandParameterControl)
            multiParameterControl.BookmarkParameter = item.Source.BookmarkParameter.Copy()
        End If
        If form.ShowDialog(Me) = DialogResult.OK Then
            ' Stays Nothing for any command that is not exactly a MultiCommand, so EditCommand
            ' then stores Nothing as its BookmarkParameter.
            Dim multi As List(Of KeyValuePair(Of String, List(Of CommandSetting))) = Nothing
            If item.Source.Command.GetType() Is GetType(MultiCommand) Then
                Dim mpc = DirectCast(form.ParameterControl, MultiCommandParameterControl)
                multi = mpc.BookmarkParameter
            End If
            EditCommand(lvwCommand.SelectedIndices(0), form.ParameterControl.Parameter, multi)
        End If
    End Sub

    ''' <summary>
    ''' Writes the edited parameters and nested list onto the row's CommandItem source and refreshes
    ''' the row text from its Display. It also sets the parameters on the command list entry at the
    ''' same index.
    ''' </summary>
    Private Sub EditCommand(ByVal index As Integer, ByVal param As Dictionary(Of String, String), ByVal multi As List(Of KeyValuePair(Of String, List(Of CommandSetting))))
        Dim command = DirectCast(lvwCommand.Items(index).Tag, CommandItem)
        command.Source.Parameter = param
        command.Source.BookmarkParameter = multi
        Dim item = lvwCommand.Items(index)
        SetCommandToListViewItem(command, item)
        currentParam.Value(index).Parameter = param
    End Sub

    ''' <summary>
    ''' Disposes the command's parameter control, then removes the row and its list entry at the
    ''' same index. It then selects the row that took its place, or the previous row when the last
    ''' was removed. For example, deleting index 0 of 1 leaves no rows and no selection.
    ''' </summary>
    Private Sub DeleteCommand(ByVal index As Integer)
        Dim item = DirectCast(lvwCommand.Items(index).Tag, CommandItem)
        If item.ParameterControl IsNot Nothing Then
            item.ParameterControl.Dispose()
        End If
        lvwCommand.Items.RemoveAt(index)
        currentParam.Value.RemoveAt(index)
        If lvwCommand.Items.Count >= index + 1 Then
            SelectCommandListViewItem(index)
            Return
        End If
        If lvwCommand.Items.Count > 0 Then
            SelectCommandListViewItem(index - 1)
            Return
        End If
    End Sub

    Private Sub SelectCommandListViewItem(ByVal index As Integer)
        lvwCommand.SelectedIndices.Clear()
        lvwCommand.SelectedIndices.Add(index)
    End Sub

    ''' <summary>
    ''' Runs once when the control loads: applies fonts, loads name and icon color from Parameter,
    ''' fills the category view and builds the add-command menu. Column anchoring is enabled only at
    ''' the end.
    ''' </summary>
    Private Sub BookmarkMenuParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If App.RunningWindowsXP Then
            ' On Windows XP both list views get a 13-point font, taking the font name from
            ' lvwCommand.
            lvwCategory.Font = New Font(lvwCommand.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
            lvwCommand.Font = New Font(lvwCommand.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If
        listViewFont = New Font(lvwCommand.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)
        lvwCategory.Items.Clear()
        lvwCommand.Items.Clear()
        If Parameter.ContainsKey(BookmarkMenuParameterKey.Name) Then
            txtName.Text = Parameter(BookmarkMenuParameterKey.Name)
        Else
            txtName.Text = String.Empty
        End If
        txtName.Focus()
        If Parameter.ContainsKey(BookmarkMenuParameterKey.IconColor) Then
            ' The stored index is parsed as an integer, so a value that is not a number throws a
            ' FormatException. With no stored value, index 5 is used.
            cmbIconColor.SelectedIndex = Int32.Parse(Parameter(BookmarkMenuParameterKey.IconColor))
        Else
            cmbIconColor.SelectedIndex = 5
        End If
        ' A control with no categories yet starts with a single root category, which becomes the
        ' protected entry at index 0.
        If BookmarkParameter Is Nothing Then
            BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting)))()
            BookmarkParameter.Add(New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting)()))
        End If
        Using block = New UpdateBlock(lvwCategory)
            Dim preset As KeyValuePair(Of String, List(Of CommandSetting))
            For Each preset In BookmarkParameter
                Dim item = New ListViewItem(New String() {""})
                ' The item Name is used as the key, which AddCategory and ShowCategoryEditForm
                ' check for duplicates.
                item.Name = preset.Key
                item.SubItems(0).Text = preset.Key
                item.UseItemStyleForSubItems = False
                Dim lvwSubItem As ListViewItem.ListViewSubItem
                For Each lvwSubItem In item.SubItems
                    lvwSubItem.ForeColor = SystemColors.ControlText
                Next
                lvwCategory.Items.Add(item)
            Next
        End Using
        ' Selecting the root raises SelectedIndexChanged, which sets currentParam and fills the
        ' command list.
        SelectCategoryListViewItem(0)
        Dim root As ToolStripMenuItem = New ToolStripMenuItem()
        ' Sorting by category, then sort index, then name fixes the order in which items reach
        ' their parent menus.
        Dim commands = From t In App.PluginManager.PluginCommands
                       Order By t.Category, t.SortIndex, t.Name
        For Each command As CommandBase In commands
            Try
                Dim itemRoot = PluginHelper.GetParentMenu(root, command.Category)
                ' The click handler reads the command back from Tag to build the new setting.
                Dim item = New ToolStripMenuItem(command.Name, command.Image(App.TempParam), AddressOf ToolStripMenuItem_Click)
                item.Name = command.Name
                item.Tag = command
                item.ToolTipText = command.Description
                itemRoot.DropDownItems.Add(item)
            Catch ex As Exception
            End Try
        Next
        PluginHelper.SortToolStripMenuItem(root)
        PluginHelper.SetMnemonicMenu(root)
        ' The top-level items are collected before root is cleared and they are added to the
        ' context menu. Moving them while enumerating root.DropDownItems would change that
        ' collection during the loop.
        Dim menuItems As List(Of ToolStripMenuItem) = New List(Of ToolStripMenuItem)
        Dim kairo As ToolStripMenuItem
        For Each kairo In root.DropDownItems
            menuItems.Add(kairo)
        Next
        root.DropDownItems.Clear()
        CommandContextMenu.Items.AddRange(menuItems.ToArray())
        ' The menu entry that PluginHelper.GetMenu finds under these two labels is disabled, so it
        ' cannot be added from this editor.
        Dim menuItem = PluginHelper.GetMenu(CommandContextMenu, "ワンタッチ キーボード", "お気に入り")
        menuItem.Enabled = False
        UpdateCategoryState()
        ' Enabled only now, so the size handlers anchor columns only after the views exist and are
        ' filled.
        allowColumnWidthChange = True
        AnchorCategoryColumn()
        AnchorCommandColumn()
    End Sub

    Private Sub cmbIconColor_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbIconColor.DrawItem
        ' With no selection, only the background is painted, and no icon or text.
        If cmbIconColor.SelectedIndex = -1 Then
            e.DrawBackground()
            Return
        End If
        DrawIconColorBackground(e)
        DrawIconColorItem(e)
    End Sub

    Private Sub DrawIconColorBackground(ByVal e As DrawItemEventArgs)
        ' 枠を描画
        e.DrawBackground()
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.DrawFocusRectangle()
        End If
    End Sub

    ''' <summary>
    ''' Draws a 16x16 color icon 4 pixels in and the item text after it. For bounds X=0 and
    ''' Width=120, the icon covers x 4 to 20 and the text box starts at x 24, 96 pixels wide. The
    ''' text is vertically centered.
    ''' </summary>
    Private Sub DrawIconColorItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim img = BookmarkMenuCommand.GetIconColorImage(e.Index)
        e.Graphics.DrawImage(img, e.Bounds.X + 4, e.Bounds.Y + 2, 16, 16)
        Dim textBounds = New Rectangle(e.Bounds.X + 24, e.Bounds.Y + 2, e.Bounds.Width - 24, e.Bounds.Height - 4)
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            TextRenderer.DrawText(e.Graphics, DirectCast(cmbIconColor.Items(e.Index), String), listViewFont, textBounds, SystemColors.HighlightText, TextFormatFlags.VerticalCenter)
        Else
            TextRenderer.DrawText(e.Graphics, DirectCast(cmbIconColor.Items(e.Index), String), listViewFont, textBounds, SystemColors.ControlText, TextFormatFlags.VerticalCenter)
        End If
    End Sub

    ''' <summary>
    ''' Owner draws only the first column and skips calls with no item index.
    ''' </summary>
    Private Sub lvwCategory_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles lvwCategory.DrawSubItem
        If e.ItemIndex = -1 Then
            Return
        End If
        Dim lv = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            DrawBackgroundCategory(lv, e)
            DrawSubItemCategory(lv, e)
        End If
    End Sub

    ''' <summary>
    ''' Paints across the full column width from x=1 rather than the sub-item bounds. When the
    ''' control is disabled nothing is painted here, and only the gray text is drawn.
    ''' </summary>
    Private Sub DrawBackgroundCategory(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        If Me.Enabled = False Then
            Return
        End If
        Dim itemBounds As New Rectangle(1, e.Bounds.Y, CategoryColumn.Width - 1, e.Bounds.Height)
        ' 選択されている場合は背景色を青く塗りつぶす
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using highlightBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(highlightBrush, itemBounds)
            End Using
        End If
        ' フォーカスを持っている場合はフォーカスを描画
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using focusPen As New Pen(Color.Black)
                focusPen.DashStyle = Drawing2D.DashStyle.Dot
                ' The rectangle is shrunk by 1 because DrawRectangle with a one-pixel pen covers
                ' Width+1 by Height+1 pixels, and the border would otherwise fall outside the row.
                itemBounds = New Rectangle(itemBounds.X, itemBounds.Y, itemBounds.Width - 1, itemBounds.Height - 1)
                e.Graphics.DrawRectangle(focusPen, itemBounds)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the category name inset by 2 and 3 pixels, in gray when the control is disabled,
    ''' highlight text when selected, and normal text otherwise. Names too long for the column end
    ''' in an ellipsis.
    ''' </summary>
    Private Sub DrawSubItemCategory(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        Dim sortbounds = e.Bounds
        Dim itemBounds As New Rectangle(sortbounds.X + 2, e.Bounds.Y + 3, e.Bounds.Width - 2, e.Bounds.Height - 3)
        If Me.Enabled = False Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.GrayText, TextFormatFlags.EndEllipsis)
        ElseIf sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If
    End Sub

    ''' <summary>
    ''' Delete removes the selected category, except the root at index 0.
    ''' </summary>
    Private Sub lvwCategory_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwCategory.KeyDown
        If e.KeyCode <> Keys.Delete Then
            Return
        End If
        If lvwCategory.SelectedIndices.Count = 0 Then
            Return
        End If
        If lvwCategory.SelectedIndices(0) = 0 Then
            Return
        End If
        DeleteCategory()
    End Sub

    ''' <summary>
    ''' A left double-click opens the rename dialog for any category but the root.
    ''' </summary>
    Private Sub lvwCategory_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCategory.MouseDoubleClick
        If e.Button <> MouseButtons.Left Then
            Return
        End If
        If lvwCategory.SelectedIndices.Count = 0 Then
            Return
        End If
        If lvwCategory.SelectedIndices(0) = 0 Then
            Return
        End If
        ShowCategoryEditForm()
    End Sub

    ''' <summary>
    ''' Order matters: buttons are refreshed for the new selection, then the command list is rebuilt
    ''' from the newly selected category.
    ''' </summary>
    Private Sub lvwCategory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCategory.SelectedIndexChanged
        UpdateCategoryState()
        ChangeCurrentCategory()
    End Sub

    Private Sub lvwCategory_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCategory.SizeChanged
        If allowColumnWidthChange = False Then
            Return
        End If
        ' BeginInvoke defers the width change until the current resize has finished, so ClientSize
        ' is read at its final size.
        Me.BeginInvoke(New MethodInvoker(AddressOf AnchorCategoryColumn))
    End Sub

    Private Sub AnchorCategoryColumn()
        ' The single column fills the client width minus 2 pixels.
        CategoryColumn.Width = lvwCategory.ClientSize.Width - 2
    End Sub

    ''' <summary>
    ''' Moves the selected category up one place, in the view and in BookmarkParameter. For example,
    ''' with index 3 selected, the item is reinserted at 2, entries 2 and 3 are swapped, and index 2
    ''' is selected. The button is enabled only from index 2 on, so the root never moves.
    ''' </summary>
    Private Sub btnCategoryUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategoryUp.Click
        Dim selectedIndex = lvwCategory.SelectedIndices(0)
        Dim selectedItem = lvwCategory.Items(selectedIndex)
        selectedItem.Focused = True
        Dim itemAfter = lvwCategory.Items(selectedIndex - 1)
        lvwCategory.Items.Remove(selectedItem)
        lvwCategory.Items.Insert(selectedIndex - 1, selectedItem)
        Ralletor.OneTouchKeyboard.ListExtention.Swap(Me.BookmarkParameter, selectedIndex - 1, selectedIndex)
        SelectCategoryListViewItem(selectedIndex - 1)
    End Sub

    ''' <summary>
    ''' Moves the selected category down by moving the next row up into its place, then swaps the
    ''' same two BookmarkParameter entries and selects the new position.
    ''' </summary>
    Private Sub btnCategoryDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategoryDown.Click
        Dim selectedIndex = lvwCategory.SelectedIndices(0)
        Dim selectedItem = lvwCategory.Items(selectedIndex)
        selectedItem.Focused = True
        Dim itemAfter = lvwCategory.Items(selectedIndex + 1)
        lvwCategory.Items.Remove(itemAfter)
        lvwCategory.Items.Insert(selectedIndex, itemAfter)
        Ralletor.OneTouchKeyboard.ListExtention.Swap(Me.BookmarkParameter, selectedIndex, selectedIndex + 1)
        SelectCategoryListViewItem(selectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Asks for a new category name and appends it. Cancel adds nothing, and a name already in use
    ''' is ignored by AddCategory.
    ''' </summary>
    Private Sub btnCategoryAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategoryAdd.Click
        Using form = New InputBox()
            Dim result = form.ShowDialog(Me, "カテゴリーを追加")
            If result = DialogResult.Cancel Then
                Return
            End If
            AddCategory(form.InputValue)
        End Using
    End Sub

    Private Sub btnCategoryEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCategoryEdit.Click
        ShowCategoryEditForm()
    End Sub

    Private Sub btnCategoryDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCategoryDelete.Click
        DeleteCategory()
    End Sub

    ''' <summary>
    ''' Adds dropped data as commands to the selected category. The kinds are checked in a fixed
    ''' order: a CommandSetting list, files, Unicode text, then shell item lists. Only the first
    ''' kind found is used.
    ''' </summary>
    Private Sub lvwCommand_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwCommand.DragDrop
        If e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then
            Dim css = DirectCast(e.Data.GetData(GetType(List(Of CommandSetting))), List(Of CommandSetting))
            If css Is Nothing Then
                Return
            End If
            If css.Count = 0 Then
                Return
            End If
            Dim cs As CommandSetting
            For Each cs In css
                AddCommandWithParam(cs)
            Next
            Return
        End If
        ' ファイルドロップ
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Each dropped path becomes its own start command, in the drop order.
            Dim filenames = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            Dim filename As String
            For Each filename In filenames
                AddCommandWithParam(CommandSettingFactory.CreateFileNameStartCommand(filename))
            Next
            Return
        End If
        ' テキストドロップ
        If e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            Dim dropText As String = CStr(e.Data.GetData(DataFormats.UnicodeText, False))
            ' Splits on vbNewLine (CR LF) and drops empty lines. Text separated by a lone LF stays
            ' one entry.
            Dim textAry = dropText.Split(New String() {vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
            Dim commands = TextDropSelector.GetTextDropCommands()
            ' With only one text-drop command available, each line becomes a clipboard-paste
            ' command straight away, and no selector is shown.
            If commands.Count = 1 Then
                Dim item As String
                For Each item In textAry
                    AddCommandWithParam(TextDropSelector.CreateTextDropCommandSetting(TextDropSelector.KeyClipboardPaste, item))
                Next
                Return
            End If
            ' Otherwise a selector opens at the drop point, converted from screen to client
            ' coordinates. Commands are added later, in SelectCommandDrop_CommandSelected.
            Me.textSelector = New TextDropSelector(Of KeySet)(textAry, Me, Me.PointToClient(New Point(e.X, e.Y)))
            textSelector.Show()
            Return
        End If
        ' ShellIDリスト ドロップ
        If e.Data.GetDataPresent("Shell IDList Array") Then
            Dim stream = DirectCast(e.Data.GetData("Shell IDList Array", False), MemoryStream)
            Dim items As List(Of ShellItem) = Nothing
            Try
                items = ShellItem.CreateShellItems(stream)
                ' CreateShellItems has read the stream, so it is rewound before ToShellItemDrop
                ' reads it again. rels is indexed in parallel with items.
                stream.Seek(0, SeekOrigin.Begin)
                Dim rels = ShellItem.ToShellItemDrop(stream)
                Dim index As Integer
                Dim item As ShellItem
                For index = 0 To items.Count - 1
                    item = items(index)
                    ' Items that exist on disk become plain path commands. Other shell items are
                    ' built from the item and its matching entry in rels.
                    If File.Exists(item.Path) OrElse Directory.Exists(item.Path) Then
                        AddCommandWithParam(CommandSettingFactory.CreateFileNameStartCommand(item.Path))
                    Else
                        AddCommandWithParam(CommandSettingFactory.CreateFileNameStartCommand(item, rels(index)))
                    End If
                Next
                Return
            Catch ex As Exception
            Finally
                ' Runs after the Return above as well, so every ShellItem created is disposed
                ' whether or not the loop finished.
                If items IsNot Nothing Then
                    Dim item As ShellItem
                    For Each item In items
                        item.Dispose()
                    Next
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds each dropped text line as a command using the key chosen in the selector.
    ''' </summary>
    Private Sub SelectCommandDrop_CommandSelected(ByVal sender As Object, ByVal e As CommandSelectedEventArgs) Handles textSelector.CommandSelected
        Dim item As String
        For Each item In textSelector.DragData
            AddCommandWithParam(TextDropSelector.CreateTextDropCommandSetting(e.Key, item))
        Next
    End Sub

    Private Sub SelectCommandDrop_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles textSelector.Closed
        ' Clearing the WithEvents field detaches its handlers, and the next text drop creates a
        ' fresh selector.
        Me.textSelector = Nothing
    End Sub

    ''' <summary>
    ''' Sets the drag effect for the same payload kinds, in the same order, that DragDrop handles.
    ''' Files and shell items show Link and text shows Copy, each only when its selector reports the
    ''' drop as allowed. Command lists always show Copy.
    ''' </summary>
    Private Sub lvwCommand_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwCommand.DragEnter
        If e.Data.GetDataPresent(GetType(List(Of CommandSetting))) Then
            e.Effect = DragDropEffects.Copy
            Return
        End If
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = If(FileDropSelector.IsFileDrop(), DragDropEffects.Link, DragDropEffects.None)
            Return
        End If
        If e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            e.Effect = If(TextDropSelector.IsTextDrop(), DragDropEffects.Copy, DragDropEffects.None)
            Return
        End If
        If e.Data.GetDataPresent("Shell IDList Array") Then
            e.Effect = If(ShellDropSelector.IsDrop(), DragDropEffects.Link, DragDropEffects.None)
            Return
        End If
        e.Effect = DragDropEffects.None
    End Sub

    ''' <summary>
    ''' Draws only the first column, and only for rows whose Tag holds a CommandItem.
    ''' </summary>
    Private Sub lvwCommand_DrawSubItem(ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles lvwCommand.DrawSubItem
        If e.ItemIndex = -1 Then
            Return
        End If
        Dim lv = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            Dim item = DirectCast(lvwCommand.Items(e.ItemIndex).Tag, CommandItem)
            If item Is Nothing Then
                Return
            End If
            DrawBackgroundCommand(lv, e)
            DrawSubItemCommand(lv, e, item)
        End If
    End Sub

    Private Sub DrawBackgroundCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        If Me.Enabled = False Then
            Return
        End If
        Dim itemBounds As New Rectangle(1, e.Bounds.Y, CommandColumn.Width - 1, e.Bounds.Height)
        ' 選択されている場合は背景色を青く塗りつぶす
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using highlightBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(highlightBrush, itemBounds)
            End Using
        End If
        ' フォーカスを持っている場合はフォーカスを描画
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using focusPen As New Pen(Color.Black)
                focusPen.DashStyle = Drawing2D.DashStyle.Dot
                itemBounds = New Rectangle(itemBounds.X, itemBounds.Y, itemBounds.Width - 1, itemBounds.Height - 1)
                e.Graphics.DrawRectangle(focusPen, itemBounds)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Draws the command icon only for enabled settings whose command returns an image. The text
    ''' starts 23 pixels in, so the 16-pixel icon at x+4 has room, and the text keeps the same color
    ''' rules as the category list.
    ''' </summary>
    Private Sub DrawSubItemCommand(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As CommandItem)
        Dim cs = item.Source
        If cs.Enabled Then
            Dim img = cs.Command.Image(cs.Parameter)
            If img IsNot Nothing Then
                e.Graphics.DrawImage(img, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
            End If
        End If
        Dim itemBounds = New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)
        If Me.Enabled = False Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.GrayText, TextFormatFlags.EndEllipsis)
        ElseIf sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, listViewFont, itemBounds, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If
    End Sub

    ''' <summary>
    ''' Delete removes the selected command. Unlike categories, any command may be deleted.
    ''' </summary>
    Private Sub lvwCommand_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lvwCommand.KeyDown
        If e.KeyCode <> Keys.Delete OrElse lvwCommand.SelectedIndices.Count = 0 Then
            Return
        End If
        DeleteCommand(lvwCommand.SelectedIndices(0))
    End Sub

    Private Sub lvwCommand_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvwCommand.MouseDoubleClick
        If e.Button <> MouseButtons.Left Then
            Return
        End If
        If lvwCommand.SelectedIndices.Count = 0 Then
            Return
        End If
        ' Opens the editor only for commands with a parameter control, the same condition that
        ' enables the Edit button.
        Dim item = DirectCast(lvwCommand.Items(lvwCommand.SelectedIndices(0)).Tag, CommandItem)
        If item.ParameterControl Is Nothing Then
            Return
        End If
        ShowEditCommandParameterForm(lvwCommand.SelectedIndices(0))
    End Sub

    Private Sub lvwCommand_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCommand.SelectedIndexChanged
        UpdateCommandState()
    End Sub

    Private Sub lvwCommand_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwCommand.SizeChanged
        If allowColumnWidthChange = False Then
            Return
        End If
        Me.BeginInvoke(New MethodInvoker(AddressOf AnchorCommandColumn))
    End Sub

    Private Sub AnchorCommandColumn()
        CommandColumn.Width = lvwCommand.ClientSize.Width - 2
    End Sub

    ''' <summary>
    ''' Moves the selected command up by moving the previous row down into its place, then swaps the
    ''' same two entries in the category's list and selects the new position. The button is enabled
    ''' only when the selection is not at index 0.
    ''' </summary>
    Private Sub btnCommandUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommandUp.Click
        Dim selectedIndex = lvwCommand.SelectedIndices(0)
        Dim selectedItem = lvwCommand.Items(selectedIndex)
        ' Focusing the item first makes the focus rectangle follow it to its new row.
        selectedItem.Focused = True
        Dim itemBefore = lvwCommand.Items(selectedIndex - 1)
        Using block = New UpdateBlock(lvwCommand)
            lvwCommand.Items.Remove(itemBefore)
            lvwCommand.Items.Insert(selectedIndex, itemBefore)
            Ralletor.OneTouchKeyboard.ListExtention.Swap(currentParam.Value, selectedIndex - 1, selectedIndex)
            SelectCommandListViewItem(selectedIndex - 1)
        End Using
    End Sub

    ''' <summary>
    ''' Mirrors the Up handler: the next row moves up into the selected row's place, and entries
    ''' selectedIndex and selectedIndex+1 are swapped.
    ''' </summary>
    Private Sub btnCommandDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommandDown.Click
        Dim selectedIndex = lvwCommand.SelectedIndices(0)
        Dim selectedItem = lvwCommand.Items(selectedIndex)
        selectedItem.Focused = True
        Dim itemAfter = lvwCommand.Items(selectedIndex + 1)
        Using block = New UpdateBlock(lvwCommand)
            lvwCommand.Items.Remove(itemAfter)
            lvwCommand.Items.Insert(selectedIndex, itemAfter)
            Ralletor.OneTouchKeyboard.ListExtention.Swap(currentParam.Value, selectedIndex, selectedIndex + 1)
            SelectCommandListViewItem(selectedIndex + 1)
        End Using
    End Sub

    Private Sub btnCommandAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommandAdd.Click
        ' Shows the command menu just below the button, at its height, and selects the first entry
        ' so the keyboard can move through it at once.
        CommandContextMenu.Show(btnCommandAdd, 0, btnCommandAdd.Height)
        CommandContextMenu.Items(0).Select()
    End Sub

    Private Sub btnCommandEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommandEdit.Click
        ShowEditCommandParameterForm(lvwCommand.SelectedIndices(0))
    End Sub

    Private Sub CommandContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CommandContextMenu.Opening
        ContextMenuStripExtention.AllowScreenArea(CommandContextMenu)
    End Sub

    ''' <summary>
    ''' Builds a new enabled setting for the clicked command with empty parameters, recording its
    ''' class name and command name. Because OrElse short-circuits, the parameter dialog opens only
    ''' when the command uses a parameter control. The command is then added only if that dialog
    ''' ends with OK.
    ''' </summary>
    Private Sub ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim item = DirectCast(sender, ToolStripMenuItem)
        Dim command = DirectCast(item.Tag, CommandBase)
        Dim cs = New CommandSetting()
        cs.Command = command
        cs.ClassFullName = command.GetType().FullName
        cs.Parameter = New Dictionary(Of String, String)
        cs.CommandName = command.Name
        cs.Enabled = True
        If cs.Command.UseParameterControl = False _
            OrElse ShowAddCommandParameterForm(cs) Then
            AddCommandWithParam(cs)
        End If
    End Sub

    Private Sub btnCommandDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommandDelete.Click
        DeleteCommand(lvwCommand.SelectedIndices(0))
    End Sub
End Class
End Namespace
