' Edits and persists the Explorer resident settings and shows the Explorer history as an
' owner-drawn list. Load reads the Setting dictionary into the controls, and UpdateParameter
' writes them back as strings that Load can parse again. The history list is rebuilt from
' ExplorerResident.Instance by ShowHistoryItems whenever its ExplorerHistoryChanged event fires,
' and this control also raises that event after a delete. Each row's Tag holds a ListDrawItem
' whose icon is disposed before rows are cleared and again on Disposed. Column width tracking is
' enabled only after Load has finished.
Option Strict On
Option Explicit On
Imports System.IO
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.OneTouchKeyboard.Plugin.ExplorerPlugin
Partial Public Class ExplorerResidentSettingControl
    Inherits ResidentSettingControl

    ''' <summary>
    ''' Booleans are stored as "True"/"False" through ToString, which Boolean.Parse in Load reads
    ''' back.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        Setting(ExplorerResidentSettingKey.EndOnly) = HchkEndOnly.Checked.ToString()
        Setting(ExplorerResidentSettingKey.PathChange) = HchkPathChange.Checked.ToString()
        HnudMaxItemCount.Text = HnudMaxItemCount.Value.ToString()
        Setting(ExplorerResidentSettingKey.MaxItemCount) = HnudMaxItemCount.Value.ToString()
        Setting(ExplorerResidentSettingKey.Save) = HchkSave.Checked.ToString()
    End Sub

    ''' <summary>
    ''' Always returns Nothing, so this control reports no validation message.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return Nothing
    End Function

    ''' <summary>
    ''' Holds the name and icon that the DrawSubItem handlers paint for one history row; it is
    ''' stored in ListViewItem.Tag.
    ''' </summary>
    Private Class ListDrawItem
        Private _Text As String
        Private _Image As Image
        Private _Index As Integer

        ''' <summary>
        ''' Index defaults to 0 when this overload is used.
        ''' </summary>
        Public Sub New(ByVal text As String, ByVal image As Image)
            _Text = text
            _Image = image
            _Index = 0
        End Sub

        Public Sub New(ByVal text As String, ByVal image As Image, ByVal index As Integer)
            _Text = text
            _Image = image
            _Index = index
        End Sub

        Public Property Text() As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                _Text = value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return _Image
            End Get
            Set(ByVal value As Image)
                _Image = value
            End Set
        End Property

        Public Property Index() As Integer
            Get
                Return _Index
            End Get
            Set(ByVal value As Integer)
                _Index = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class

    ''' <summary>
    ''' Created in Load and disposed in Disposed; it is used for row text in place of the list
    ''' view's own font.
    ''' </summary>
    Private listViewFont As Font
    ''' <summary>
    ''' Stays False until Load ends, so SizeChanged events raised during initialization do not
    ''' resize the column.
    ''' </summary>
    Private allowColumnWidthChange As Boolean

    ' =============================================================================
    ' 関数名：AddHistoryItem
    ' 機能　：ヒストリーアイテムをリストに追加する
    ' 引数　：historyItem 追加するヒストリーアイテム
    ' 戻り値：なし
    ' =============================================================================
    Private Sub AddHistoryItem(ByVal historyItem As ExplorerHistoryItem)
        ' One-element array, so the item has exactly one sub-item, which holds the name.
        Dim item As New ListViewItem(New String() {""})
        ' Without this, the per-sub-item ForeColor below would be ignored in favour of the item's
        ' style.
        item.UseItemStyleForSubItems = False

        For Each subItem As ListViewItem.ListViewSubItem In item.SubItems
            subItem.ForeColor = SystemColors.ControlText
        Next

        SetHistoryItemToListViewItem(historyItem, item)

        lvwHistoryItem.Items.Add(item)
    End Sub

    Private Sub SetHistoryItemToListViewItem(ByVal historyItem As ExplorerHistoryItem, ByVal item As ListViewItem)
        item.SubItems(0).Text = historyItem.Name
        item.ToolTipText = historyItem.ToolTip

        Dim icon As Image = Nothing
        ' Existing folders get their icon by path; other paths go through a PIDL from
        ' ExplorerHelper.
        If Directory.Exists(historyItem.Path) Then
            icon = NativeMethodManaged.GetSmallIconBitmap(historyItem.Path)
        Else
            Dim pPidl As IntPtr = ExplorerHelper.GetPidl(historyItem.Path)
            icon = NativeMethodManaged.GetSmallIconBitmap(pPidl)
            ' The PIDL is freed only when it is non-zero and is not the desktop's own PIDL.
            If pPidl <> IntPtr.Zero AndAlso ShellItem.GetDeskTop().Pidl <> pPidl Then
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pPidl)
            End If
        End If

        ' The icon Bitmap is owned by this Tag and is disposed in ShowHistoryItems or Disposed.
        item.Tag = New ListDrawItem(historyItem.Name, icon)
    End Sub

    Private Sub ExplorerResidentSettingControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Unhooks from the singleton so its event stops calling back into this disposed control.
        RemoveHandler ExplorerResident.Instance.ExplorerHistoryChanged, AddressOf Me.Explorer_ExplorerHistoryChanged

        ' Every row Tag is cast to ListDrawItem, which holds because SetHistoryItemToListViewItem
        ' sets each Tag.
        For Each list As ListDrawItem In From listItem As ListViewItem In lvwHistoryItem.Items.Cast(Of ListViewItem)() Select listItem.Tag
            If list.Image IsNot Nothing Then
                list.Image.Dispose()
            End If
        Next
        If Me.listViewFont IsNot Nothing Then
            Me.listViewFont.Dispose()
            Me.listViewFont = Nothing
        End If
    End Sub

    Private Sub ExplorerResidentSettingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Me.Load

        If CommandHelper.IsWindowsXP Then
            lvwHistoryItem.Font = New Font(lvwHistoryItem.Font.Name, 13, FontStyle.Regular, GraphicsUnit.Point)
        End If

        ' Row text is drawn at 9pt even when the list font was raised to 13pt on XP above.
        listViewFont = New Font(lvwHistoryItem.Font.Name, 9, FontStyle.Regular, GraphicsUnit.Point)

        If Setting.ContainsKey(ExplorerResidentSettingKey.EndOnly) Then
            ' Boolean.Parse throws if the stored string is not "True" or "False".
            HchkEndOnly.Checked = Boolean.Parse(Setting(ExplorerResidentSettingKey.EndOnly))
        End If
        If Setting.ContainsKey(ExplorerResidentSettingKey.PathChange) Then
            HchkPathChange.Checked = Boolean.Parse(Setting(ExplorerResidentSettingKey.PathChange))
        End If
        ' EndOnly defaults to checked only when neither option has been stored yet.
        If (Not Setting.ContainsKey(ExplorerResidentSettingKey.EndOnly)) AndAlso _
          (Not Setting.ContainsKey(ExplorerResidentSettingKey.PathChange)) Then
            HchkEndOnly.Checked = True
        End If
        If Setting.ContainsKey(ExplorerResidentSettingKey.MaxItemCount) Then
            ' Int32.Parse throws on malformed text, and NumericUpDown.Value throws if the number
            ' lies outside the control's range.
            HnudMaxItemCount.Value = Int32.Parse(Setting(ExplorerResidentSettingKey.MaxItemCount))
        Else
            HnudMaxItemCount.Value = 20
        End If
        If Setting.ContainsKey(ExplorerResidentSettingKey.Save) Then
            HchkSave.Checked = Boolean.Parse(Setting(ExplorerResidentSettingKey.Save))
        Else
            HchkSave.Checked = False
        End If

        ShowHistoryItems()
        AddHandler ExplorerResident.Instance.ExplorerHistoryChanged, AddressOf Me.Explorer_ExplorerHistoryChanged

        ' Anchoring is enabled now and applied once directly, since SizeChanged may not fire again
        ' after Load.
        allowColumnWidthChange = True
        AnchorHistoryItemColumn()
    End Sub

    Private Sub ShowHistoryItems()
        Using New UpdateBlock(Me.lvwHistoryItem)

            ' Old icons are disposed before Clear drops the rows that reference them.
            For Each listItem As ListDrawItem In From item As ListViewItem In lvwHistoryItem.Items.Cast(Of ListViewItem)() Select item.Tag
                If listItem.Image IsNot Nothing Then
                    listItem.Image.Dispose()
                End If
            Next

            lvwHistoryItem.Items.Clear()

            ' Rows are added in list order, so row index N matches history index N, which the
            ' delete handler relies on.
            For Each historyItem As ExplorerHistoryItem In ExplorerResident.Instance.GetAllHistoryItems()
                AddHistoryItem(historyItem)
            Next
        End Using
    End Sub

    Private Sub Explorer_ExplorerHistoryChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowHistoryItems()
    End Sub

    Private Sub HbtnHistoryDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HbtnHistoryDelete.Click

        Dim historyItems As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems()

        ' Indices are removed from highest to lowest so earlier removals do not shift later ones;
        ' with rows 1 and 3 selected, 3 is removed first, then 1.
        For Each selectIndex As Integer In From item In lvwHistoryItem.SelectedIndices Order By item Descending
            historyItems.RemoveAt(selectIndex)
        Next

        ' Raising the event makes Explorer_ExplorerHistoryChanged rebuild the rows from the
        ' updated history.
        ExplorerResident.Instance.OnExplorerHistoryChanged(EventArgs.Empty)
    End Sub

    Private Sub HlvwHistoryItem_DrawSubItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawListViewSubItemEventArgs) _
        Handles lvwHistoryItem.DrawSubItem
        ' Skips calls that carry no valid row.
        If e.ItemIndex = -1 Then Return

        Dim tempLv As ListView = DirectCast(sender, ListView)

        ' Only the first column is custom-painted; the Tag is the ListDrawItem set when the row
        ' was built.
        If e.ColumnIndex = 0 Then
            Dim item As ListDrawItem = DirectCast(tempLv.Items(e.ItemIndex).Tag, ListDrawItem)

            DrawBackgroundHistoryItem(tempLv, e)
            DrawSubItemHistoryItem(tempLv, e, item)
        End If 'End If e.ColumnIndex = 0
    End Sub

    Private Sub DrawBackgroundHistoryItem(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs)
        Const marginLeft As Integer = 1
        Const marginTop As Integer = 1
        Const marginBottom As Integer = 0

        ' Spans the whole column from x=1; for example, column width 200 and bounds Y=40,
        ' Height=18 give (1, 41, 199, 18).
        Dim rect As New Rectangle(marginLeft, e.Bounds.Y + marginTop, HistoryItemColumn.Width - marginLeft, e.Bounds.Height - marginBottom)

        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            Using br As New SolidBrush(SystemColors.Highlight)
                e.Graphics.FillRectangle(br, rect)
            End Using
        End If
        If sender.Focused AndAlso sender.Items(e.ItemIndex).Focused Then
            Using p As New Pen(Color.Black)
                p.DashStyle = Drawing2D.DashStyle.Dot
                ' Width shrinks by one more pixel because DrawRectangle's outline reaches one
                ' pixel past the width; 199 becomes 198.
                rect = New Rectangle(rect.X, rect.Y, rect.Width - marginLeft, rect.Height - marginBottom)
                e.Graphics.DrawRectangle(p, rect)
            End Using
        End If
    End Sub

    Private Sub DrawSubItemHistoryItem(ByVal sender As ListView, ByVal e As DrawListViewSubItemEventArgs, ByVal item As ListDrawItem)
        ' アイコンの描画
        If item.Image IsNot Nothing Then
            ' Icon is drawn 16x16 at 4 pixels from the left edge and 1 pixel from the top.
            e.Graphics.DrawImage(item.Image, e.Bounds.X + 4, e.Bounds.Y + 1, 16, 16)
        End If

        ' テキストの描画位置の矩形を取得（さらに1単位分右にずらしている）
        Dim rect As New Rectangle(e.Bounds.X + 23, e.Bounds.Y + 3, e.Bounds.Width - 25, e.Bounds.Height - 3)

        If sender.SelectedIndices.Contains(e.ItemIndex) Then
            ' 選択されているアイテムであればテキストはハイライト色
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, Me.listViewFont, rect, SystemColors.HighlightText, TextFormatFlags.EndEllipsis)
        Else
            ' EndEllipsis cuts long names to fit the rectangle that starts after the icon, at
            ' X+23.
            TextRenderer.DrawText(e.Graphics, e.Item.SubItems(0).Text, Me.listViewFont, rect, SystemColors.ControlText, TextFormatFlags.EndEllipsis)
        End If
    End Sub

    Private Sub lvwHistoryItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwHistoryItem.SelectedIndexChanged
        ' Delete is enabled only while at least one row is selected.
        HbtnHistoryDelete.Enabled = lvwHistoryItem.SelectedIndices.Count >= 1
    End Sub

#Region "カラムヘッダーの大きさ調整"
    ''' <summary>
    ''' BeginInvoke defers the resize until the current size change has been processed.
    ''' </summary>
    Private Sub lvwHistoryItem_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwHistoryItem.SizeChanged
        ' 列幅変更を許可されている場合（Load終了時にTrueになる）
        If allowColumnWidthChange Then
            ' 列幅のアンカー処理イベントを呼び出す
            BeginInvoke(New MethodInvoker(AddressOf AnchorHistoryItemColumn))
        End If
    End Sub

    ''' <summary>
    ''' A client width of 300 gives a column width of 298, which leaves room so no horizontal scroll
    ''' bar appears.
    ''' </summary>
    Private Sub AnchorHistoryItemColumn()
        ' リストビューのサイズにあわせて自動調整
        HistoryItemColumn.Width = (lvwHistoryItem.ClientSize.Width - 2)
    End Sub
#End Region

End Class
