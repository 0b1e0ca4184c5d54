' Edits the parameters of a file attribute change command: a list of paths, new creation,
' last-write and last-access times, and read-only and hidden flags, all kept as strings in the
' Parameter dictionary. The Load handler reads that dictionary into the controls, and
' UpdateParameter writes the controls back into it under the same keys and string forms. Paths
' come from drag and drop, an open-file dialog or a folder dialog, and all three go through
' AddFileItems. UpdateControlState ties each value control's Enabled state to its "change"
' checkbox and runs after the checkboxes are loaded or toggled.
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

Public Partial Class AttributeChangeParameterControl
	Inherits CommandParameterControl

	''' <summary>
	''' Dates are written with this format and read back with DateTime.Parse in Load, and the '/'
	''' and ':' in a custom format take the current culture's separators.
	''' </summary>
	Private Const DateFormat As String = "yyyy/MM/dd HH:mm:ss"

	''' <summary>
	''' Time values are always stored, even when their change box is unchecked, so Load can restore
	''' the picker values. The Display keys and the flag values are removed when not in effect.
	''' </summary>
	Public Overrides Sub UpdateParameter()
		' An empty list removes both file keys rather than storing an empty drop, so Load's
		' ContainsKey check leaves the list empty.
		If lvwFiles.Items.Count = 0 Then
			Parameter.Remove(AttributeChangeParameterKey.files)
			Parameter.Remove(AttributeChangeParameterKey.filesDisplay)
		Else
			Dim filePaths As New List(Of String)
			For Each item As ListViewItem In lvwFiles.Items
				filePaths.Add(item.Text)
			Next
			Parameter(AttributeChangeParameterKey.files) = CommandHelper.ToFileDrop(filePaths)
			' Only the first path's name plus the count is shown, e.g. three files beginning with
			' C:\a\x.txt give "x.txt (3 ファイル)".
			Parameter(AttributeChangeParameterKey.filesDisplay) = String.Format("{0} ({1} ファイル)", _
				System.IO.Path.GetFileName(filePaths(0)), filePaths.Count.ToString())
		End If

		' Boolean.ToString gives "True" or "False", which Load turns back into a Boolean with
		' Boolean.Parse.
		Parameter(AttributeChangeParameterKey.creationTimeChange) = chkCreationTimeChange.Checked.ToString()
		Parameter(AttributeChangeParameterKey.creationTime) = dtpCreationTime.Value.ToString(DateFormat)
		If chkCreationTimeChange.Checked Then
			Parameter(AttributeChangeParameterKey.creationTimeDisplay) = "作成日時 = " + dtpCreationTime.Value.ToString(DateFormat)
		Else
			Parameter.Remove(AttributeChangeParameterKey.creationTimeDisplay)
		End If

		Parameter(AttributeChangeParameterKey.lastWriteTimeChange) = chkLastWriteTimeChange.Checked.ToString()
		Parameter(AttributeChangeParameterKey.lastWriteTime) = dtpLastWriteTime.Value.ToString(DateFormat)
		If chkLastWriteTimeChange.Checked Then
			Parameter(AttributeChangeParameterKey.lastWriteTimeDisplay) = "更新日時 = " + dtpLastWriteTime.Value.ToString(DateFormat)
		Else
			Parameter.Remove(AttributeChangeParameterKey.lastWriteTimeDisplay)
		End If

		Parameter(AttributeChangeParameterKey.lastAccessTimeChange) = chkLastAccessTimeChange.Checked.ToString()
		Parameter(AttributeChangeParameterKey.lastAccessTime) = dtpLastAccessTime.Value.ToString(DateFormat)
		If chkLastAccessTimeChange.Checked Then
			Parameter(AttributeChangeParameterKey.lastAccessTimeDisplay) = "アクセス日時 = " + dtpLastAccessTime.Value.ToString(DateFormat)
		Else
			Parameter.Remove(AttributeChangeParameterKey.lastAccessTimeDisplay)
		End If

		' Unlike the times, the readOnly value is removed when its change box is off, so Load then
		' leaves chkReadOnly at its existing state.
		Parameter(AttributeChangeParameterKey.readOnlyChange) = chkReadOnlyChange.Checked.ToString()
		If chkReadOnlyChange.Checked Then
			If chkReadOnly.Checked Then
				' The stored value is a label, and Load tests for exactly this text, so both
				' places must change together.
				Parameter(AttributeChangeParameterKey.readOnly) = "読み取り専用"
			Else
				Parameter(AttributeChangeParameterKey.readOnly) = "読み取り専用解除"
			End If
		Else
			Parameter.Remove(AttributeChangeParameterKey.readOnly)
		End If

		Parameter(AttributeChangeParameterKey.hiddenFileChange) = chkHiddenFileChange.Checked.ToString()
		If chkHiddenFileChange.Checked Then
			If chkHiddenFile.Checked Then
				' Load checks for exactly this text, so changing the label here means changing the
				' comparison in Load too.
				Parameter(AttributeChangeParameterKey.hiddenFile) = "隠しファイル"
			Else
				Parameter(AttributeChangeParameterKey.hiddenFile) = "隠しファイル解除"
			End If
		Else
			Parameter.Remove(AttributeChangeParameterKey.hiddenFile)
		End If
	End Sub

	''' <summary>
	''' Always returns Nothing, so every combination is accepted, including an empty file list or no
	''' change boxes checked.
	''' </summary>
	Public Overrides Function ValidateMessage() As String
		Return Nothing
	End Function

	''' <summary>
	''' Existing item texts are captured once before adding, and each incoming path is compared to
	''' them by exact string equality.
	''' </summary>
	Private Sub AddFileItems(ByVal filePaths As String())
		' Add file
		Dim list As New List(Of String)
		For Each item As ListViewItem In lvwFiles.Items
			list.Add(item.Text)
		Next
		Using New UpdateBlock(lvwFiles)
			For Each filePath As String In filePaths
				If list.Contains(filePath) Then Continue For
				lvwFiles.Items.Add(filePath)
			Next
		End Using
	End Sub

	''' <summary>
	''' The all-set buttons copy from their own picker, so they follow the same change box as that
	''' picker.
	''' </summary>
	Private Sub UpdateControlState()
		dtpCreationTime.Enabled = chkCreationTimeChange.Checked
		btnAllSetCreationTime.Enabled = chkCreationTimeChange.Checked
		dtpLastWriteTime.Enabled = chkLastWriteTimeChange.Checked
		btnAllSetLastWriteTime.Enabled = chkLastWriteTimeChange.Checked
		dtpLastAccessTime.Enabled = chkLastAccessTimeChange.Checked
		btnAllSetLastAccessTime.Enabled = chkLastAccessTimeChange.Checked

		chkReadOnly.Enabled = chkReadOnlyChange.Checked
		chkHiddenFile.Enabled = chkHiddenFileChange.Checked
	End Sub

