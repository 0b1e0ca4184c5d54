''' <summary>
''' Edits the clipboard resident's settings and shows its current history and slot contents, letting
''' the user delete entries from either. Load reads each setting string from Setting, falling back
''' to defaults, fills two owner-drawn list views from the ClipboardResident singleton and
''' subscribes to its change events; UpdateParameter writes the control values back as strings.
''' Deletions change the singleton's history list or slot array and then raise its change events,
''' whose handlers rebuild the list views, so the views are reloaded rather than edited in place.
''' Disposed detaches those handlers and frees the drawing font.
''' </summary>
Public Class ClipboardResidentSettingControl

    ''' <summary>
    ''' 9-point font created in Load and used by both owner-draw text routines; it is disposed in
    ''' the Disposed handler, so drawing must not run after disposal.
    ''' </summary>
    Private listViewFont As Font

    ''' <summary>
    ''' 列の幅を変更できるかどうか
    ''' </summary>
    Private allowColumnWidthChange As Boolean

    ''' <summary>
    ''' Booleans are stored as "True"/"False" via ToString, which is exactly the form Boolean.Parse
    ''' accepts when Load reads them back.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        Me.Setting.Item(ClipboardResidentSettingKey.TextItem) = _
            Me.HchkTextItem.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.FileItem) = _
            Me.HchkFileItem.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.CategorySetEdit) = _
            Me.HchkCategorySetEdit.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.CategorySelection) = _
            Me.HchkCategorySelection.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.CategoryPaste) = _
            Me.HchkCategoryPaste.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.MaxItemCount) = _
            Me.HnudMaxItemCount.Value.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.Save) = _
            Me.HchkSave.Checked.ToString
        Me.Setting.Item(ClipboardResidentSettingKey.SlotSave) = _
            Me.SchkSave.Checked.ToString
    End Sub

    Public Overrides Function ValidateMessage() As String
        ' Returning Nothing reports no validation message, so these settings are accepted as
        ' entered.
        Return Nothing
    End Function

    ''' <summary>
    ''' 履歴設定の保存するチェックによる制御を行う。
    ''' </summary>
    Private Sub UpdateHistorySaveControl()
        ' The save-limit label is enabled only while history saving is checked; called from Load
        ' and on every CheckedChanged of HchkSave.
        HlblSaveLimit.Enabled = HchkSave.Checked
    End Sub

    ''' <summary>
    ''' スロット設定の保存するチェックによる制御を行う。
    ''' </summary>
    Private Sub UpdateSlotSaveControl()
        SlblSaveLimit.Enabled = SchkSave.Checked
    End Sub

    ''' <summary>
    ''' Builds a one-column row for a history item; turning off UseItemStyleForSubItems lets the
    ''' per-subitem ForeColor set below take effect instead of the item's style.
    ''' </summary>
    Private Sub AddHistoryItem(ByVal historyItem As IClipboardItem)
        ' ※ 初期化しておかないと正常に反映されない場合がある。
        Dim item As New ListViewItem(New String() {""})
        item.UseItemStyleForSubItems = False
        For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
            subItem.ForeColor = SystemColors.ControlText
        Next

        Me.SetHistoryItemToListViewItem(historyItem, item)
        Me.HlvwHistoryItem.Items.Add(item)
    End Sub

    ''' <summary>
    ''' The Tag keeps the clipboard item itself, which the draw handlers read to get the icon and
    ''' which skips drawing when it is Nothing.
    ''' </summary>
    Private Sub SetHistoryItemToListViewItem(ByVal historyItem As IClipboardItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = historyItem.CreateText
        item.ToolTipText = historyItem.CreateToolTipText
        item.Tag = historyItem
    End Sub

    ''' <summary>
    ''' Same row construction as AddHistoryItem, but the row goes into the slot list view.
    ''' </summary>
    Private Sub AddSlotItem(ByVal slotItem As IClipboardItem)
        ' ※ 初期化しておかないと正常に反映されない場合がある。
        Dim item As New ListViewItem(New String() {""})
        item.UseItemStyleForSubItems = False
        For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
            subItem.ForeColor = SystemColors.ControlText
        Next

        Me.SetSlotItemToListViewItem(slotItem, item)
        Me.SlvwSlotItem.Items.Add(item)
    End Sub

    ''' <summary>
    ''' The Tag holds the exact slot object, so SbtnSlotDelete can match selected rows to slot array
    ''' entries by reference.
    ''' </summary>
    Private Sub SetSlotItemToListViewItem(ByVal slotItem As IClipboardItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = slotItem.CreateText
        item.ToolTipText = slotItem.CreateToolTipText
        item.Tag = slotItem
    End Sub

    ''' <summary>
    ''' The handlers were attached to the long-lived singleton in Load; without removing them the
    ''' singleton would keep calling into this disposed control and its list views.
    ''' </summary>
    Private Sub ClipboardResidentSettingControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Me.Clipboard_ClipboardChanged
        RemoveHandler ClipboardResident.Instance.ClipboardSlotChanged, AddressOf Me.Clipboard_ClipboardSlotChanged
        ' The Nothing check avoids disposing twice or disposing a font that Load never created.
        If Me.listViewFont IsNot Nothing Then
            Me.listViewFont.Dispose()
            Me.listViewFont = Nothing
        End If
    End Sub

    Private Sub ClipboardResidentSettingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On Windows XP the list views get a 13-point font, while the text is drawn with the
        ' separate 9-point listViewFont, so only the list view's own font, and with it the row
        ' layout, changes.
        If CommandHelper.IsWindowsXP Then
            HlvwHistoryItem.Font = New Font(HlvwHistoryItem.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
            SlvwSlotItem.Font = New Font(SlvwSlotItem.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If
        ' Takes the font name from the slot list view after any XP change, so both views draw text
        ' in that face at 9 points.
        Me.listViewFont = New Font(Me.SlvwSlotItem.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)
        ' 初期値
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.TextItem) = True Then
            ' Boolean.Parse throws if the stored string is not "True" or "False", so a hand-edited
            ' value stops Load here.
            Me.HchkTextItem.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.TextItem))
        Else
            Me.HchkTextItem.Checked = True
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.FileItem) = True Then
            Me.HchkFileItem.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.FileItem))
        Else
            Me.HchkFileItem.Checked = True
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.CategorySetEdit) = True Then
            Me.HchkCategorySetEdit.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.CategorySetEdit))
        Else
            Me.HchkCategorySetEdit.Checked = True
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.CategorySelection) = True Then
            Me.HchkCategorySelection.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.CategorySelection))
        Else
            Me.HchkCategorySelection.Checked = True
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.CategoryPaste) = True Then
            Me.HchkCategoryPaste.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.CategoryPaste))
        Else
            Me.HchkCategoryPaste.Checked = True
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.MaxItemCount) = True Then
            ' The stored count is parsed as an integer; a stored value above 49 is lowered to 49,
            ' e.g. 100 becomes 49, while a small value passes unchanged.
            Dim itemCount As Integer = Integer.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.MaxItemCount))
            ' 下位互換性の維持
            If itemCount > 49 Then
                itemCount = 49
            End If
            ' Assigning a NumericUpDown Value outside its Minimum and Maximum throws, so the clamp
            ' above must keep the value inside the control's range.
            Me.HnudMaxItemCount.Value = itemCount
        Else
            ' With no stored key the history limit defaults to 20, while the item and category
            ' checks default to True and both save checks to False.
            Me.HnudMaxItemCount.Value = 20
        End If
        ' XMLにキーがある場合とない場合がある。
        ' エクスポート時にoneTouchClipboard.xmlの内容はマージされる。
        ' インポートした後に設定を開いた場合、
        ' Me.Settingにキーがあると思われる。
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.Save) = True Then
            ' The save keys may be absent from Setting, so the missing-key branch leaves saving
            ' switched off.
            Me.HchkSave.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.Save))
        Else
            Me.HchkSave.Checked = False
        End If
        If Me.Setting.ContainsKey(ClipboardResidentSettingKey.SlotSave) = True Then
            Me.SchkSave.Checked = Boolean.Parse( _
                Me.Setting.Item(ClipboardResidentSettingKey.SlotSave))
        Else
            Me.SchkSave.Checked = False
        End If
        ' Each list is filled before its label state is set; the event handlers are attached only
        ' after both lists are loaded.
        Me.ShowHistoryItems()
        Me.UpdateHistorySaveControl()
        'スロットの初期設定時ロードシーケンス
        Me.ShowSlotItems()
        Me.UpdateSlotSaveControl()

        ' イベントハンドラを設定
        AddHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Me.Clipboard_ClipboardChanged
        AddHandler ClipboardResident.Instance.ClipboardSlotChanged, AddressOf Me.Clipboard_ClipboardSlotChanged
        ' Selecting index 0 raises SelectedIndexChanged, which shows the history panel and hides
        ' the slot panel.
        Me.lsbCategory.SelectedIndex = 0
        ' Until this flag is set, SizeChanged does not queue column resizing, so resizes during
        ' construction and layout before Load never call BeginInvoke.
        Me.allowColumnWidthChange = True
        ' Sizes both columns once directly, since no deferred resize was queued before the flag
        ' was set.
        Me.AnchorHistoryItemColumn()
        Me.AnchorSlotItemColumn()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole history list, discarding the current selection; row i corresponds to
    ''' index i of GetAllHistoryItems, which HbtnHistoryDelete relies on.
    ''' </summary>
    Private Sub ShowHistoryItems()
        Using New UpdateBlock(Me.HlvwHistoryItem)
            Me.HlvwHistoryItem.Items.Clear()
            Dim historyItems As List(Of IClipboardItem) = _
                ClipboardResident.Instance.GetAllHistoryItems
            For Each historyItem As IClipboardItem In historyItems
                Me.AddHistoryItem(historyItem)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the slot list from the singleton's slot array.
    ''' </summary>
    Private Sub ShowSlotItems()
        Using New UpdateBlock(Me.SlvwSlotItem)
            Me.SlvwSlotItem.Items.Clear()
            Dim slotItems() As IClipboardItem = _
                ClipboardResident.Instance.SlotItems
            For Each slotItem As IClipboardItem In slotItems
                ' Empty slots are skipped, so a row index does not match its slot index; e.g. with
                ' slots 0 and 2 filled, rows 0 and 1 show slots 0 and 2.
                If slotItem.ItemType <> ClipboardHelper.NoneItemType Then
                    Me.AddSlotItem(slotItem)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Runs for every history change raised by the singleton, including the ones this control
    ''' raises after a deletion.
    ''' </summary>
    Private Sub Clipboard_ClipboardChanged( _
        ByVal sender As Object, ByVal e As ClipboardEventArgs)

        Me.ShowHistoryItems()
    End Sub

    Private Sub Clipboard_ClipboardSlotChanged( _
        ByVal sender As Object, ByVal e As ClipboardEventArgs)

        Me.ShowSlotItems()
    End Sub

    ''' <summary>
    ''' lsbCategoryのアイテムを描画します。
    ''' </summary>
    Private Sub lsbCategory_DrawItem( _
        ByVal sender As Object, ByVal e As DrawItemEventArgs) Handles lsbCategory.DrawItem

        ' Index is -1 when there is no item to draw, e.g. an empty list box gaining focus.
        If e.Index = -1 Then
            Return
        End If

        Dim sndr As ListBox = CType(sender, ListBox)
        ' The whole item area is first cleared with the list box colour so text from a previous
        ' state does not show through.
        Using newBrush As New SolidBrush(sndr.BackColor)
            e.Graphics.FillRectangle(newBrush, e.Bounds)
            ' アイテムが選択されているかを表す
            Dim isSelected As Boolean = CBool(CInt(e.State) And CInt(DrawItemState.Selected))
            If isSelected Then
                ' The highlight spans the full list box width and the item height rather than only
                ' e.Bounds.
                Dim listBoxItemRectangle As New Rectangle( _
                    e.Bounds.X, e.Bounds.Y, sndr.Width, sndr.GetItemHeight(e.Index))
                Using selectedBrush As New SolidBrush(SystemColors.Highlight)
                    e.Graphics.FillRectangle(selectedBrush, listBoxItemRectangle)
                End Using
                e.DrawFocusRectangle()
            End If
            ' 選択されている場合は色を反転
            Dim textColor As Color = If(Convert.ToBoolean(CInt(e.State) And CInt(DrawItemState.Selected)), SystemColors.HighlightText, SystemColors.WindowText)
            ' Text is centred vertically within the item bounds, in highlight text colour when
            ' selected and window text colour otherwise.
            TextRenderer.DrawText(e.Graphics, _
                sndr.Items(e.Index).ToString, _
                e.Font, _
                e.Bounds, _
                textColor, _
                TextFormatFlags.VerticalCenter)
        End Using
    End Sub

    ''' <summary>
    ''' lsbCategoryのサイズ変更時に再描画します。
    ''' </summary>
    Private Sub lsbCategory_SizeChanged( _
        ByVal sender As Object, ByVal e As EventArgs) Handles lsbCategory.SizeChanged

        ' Forces a full repaint, since the selection highlight drawn above depends on the list box
        ' width.
        Me.lsbCategory.Invalidate()
    End Sub

    Private Sub lsbCategory_SelectedIndexChanged( _
        ByVal sender As Object, ByVal e As EventArgs) Handles lsbCategory.SelectedIndexChanged

        ' 選択されているカテゴリを表示する。
        Me.pnlHistory.Visible = (Me.lsbCategory.SelectedIndex = 0)
        ' Index 0 shows the history panel and index 1 the slot panel; with no selection (-1) both
        ' are hidden.
        Me.pnlSlot.Visible = (Me.lsbCategory.SelectedIndex = 1)
    End Sub

    Private Sub HbtnHistoryDelete_Click( _
        ByVal sender As Object, ByVal e As EventArgs) Handles HbtnHistoryDelete.Click

        ' Removes the selected rows from the list returned by the singleton, relying on rows
        ' matching list indices one to one.
        Dim items As List(Of IClipboardItem) = _
            ClipboardResident.Instance.GetAllHistoryItems()
        ' Indices are removed in descending order so each removal does not shift the ones still to
        ' come; with rows 1 and 3 selected, 3 goes first, then 1, whereas ascending order would
        ' remove 1 and then the item that was at 4.
        For Each i As Integer In From item In Me.HlvwHistoryItem.SelectedIndices Order By (item) Descending
            items.RemoveAt(i)
        Next
        ' Raising the change event with an empty item makes the subscribers, including this
        ' control's handler, rebuild the list from the modified history.
        ClipboardResident.Instance.OnClipboardChanged(New ClipboardEventArgs(New ClipboardNoneItem()))
    End Sub

    ''' <summary>
    ''' Only column 0 is custom drawn; rows whose Tag is not a clipboard item are left undrawn.
    ''' </summary>
    Private Sub HlvwHistoryItem_DrawSubItem( _
        ByVal sender As Object, ByVal e As DrawListViewSubItemEventArgs) Handles HlvwHistoryItem.DrawSubItem

        If e.ItemIndex = -1 Then
            Return
        End If

        Dim source As ListView = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            Dim item As IClipboardItem = CType(source.Items(e.ItemIndex).Tag, IClipboardItem)
            If item Is Nothing Then
                Return
            End If
            Me.DrawBackgroundHistoryItem(source, e)
            Me.DrawSubItemHistoryItem(source, e, item)
        End If
    End Sub

    Private Sub DrawBackgroundHistoryItem( _
        ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)

        ' The row rectangle starts at x = 1 and spans the column width minus 1, covering the
        ' single column the control keeps sized to the client area.
        Dim rowRect As New Rectangle( _
            1, e.Bounds.Y, HistoryItemColumn.Width - 1, e.Bounds.Height)
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            ' 選択されている項目の背景を塗りつぶす。
            Using newBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(newBrush, rowRect)
            End Using
        End If
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            ' フォーカスのある項目の外枠を表示する。
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                ' DrawRectangle paints one pixel past its width and height, so shrinking by 1
                ' keeps the dotted focus frame inside rowRect.
                rowRect = New Rectangle( _
                    rowRect.X, rowRect.Y, rowRect.Width - 1, rowRect.Height - 1)
                e.Graphics.DrawRectangle(p, rowRect) '外枠を描画する
            End Using
        End If
    End Sub

    Private Sub DrawSubItemHistoryItem( _
        ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As IClipboardItem)

        ' The icon is drawn at 16 by 16, offset 4 pixels right and 1 down from the cell corner.
        If Not item.Image Is Nothing Then
            e.Graphics.DrawImage(item.Image, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
        End If
        ' The text area starts 23 pixels in, past the icon, and is 25 narrower; e.g. a cell at x
        ' 0, width 300 gives text from 23 to 298, and EndEllipsis cuts longer text with an
        ' ellipsis.
        Dim textRect As New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)
        ' 選択されている項目の文字色を変更する。
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, _
                e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                textRect, _
                SystemColors.HighlightText, _
                TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, _
                e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                textRect, _
                SystemColors.ControlText, _
                TextFormatFlags.EndEllipsis)
        End If
    End Sub

    ''' <summary>
    ''' 項目が選択されている場合、削除ボタンを有効にする。
    ''' </summary>
    Private Sub HlvwHistoryItem_SelectedIndexChanged( _
        ByVal sender As Object, ByVal e As EventArgs) Handles HlvwHistoryItem.SelectedIndexChanged

        ' Delete is enabled only while at least one row is selected.
        Me.HbtnHistoryDelete.Enabled = Me.HlvwHistoryItem.SelectedIndices.Count >= 1
    End Sub

    Private Sub HlvwHistoryItem_SizeChanged( _
        ByVal sender As Object, ByVal e As EventArgs) Handles HlvwHistoryItem.SizeChanged

        If Me.allowColumnWidthChange = True Then
            ' The resize is queued with BeginInvoke so it runs after the current layout, when
            ' ClientSize already reflects a newly shown or hidden vertical scroll bar.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.AnchorHistoryItemColumn))
        End If
    End Sub

    ''' <summary>
    ''' The column is 2 pixels narrower than the client area, e.g. a client width of 300 gives a
    ''' 298-pixel column, so no horizontal scroll bar appears.
    ''' </summary>
    Private Sub AnchorHistoryItemColumn()
        ' VScrollBarが表示されている場合にVScrollBarによって項目が
        ' 隠されることを防ぐ
        Me.HistoryItemColumn.Width = Me.HlvwHistoryItem.ClientSize.Width - 2
    End Sub

    Private Sub HchkSave_CheckedChanged( _
        ByVal sender As Object, ByVal e As EventArgs) Handles HchkSave.CheckedChanged

        Me.UpdateHistorySaveControl()
    End Sub

    Private Sub SbtnSlotDelete_Click(sender As Object, e As EventArgs) Handles SbtnSlotDelete.Click
        ' This is the singleton's slot array; assignments below replace its entries directly.
        Dim slotItemList = ClipboardResident.Instance.SlotItems
        ' The query is deferred, so it reads the current SelectedItems each time FirstOrDefault
        ' runs, yielding each row's Tag.
        Dim selectedItems = From item As ListViewItem In Me.SlvwSlotItem.SelectedItems Select item.Tag
        For slotNum = 0 To slotItemList.Length - 1
            ' The lambda captures this per-iteration copy rather than the loop variable.
            Dim tempSlotNum = slotNum 'クロージャ用
            ' A slot is cleared when any selected row's Tag is the same object as the slot entry;
            ' the comparison is by reference, so equal-looking items in other slots stay.
            If selectedItems.FirstOrDefault(Function(item) item Is slotItemList(tempSlotNum)) IsNot Nothing Then
                slotItemList(tempSlotNum) = New ClipboardNoneItem
            End If
        Next
        ' Raising the slot change event makes the handler rebuild the slot list from the updated
        ' array.
        ClipboardResident.Instance.OnClipboardSlotChanged(New ClipboardEventArgs(New ClipboardNoneItem))
    End Sub

    ''' <summary>
    ''' Same drawing rules as HlvwHistoryItem_DrawSubItem, applied to the slot list.
    ''' </summary>
    Private Sub SlvwSlotItem_DrawSubItem(sender As Object, e As System.Windows.Forms.DrawListViewSubItemEventArgs) Handles SlvwSlotItem.DrawSubItem
        If e.ItemIndex = -1 Then
            Return
        End If

        Dim source As ListView = CType(sender, ListView)
        If e.ColumnIndex = 0 Then
            Dim item As IClipboardItem = CType(source.Items(e.ItemIndex).Tag, IClipboardItem)
            If item Is Nothing Then
                Return
            End If
            Me.DrawBackgroundSlotItem(source, e)
            Me.DrawSubItemSlotItem(source, e, item)
        End If
    End Sub

    Private Sub DrawBackgroundSlotItem( _
        ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)

        ' Width comes from SlotItemColumn, which AnchorSlotItemColumn keeps 2 pixels narrower than
        ' the client area.
        Dim rowRect As New Rectangle( _
            1, e.Bounds.Y, Me.SlotItemColumn.Width - 1, e.Bounds.Height)
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            ' 選択されている項目の背景を塗りつぶす。
            Using newBrush As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(newBrush, rowRect)
            End Using
        End If
        ' The dotted frame is drawn only when both the list view and this row have focus.
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            ' フォーカスのある項目の外枠を表示する。
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                rowRect = New Rectangle( _
                    rowRect.X, rowRect.Y, rowRect.Width - 1, rowRect.Height - 1)
                e.Graphics.DrawRectangle(p, rowRect) '外枠を描画する
            End Using
        End If
    End Sub

    Private Sub DrawSubItemSlotItem( _
        ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As IClipboardItem)

        ' Same layout as the history rows: 16-pixel icon at offset 4, text from 23 pixels with an
        ' ellipsis.
        If Not item.Image Is Nothing Then
            e.Graphics.DrawImage(item.Image, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
        End If
        Dim textRect As New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)
        ' 選択されている項目の文字色を変更する。
        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            TextRenderer.DrawText(e.Graphics, _
                e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                textRect, _
                SystemColors.HighlightText, _
                TextFormatFlags.EndEllipsis)
        Else
            TextRenderer.DrawText(e.Graphics, _
                e.Item.SubItems(0).Text, _
                Me.listViewFont, _
                textRect, _
                SystemColors.ControlText, _
                TextFormatFlags.EndEllipsis)
        End If
    End Sub

    Private Sub SlvwSlotItem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SlvwSlotItem.SelectedIndexChanged
        ' Delete is enabled only while at least one slot row is selected.
        Me.SbtnSlotDelete.Enabled = SlvwSlotItem.SelectedIndices.Count >= 1
    End Sub

    Private Sub SlvwSlotItem_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SlvwSlotItem.SizeChanged
        ' Deferred like the history list, and only after Load has set allowColumnWidthChange.
        If Me.allowColumnWidthChange = True Then
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.AnchorSlotItemColumn))
        End If
    End Sub

    ''' <summary>
    ''' Keeps the single slot column 2 pixels narrower than the list's client width.
    ''' </summary>
    Private Sub AnchorSlotItemColumn()
        ' VScrollBarが表示されている場合にVScrollBarによって項目が
        ' 隠されることを防ぐ
        Me.SlotItemColumn.Width = Me.SlvwSlotItem.ClientSize.Width - 2
    End Sub

    ''' <summary>
    ''' Keeps the slot save-limit label in step with SchkSave after Load.
    ''' </summary>
    Private Sub SchkSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SchkSave.CheckedChanged
        Me.UpdateSlotSaveControl()
    End Sub

End Class
