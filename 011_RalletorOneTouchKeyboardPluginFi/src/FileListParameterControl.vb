' Edits the settings of a file-list command, using the string dictionary Parameter inherited from
' CommandParameterControl. The Load handler copies saved values into text boxes, radio buttons,
' check boxes and an ordered list of output columns. UpdateParameter writes them back, and for
' each option flag only the presence of its key matters. ValidateMessage reports a missing save
' path or an empty column list. The columns are held in the list box as KeyValuePair(Of Integer,
' String) items and pass through FileHelper.ToOutputItem and FromOutputItem as one stored string;
' the reorder buttons and the edit dialog keep that list in order.
Imports System.Text

Public Class FileListParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        ' An empty root folder removes the key instead of storing "", so Execute can tell that
        ' no folder was given.
        If txtRootFolder.Text = String.Empty Then
            Parameter.Remove(FileListParameterKey.RootFolder)
        Else
            Parameter(FileListParameterKey.RootFolder) = txtRootFolder.Text
        End If
        Parameter(FileListParameterKey.Save) = txtSave.Text
        ' Select Case True takes the first checked radio button, and comma is the fallback when
        ' neither tab nor indent is checked. Load also maps any unknown stored value to comma, so
        ' the format survives a save and reload.
        Select Case True
            Case rdbTab.Checked
                Parameter(FileListParameterKey.OutputFormat) = "タブ"
            Case rdbIndent.Checked
                Parameter(FileListParameterKey.OutputFormat) = "インデント"
            Case Else
                Parameter(FileListParameterKey.OutputFormat) = "カンマ"
        End Select
        ' For this flag and the ones below, Load tests only ContainsKey, so the stored Japanese
        ' text is never read back. Removing the key on a cleared box is what makes it load as
        ' cleared.
        If chkUnicode.Checked Then
            Parameter(FileListParameterKey.OutputUnicode) = "Unicode"
        Else
            Parameter.Remove(FileListParameterKey.OutputUnicode)
        End If
        ' The columns are serialized in list box order, so moving an item with the up and down
        ' buttons changes the column order of the output.
        Parameter(FileListParameterKey.OutputItem) = FileHelper.ToOutputItem(GetOutputItem())
        ' This builds a readable summary from the first column name and the count. With the
        ' default five columns it gives "ファイル名 (5 項目)", and the key is removed when the list is
        ' empty.
        If lstOutputItem.Items.Count > 0 Then
            Dim item = DirectCast(lstOutputItem.Items(0), KeyValuePair(Of Integer, String))
            Parameter(FileListParameterKey.OutputItemDisplay) = String.Format("{0} ({1} 項目)", item.Value, lstOutputItem.Items.Count.ToString())
        Else
            Parameter.Remove(FileListParameterKey.OutputItemDisplay)
        End If
        If chkQuote.Checked Then
            Parameter(FileListParameterKey.OutputQuote) = "引用符"
        Else
            Parameter.Remove(FileListParameterKey.OutputQuote)
        End If
        If chkSubDirectory.Checked Then
            Parameter(FileListParameterKey.SubDirectory) = "サブディレクトリを含む"
        Else
            Parameter.Remove(FileListParameterKey.SubDirectory)
        End If
        If chkRemoveFolder.Checked Then
            Parameter(FileListParameterKey.RemoveFolder) = "フォルダを除外"
        Else
            Parameter.Remove(FileListParameterKey.RemoveFolder)
        End If
        If chkRemoveHiddenFile.Checked Then
            Parameter(FileListParameterKey.RemoveHiddenFile) = "隠しファイルを除外"
        Else
            Parameter.Remove(FileListParameterKey.RemoveHiddenFile)
        End If
        If chkRemoveSystem.Checked Then
            Parameter(FileListParameterKey.RemoveSystem) = "システム ファイルを除外"
        Else
            Parameter.Remove(FileListParameterKey.RemoveSystem)
        End If
    End Sub

    ''' <summary>
    ''' Each problem adds one line, and an empty string means the input is valid. The root folder is
    ''' not checked here.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Dim result As New StringBuilder
        If txtSave.Text = String.Empty Then
            '出力先を入力します。
            result.AppendLine("出力先を入力します。")
        End If
        If lstOutputItem.Items.Count = 0 Then
            '出力項目に項目を追加します。
            result.AppendLine("出力項目に項目を追加します。")
        End If
        Return result.ToString()
    End Function

    ''' <summary>
    ''' This replaces the whole list with new pairs copied from the argument. Clearing resets the
    ''' selection, and it does not refresh the move buttons, so callers call UpdateOutputItemControl
    ''' afterwards.
    ''' </summary>
    Public Sub SetOutputItem(ByVal outputItem As List(Of KeyValuePair(Of Integer, String)))
        Using New UpdateBlock(lstOutputItem)
            lstOutputItem.Items.Clear()
            For Each item In outputItem
                lstOutputItem.Items.Add(New KeyValuePair(Of Integer, String)(item.Key, item.Value))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' With no selection, SelectedIndex is -1, so up is disabled. Down needs a selected item that
    ''' is not the last one: with 5 items and index 4 it is disabled.
    ''' </summary>
    Private Sub UpdateOutputItemControl()
        btnOutputItemUp.Enabled = (lstOutputItem.SelectedIndex > 0)
        If lstOutputItem.Items.Count > 0 Then
            If lstOutputItem.SelectedIndex = -1 Then
                btnOutputItemDown.Enabled = False
            Else
                btnOutputItemDown.Enabled = (lstOutputItem.SelectedIndex <> lstOutputItem.Items.Count - 1)
            End If
        Else
            btnOutputItemDown.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This casts every list box item back to a pair, so the list must hold only KeyValuePair(Of
    ''' Integer, String) entries or the cast throws.
    ''' </summary>
    Private Function GetOutputItem() As List(Of KeyValuePair(Of Integer, String))
        Dim result As New List(Of KeyValuePair(Of Integer, String))
        For Each item In lstOutputItem.Items
            result.Add(DirectCast(item, KeyValuePair(Of Integer, String)))
        Next
        Return result
    End Function

    Private Sub FileListParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A missing key leaves the text box with its design-time text.
        If Parameter.ContainsKey(FileListParameterKey.RootFolder) Then txtRootFolder.Text = Parameter(FileListParameterKey.RootFolder)
        If Parameter.ContainsKey(FileListParameterKey.Save) Then txtSave.Text = Parameter(FileListParameterKey.Save)
        If Parameter.ContainsKey(FileListParameterKey.OutputFormat) Then
            Select Case Parameter(FileListParameterKey.OutputFormat)
                Case "タブ" : rdbTab.Checked = True
                Case "インデント" : rdbIndent.Checked = True
                Case Else : rdbComma.Checked = True
            End Select
        Else
            rdbComma.Checked = True
        End If
        If Parameter.ContainsKey(FileListParameterKey.OutputUnicode) Then
            chkUnicode.Checked = True
        Else
            chkUnicode.Checked = False
        End If
        ' The list box shows the Value part of each pair, and the numeric Key stays hidden but is
        ' saved with it.
        lstOutputItem.DisplayMember = "Value"
        If Parameter.ContainsKey(FileListParameterKey.OutputItem) Then
            Dim outputItem = FileHelper.FromOutputItem(Parameter(FileListParameterKey.OutputItem))
            SetOutputItem(outputItem)
        Else
            ' A command without a saved column list starts with these five columns in this order,
            ' and the numbers are stored unchanged.
            Dim outputItem = New List(Of KeyValuePair(Of Integer, String))
            outputItem.Add(New KeyValuePair(Of Integer, String)(155, "ファイル名"))
            outputItem.Add(New KeyValuePair(Of Integer, String)(177, "フォルダのパス"))
            outputItem.Add(New KeyValuePair(Of Integer, String)(1, "サイズ"))
            outputItem.Add(New KeyValuePair(Of Integer, String)(2, "種類"))
            outputItem.Add(New KeyValuePair(Of Integer, String)(3, "更新日時"))
            SetOutputItem(outputItem)
        End If
        If Parameter.ContainsKey(FileListParameterKey.OutputQuote) Then
            chkQuote.Checked = True
        Else
            chkQuote.Checked = False
        End If
        If Parameter.ContainsKey(FileListParameterKey.SubDirectory) Then
            chkSubDirectory.Checked = True
        Else
            chkSubDirectory.Checked = False
        End If
        If Parameter.ContainsKey(FileListParameterKey.RemoveFolder) Then
            chkRemoveFolder.Checked = True
        Else
            chkRemoveFolder.Checked = False
        End If
        If Parameter.ContainsKey(FileListParameterKey.RemoveHiddenFile) Then
            chkRemoveHiddenFile.Checked = True
        Else
            ' No saved flag means checked only when OutputFormat is also absent, which is the state
            ' of a never-saved command. OutputFormat is written on every save, so a cleared box
            ' stays cleared even when the root folder was left empty.
            chkRemoveHiddenFile.Checked = Not Parameter.ContainsKey(FileListParameterKey.OutputFormat)
        End If
        If Parameter.ContainsKey(FileListParameterKey.RemoveSystem) Then
            chkRemoveSystem.Checked = True
        Else
            ' Same default rule as the hidden-file box: absent key plus absent OutputFormat means
            ' checked.
            chkRemoveSystem.Checked = Not Parameter.ContainsKey(FileListParameterKey.OutputFormat)
        End If
        ' No item is selected after loading, so both move buttons start disabled.
        UpdateOutputItemControl()
    End Sub

    Private Sub txtRootFolder_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtRootFolder.DragDrop
        ' Only the first dropped path is used. A folder is taken as is, and a file gives its
        ' parent folder, so dropping C:\a\b.txt sets C:\a.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            If files.Length > 0 Then
                If System.IO.Directory.Exists(files(0)) Then
                    txtRootFolder.Text = files(0)
                Else
                    txtRootFolder.Text = System.IO.Path.GetDirectoryName(files(0))
                End If
            End If
        End If
    End Sub

    Private Sub txtRootFolder_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtRootFolder.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Without the Link effect the drop is refused and DragDrop never fires.
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub btnRootFolderReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRootFolderReference.Click
        Using dlg As New FolderBrowserDialog()
            dlg.ShowNewFolderButton = False
            dlg.Description = "リストを作成するフォルダを選択します。"
            ' A path that is not an existing folder is not preselected, and the dialog opens at
            ' its default location.
            If System.IO.Directory.Exists(txtRootFolder.Text) Then
                dlg.SelectedPath = txtRootFolder.Text
            End If
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                txtRootFolder.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    Private Sub txtSave_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSave.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
            If files.Length > 0 Then
                ' The save path takes the first dropped path as it is, whether it names a file or
                ' a folder.
                txtSave.Text = files(0)
            End If
        End If
    End Sub

    Private Sub txtSave_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSave.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub btnOutputReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReference.Click
        Using dlg As New SaveFileDialog
            ' The order of the filters matters: FilterIndex is 1-based, and the Select below maps
            ' 1 to comma, 2 to tab and 3 to indent. The fourth filter, all files, leaves the
            ' format unchanged.
            dlg.Filter = "CSV (カンマ区切り) (*.csv)|*.csv|テキスト (タブ区切り) (*.txt)|*.txt|テキスト (インデント) (*.txt)|*.txt|全てのファイル (*.*)|*.*"
            ' Path parsing of the typed text can throw on malformed input; the exception is
            ' ignored so the dialog still opens, just without the initial folder or name.
            Try
                If txtSave.Text.Trim = String.Empty Then
                    dlg.FileName = "FileList"
                Else
                    dlg.InitialDirectory = System.IO.Path.GetDirectoryName(txtSave.Text)
                    dlg.FileName = System.IO.Path.GetFileName(txtSave.Text)
                End If
            Catch ex As Exception
            End Try
            dlg.AutoUpgradeEnabled = True
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            dlg.RestoreDirectory = True
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                txtSave.Text = dlg.FileName
                Select Case dlg.FilterIndex
                    Case 1
                        rdbComma.Checked = True
                    Case 2
                        rdbTab.Checked = True
                    Case 3
                        rdbIndent.Checked = True
                    Case Else
                End Select
            End If
        End Using
    End Sub

    Private Sub lstOutputItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOutputItem.SelectedIndexChanged
        UpdateOutputItemControl()
    End Sub

    Private Sub btnOutputItemUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputItemUp.Click
        ' This relies on the up button being enabled only when SelectedIndex > 0, so index - 1 is
        ' a valid slot. The two items are swapped and the moved item is reselected so it can be
        ' moved again.
        Dim index = lstOutputItem.SelectedIndex
        Dim item = lstOutputItem.Items(index - 1)
        lstOutputItem.Items(index - 1) = lstOutputItem.Items(index)
        lstOutputItem.Items(index) = item
        lstOutputItem.SelectedIndex = index - 1
        UpdateOutputItemControl()
    End Sub

    Private Sub btnOutputItemDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputItemDown.Click
        ' This mirrors the up button and relies on down being enabled only when the selected item
        ' is not last, so index + 1 exists.
        Dim index = lstOutputItem.SelectedIndex
        Dim item = lstOutputItem.Items(index + 1)
        lstOutputItem.Items(index + 1) = lstOutputItem.Items(index)
        lstOutputItem.Items(index) = item
        lstOutputItem.SelectedIndex = index + 1
        UpdateOutputItemControl()
    End Sub

    Private Sub btnOutputItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputItemEdit.Click
        Using dlg As New OutputItemForm
            ' The dialog edits a copy taken from GetOutputItem, so a cancel leaves the list
            ' untouched and only OK replaces it.
            dlg.OutputItem = GetOutputItem()
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                SetOutputItem(dlg.OutputItem)
                UpdateOutputItemControl()
            End If
        End Using
    End Sub

End Class