#Region "Event"
	''' <summary>
	''' Setting Checked below can fire the CheckedChanged handlers, but those fire only on an actual
	''' change, so UpdateControlState is called again at the end to cover boxes whose state did not
	''' change.
	''' </summary>
	Private Sub AttributeChangeParameterControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Using New UpdateBlock(lvwFiles)
			lvwFiles.Items.Clear()
			If Parameter.ContainsKey(AttributeChangeParameterKey.files) Then
				Dim filePaths As List(Of String) = CommandHelper.FromFileDrop(Parameter(AttributeChangeParameterKey.files))
				' The list is sorted on load, so after a save and reload the order, and the first
				' name in filesDisplay, can differ from the order of entry.
				filePaths.Sort()
				For Each filePath As String In filePaths
					lvwFiles.Items.Add(filePath)
				Next
			End If
		End Using

		If CommandHelper.IsWindowsXP Then
			btnFolderAdd.Image = My.Resources.FolderXP
		Else
			btnFolderAdd.Image = My.Resources.FolderVista
		End If

		' One captured time means all three pickers get the same default value when their keys are
		' absent.
		Dim now As DateTime = DateTime.Now
		If Parameter.ContainsKey(AttributeChangeParameterKey.creationTimeChange) Then
			chkCreationTimeChange.Checked = Boolean.Parse(Parameter(AttributeChangeParameterKey.creationTimeChange))
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.creationTime) Then
			dtpCreationTime.Value = DateTime.Parse(Parameter(AttributeChangeParameterKey.creationTime))
		Else
			dtpCreationTime.Value = now
		End If
		' Only the last-write change box defaults to checked when its key is missing. The other
		' change boxes keep their existing state.
		If Parameter.ContainsKey(AttributeChangeParameterKey.lastWriteTimeChange) Then
			chkLastWriteTimeChange.Checked = Boolean.Parse(Parameter(AttributeChangeParameterKey.lastWriteTimeChange))
		Else
			chkLastWriteTimeChange.Checked = True
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.lastWriteTime) Then
			dtpLastWriteTime.Value = DateTime.Parse(Parameter(AttributeChangeParameterKey.lastWriteTime))
		Else
			dtpLastWriteTime.Value = now
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.lastAccessTimeChange) Then
			chkLastAccessTimeChange.Checked = Boolean.Parse(Parameter(AttributeChangeParameterKey.lastAccessTimeChange))
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.lastAccessTime) Then
			dtpLastAccessTime.Value = DateTime.Parse(Parameter(AttributeChangeParameterKey.lastAccessTime))
		Else
			dtpLastAccessTime.Value = now
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.readOnlyChange) Then
			chkReadOnlyChange.Checked = Boolean.Parse(Parameter(AttributeChangeParameterKey.readOnlyChange))
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.readOnly) Then
			chkReadOnly.Checked = (Parameter(AttributeChangeParameterKey.readOnly) = "読み取り専用")
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.hiddenFileChange) Then
			chkHiddenFileChange.Checked = Boolean.Parse(Parameter(AttributeChangeParameterKey.hiddenFileChange))
		End If
		If Parameter.ContainsKey(AttributeChangeParameterKey.hiddenFile) Then
			chkHiddenFile.Checked = (Parameter(AttributeChangeParameterKey.hiddenFile) = "隠しファイル")
		End If
		UpdateControlState()
	End Sub

	Private Sub lvwFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwFiles.DragDrop
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' A FileDrop holds full paths as a string array, and dropped folders arrive as paths
			' too.
			Dim fileArray As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
			AddFileItems(fileArray)
		End If
	End Sub

	Private Sub lvwFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwFiles.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' Any drag carrying FileDrop is offered Link, and DragDrop accepts it without checking
			' the effect.
			e.Effect = DragDropEffects.Link
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub

	Private Sub lvwFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwFiles.SelectedIndexChanged
		btnDelete.Enabled = (lvwFiles.SelectedItems.Count > 0)
	End Sub

	Private Sub btnFileAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFileAdd.Click
		Using dialog As New OpenFileDialog
			dialog.AutoUpgradeEnabled = True
			dialog.RestoreDirectory = True
			dialog.Multiselect = True
			' With dereferencing off, picking a shortcut adds the shortcut's own path, not its
			' target.
			dialog.DereferenceLinks = False
			If dialog.ShowDialog() = DialogResult.OK Then
				AddFileItems(dialog.FileNames)
			End If
		End Using
	End Sub

	Private Sub btnFolderAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFolderAdd.Click
		Using dialog As New FolderBrowserDialog
			dialog.ShowNewFolderButton = False
			dialog.Description = "属性を変更するフォルダを選択します。"
			If dialog.ShowDialog() = DialogResult.OK Then
				AddFileItems(New String() {dialog.SelectedPath})
			End If
		End Using
	End Sub

	Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
		If lvwFiles.SelectedItems.Count = 0 Then Exit Sub
		' Selected items are copied first because removing items while enumerating SelectedItems
		' would change that collection during the loop.
		Dim removeItems As New List(Of ListViewItem)
		For Each item As ListViewItem In lvwFiles.SelectedItems
			removeItems.Add(item)
		Next
		Using New UpdateBlock(lvwFiles)
			For Each removeItem As ListViewItem In removeItems
				lvwFiles.Items.Remove(removeItem)
			Next
		End Using
	End Sub

	Private Sub chkCreationTimeChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreationTimeChange.CheckedChanged
		UpdateControlState()
	End Sub

	''' <summary>
	''' The copied values are stored by UpdateParameter even if the receiving pickers are disabled,
	''' since time values are written regardless of their change boxes.
	''' </summary>
	Private Sub btnAllSetCreationTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllSetCreationTime.Click
		dtpLastWriteTime.Value = dtpCreationTime.Value
		dtpLastAccessTime.Value = dtpCreationTime.Value
	End Sub

	Private Sub chkLastWriteTimeChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLastWriteTimeChange.CheckedChanged
		UpdateControlState()
	End Sub

	Private Sub btnAllSetLastWriteTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllSetLastWriteTime.Click
		dtpCreationTime.Value = dtpLastWriteTime.Value
		dtpLastAccessTime.Value = dtpLastWriteTime.Value
	End Sub

	Private Sub chkLastAccessTimeChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLastAccessTimeChange.CheckedChanged
		UpdateControlState()
	End Sub

	Private Sub btnAllSetLastAccessTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllSetLastAccessTime.Click
		dtpCreationTime.Value = dtpLastAccessTime.Value
		dtpLastWriteTime.Value = dtpLastAccessTime.Value
	End Sub

	Private Sub chkReadOnlyChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReadOnlyChange.CheckedChanged
		UpdateControlState()
	End Sub

	Private Sub chkHiddenFileChange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHiddenFileChange.CheckedChanged
		UpdateControlState()
	End Sub
#End Region

End Class
