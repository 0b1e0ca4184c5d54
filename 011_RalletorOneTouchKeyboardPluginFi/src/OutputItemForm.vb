' Implements a dialog where the user builds an ordered list of output items, each a key and
' display-text pair, from a list of all available items. The caller sets OutputItem before showing
' the dialog. Load fills the left list from a shared cache and copies OutputItem into the right
' list. Add, delete, reorder and preset handlers edit only the right list box, and
' UpdateOutputItemControl keeps the Delete, Up and Down buttons in step with its selection. OK
' writes the right list back to OutputItem; closing any other way leaves OutputItem as it was.
Imports System.Collections.Generic

''' <summary>
''' [出力項目選択]ダイアログを提供します。
''' </summary>
''' <remarks>
''' </remarks>
Public Class OutputItemForm

#Region "変数"
#Region ""
    ''' <summary>
    ''' Shared by every instance of the dialog and filled on the first Load only. Later dialogs
    ''' reuse the same list, so the extra entries added under the Windows XP check are appended once
    ''' per process, not once per dialog.
    ''' </summary>
    Private Shared AllItems As List(Of KeyValuePair(Of Integer, String))
#End Region
#End Region

#Region "プロパティ"
#Region "出力項目"
    ''' <summary>
    ''' Must hold a list, which may be empty, before the form loads, because Load passes it to
    ''' AddOutputItemCore, which iterates it.
    ''' </summary>
    Private _OutputItem As List(Of KeyValuePair(Of Integer, String))
    ''' <summary>
    ''' 選択された出力項目を取得、設定します。
    ''' </summary>
    ''' <value>出力項目リスト</value>
    ''' <returns>出力項目リスト</returns>
    ''' <remarks>
    ''' ダイアログ表示時にデフォルトを指定します。
    ''' </remarks>
    Public Property OutputItem() As List(Of KeyValuePair(Of Integer, String))
        Get
            Return Me._OutputItem
        End Get
        Set(ByVal value As List(Of KeyValuePair(Of Integer, String)))
            Me._OutputItem = value
        End Set
    End Property

#End Region
#End Region

#Region "メソッド"
#Region "項目の追加、削除"
    ''' <summary>
    ''' [項目一覧]の選択された項目を[出力項目]に追加します。
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub AddOutputItem()
        Dim OutputItem As List(Of KeyValuePair(Of Integer, String)) = GetOutputItem()
        Dim SelectedItem As List(Of KeyValuePair(Of Integer, String)) = GetSelectedItem()

        Dim AddedItem As New List(Of KeyValuePair(Of Integer, String))
        For Each Item As KeyValuePair(Of Integer, String) In SelectedItem
            ' Duplicates are detected by Key alone, so an entry whose key is already in the output
            ' list is skipped even if its text differs. For example, with output keys 1 and 2 and
            ' selected keys 2 and 5, only key 5 is added.
            If Not OutputItem.Exists(Function(p) p.Key = Item.Key) Then
                '重複項目でない場合
                AddedItem.Add(Item)
            End If
        Next

        ' When nothing new was added, the return leaves the left-hand selection in place; the
        ' selection is cleared only after a successful add.
        If AddedItem.Count = 0 Then
            Return
        End If
        Me.AddOutputItemCore(AddedItem)

        Me.lstItemList.SelectedItems.Clear()
    End Sub
    ''' <summary>
    ''' 指定された項目を[出力項目]に追加します。
    ''' </summary>
    ''' <param name="outputItem">[出力項目]に追加する項目のリスト</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub AddOutputItemCore(ByVal outputItem As List(Of KeyValuePair(Of Integer, String)))
        Using update As New UpdateBlock(Me.lstOutputItem)
            For Each Item As KeyValuePair(Of Integer, String) In outputItem
                Me.lstOutputItem.Items.Add(New KeyValuePair(Of Integer, String)(Item.Key, Item.Value))
            Next
        End Using

        ' Items are appended at the end, which can change whether Down is allowed for the current
        ' selection, so the button states are recomputed.
        Me.UpdateOutputItemControl()
    End Sub
    ''' <summary>
    ''' [出力項目]の選択された項目を削除します。
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub DeleteOutputItem()
        ' The selected items are copied first because removing entries from Items changes the live
        ' SelectedItems collection that would otherwise still be in the middle of enumeration.
        Dim DeletedItem As New List(Of Object)
        For Each Item As Object In Me.lstOutputItem.SelectedItems
            DeletedItem.Add(Item)
        Next

        For Each Item As Object In DeletedItem
            Me.lstOutputItem.Items.Remove(Item)
        Next
    End Sub
#End Region
#Region "項目の一覧"
    ''' <summary>
    ''' [項目一覧]の選択された項目を取得します。
    ''' </summary>
    ''' <returns>項目一覧の選択された項目</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetSelectedItem() As List(Of KeyValuePair(Of Integer, String))
        Dim SelectedItem As New List(Of KeyValuePair(Of Integer, String))
        For Each Item As Object In Me.lstItemList.SelectedItems
            ' The cast succeeds because both list boxes are only ever filled with KeyValuePair(Of
            ' Integer, String) values.
            SelectedItem.Add(DirectCast(Item, KeyValuePair(Of Integer, String)))
        Next
        Return SelectedItem
    End Function
    ''' <summary>
    ''' [出力項目]に設定されている項目一覧を取得します。
    ''' </summary>
    ''' <returns>出力項目に設定されている項目一覧</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetOutputItem() As List(Of KeyValuePair(Of Integer, String))
        Dim OutputItem As New List(Of KeyValuePair(Of Integer, String))
        For Each Item As Object In Me.lstOutputItem.Items
            OutputItem.Add(DirectCast(Item, KeyValuePair(Of Integer, String)))
        Next
        Return OutputItem
    End Function

#Region "出力項目調整ボタン"
    ''' <summary>
    ''' [出力項目調整ボタン]が使用可能かどうか調整します。
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub UpdateOutputItemControl()
        ' Up and Down look only at the first selected index, even when several items are selected.
        ' For example, with four items and index 3 selected, Up is enabled and Down is disabled.
        Me.btnDelete.Enabled = (Me.lstOutputItem.SelectedIndex <> -1)

        If Me.lstOutputItem.SelectedIndices.Count = 0 Then
            Me.btnOutputItemUp.Enabled = False
        Else
            Me.btnOutputItemUp.Enabled = (Me.lstOutputItem.SelectedIndices(0) > 0)
        End If

        If Me.lstOutputItem.SelectedIndices.Count = 0 Then
            Me.btnOutputItemDown.Enabled = False
        Else
            Me.btnOutputItemDown.Enabled = (Me.lstOutputItem.SelectedIndices(0) <> (Me.lstOutputItem.Items.Count - 1))
        End If
    End Sub
#End Region
#End Region
#End Region

#Region "イベント"
    Private Sub OutputItemForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
#Region "項目一覧"
        '項目一覧取得
        If OutputItemForm.AllItems Is Nothing Then
            ' The cache is built only when it is still Nothing, so the extra entries below are
            ' appended on the first load alone.
            OutputItemForm.AllItems = Shell.AllFileItem()
            If CommandHelper.IsWindowsXP() Then
                AllItems.Add(New KeyValuePair(Of Integer, String)(155, "ファイル名"))
                AllItems.Add(New KeyValuePair(Of Integer, String)(176, "フォルダ名"))
                AllItems.Add(New KeyValuePair(Of Integer, String)(177, "フォルダのパス"))
                AllItems.Add(New KeyValuePair(Of Integer, String)(178, "フォルダ"))
                AllItems.Add(New KeyValuePair(Of Integer, String)(180, "パス"))
            End If
        End If

        Me.ClientSize = New System.Drawing.Size(485, 253)

        ' DisplayMember set to Value makes each list show the text part of the pair while still
        ' holding the key.
        Me.lstItemList.DisplayMember = "Value"
        'ListBox項目一覧
        Using update As New UpdateBlock(Me.lstItemList)
            Me.lstItemList.Items.Clear()
            For Each Item As KeyValuePair(Of Integer, String) In OutputItemForm.AllItems
                Me.lstItemList.Items.Add(Item)
            Next
        End Using
#End Region

#Region "出力項目"
        'ListBox出力項目
        Me.lstOutputItem.DisplayMember = "Value"
        Me.lstOutputItem.Items.Clear()
        ' The caller-supplied list is copied in as new entries, so editing the list box does not
        ' change OutputItem until OK is pressed.
        Me.AddOutputItemCore(Me.OutputItem)

        Me.UpdateOutputItemControl()
#End Region
    End Sub
    Private Sub lstItemList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstItemList.MouseDoubleClick
        If Me.lstItemList.SelectedItems.Count = 0 Then
            Return
        End If

        ' The selection check comes first, so a double-click on empty space does nothing, and only
        ' a left-button double-click adds items.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        Me.AddOutputItem()
    End Sub
    Private Sub lstItemList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstItemList.SelectedIndexChanged
        Me.btnAdd.Enabled = (Me.lstItemList.SelectedIndex <> -1)
    End Sub
    Private Sub lstOutputItem_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstOutputItem.MouseDoubleClick
        If Me.lstOutputItem.SelectedItems.Count = 0 Then
            Return
        End If

        ' A left-button double-click on the output list removes every selected entry, the same as
        ' the Delete button.
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then
            Return
        End If

        Me.DeleteOutputItem()
    End Sub
    Private Sub lstOutputItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOutputItem.SelectedIndexChanged
        Me.UpdateOutputItemControl()
    End Sub
#Region "項目選択ボタン"
    Private Sub btnOutputItemUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutputItemUp.Click
        ' Relies on Up being enabled only when the first selected index is above 0, so index - 1
        ' is valid. For example, index 2 swaps items 1 and 2.
        Dim index As Integer = Me.lstOutputItem.SelectedIndices(0)
        Dim swap As Object

        swap = Me.lstOutputItem.Items(index - 1)
        Me.lstOutputItem.Items(index - 1) = Me.lstOutputItem.Items(index)
        Me.lstOutputItem.Items(index) = swap

        ' Clearing the selection first leaves only the moved item selected at its new position,
        ' even if several items were selected before.
        Me.lstOutputItem.SelectedIndices.Clear()
        Me.lstOutputItem.SelectedIndex = index - 1

        Me.UpdateOutputItemControl()
    End Sub
    Private Sub btnOutputItemDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOutputItemDown.Click
        ' Relies on Down being disabled for the last item, so index + 1 stays within Items.
        Dim index As Integer = Me.lstOutputItem.SelectedIndices(0)
        Dim swap As Object

        swap = Me.lstOutputItem.Items(index + 1)
        Me.lstOutputItem.Items(index + 1) = Me.lstOutputItem.Items(index)
        Me.lstOutputItem.Items(index) = swap

        Me.lstOutputItem.SelectedIndices.Clear()
        Me.lstOutputItem.SelectedIndex = index + 1

        Me.UpdateOutputItemControl()
    End Sub
    Private Sub btnFileItemAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileItemAdd.Click
        Dim OutputItem As List(Of KeyValuePair(Of Integer, String)) = GetOutputItem()

        Dim FileItem As New List(Of KeyValuePair(Of Integer, String))
        ' A fixed preset of five entries is appended in this order, skipping any whose key is
        ' already present. Their keys and texts are written here directly rather than looked up in
        ' AllItems.
        FileItem.Add(New KeyValuePair(Of Integer, String)(155, "ファイル名"))
        FileItem.Add(New KeyValuePair(Of Integer, String)(177, "フォルダのパス"))
        FileItem.Add(New KeyValuePair(Of Integer, String)(1, "サイズ"))
        FileItem.Add(New KeyValuePair(Of Integer, String)(2, "種類"))
        FileItem.Add(New KeyValuePair(Of Integer, String)(3, "更新日時"))

        Dim AddedFileItem As New List(Of KeyValuePair(Of Integer, String))
        For Each Item As KeyValuePair(Of Integer, String) In FileItem
            If Not OutputItem.Exists(Function(p) p.Key = Item.Key) Then
                '重複項目でない場合
                AddedFileItem.Add(Item)
            End If
        Next

        If AddedFileItem.Count = 0 Then
            Return
        End If
        Me.AddOutputItemCore(AddedFileItem)

        ' Only the left-hand selection is cleared, as in AddOutputItem; the output list keeps its
        ' own selection.
        Me.lstItemList.SelectedItems.Clear()
    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Me.AddOutputItem()
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.DeleteOutputItem()
    End Sub
    Private Sub btnAllDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllDelete.Click
        Me.lstOutputItem.Items.Clear()
        ' With the list empty, no index is selected, so Delete, Up and Down all become disabled.
        Me.UpdateOutputItemControl()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only this handler updates OutputItem, replacing it with a new list built from the
        ' current contents of the list box. Setting DialogResult then closes a modally shown
        ' dialog.
        Me.OutputItem = Me.GetOutputItem()
        Me.DialogResult = DialogResult.OK
    End Sub
#End Region
#End Region
End Class
