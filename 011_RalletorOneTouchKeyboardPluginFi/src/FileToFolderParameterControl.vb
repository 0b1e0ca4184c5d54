' Edits the parameter dictionary for FileToFolder: a source path, a destination folder and an
' override flag. Load copies stored values into the text boxes and checkbox, drag-drop handlers
' and browse dialogs fill the boxes, and UpdateParameter writes them back. The source is stored in
' file-drop form via CommandHelper.ToFileDrop, so FileToFolder reads it with FromFileDrop just
' like a dropped file, with a plain copy kept for display. Only the destination is required, since
' a file dropped on the key can supply the source.
Imports System.IO

Partial Public Class FileToFolderParameterControl
	Inherits CommandParameterControl

	Public Sub New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' 入力値を検証し、問題なければパラメータを設定します。
	''' </summary>
	Public Overrides Sub UpdateParameter()
		' Fromをワンタッチ キーにドロップされたファイルに上書く
		If txtFrom.Text = String.Empty Then
			' An empty source removes both keys, so running then needs a file dropped on the key
			' or ValidateExecute fails.
			Me.Parameter.Remove(FileToFolderParameterKey.MoveFrom)
			Me.Parameter.Remove(FileToFolderParameterKey.MoveFromDisplay)
		Else
			' 文字列なのでファイル ドロップの文字列に再設定してパラメータに設定
			Dim files As New List(Of String)
			files.Add(txtFrom.Text)
			' Only the one text box path is wrapped, so a stored source always holds a single
			' entry.
			Me.Parameter.Item(FileToFolderParameterKey.MoveFrom) = CommandHelper.ToFileDrop(files)
			Me.Parameter.Item(FileToFolderParameterKey.MoveFromDisplay) = txtFrom.Text
		End If
		' Written even when empty; ValidateMessage reports that case.
		Me.Parameter.Item(FileToFolderParameterKey.MoveTo) = txtTo.Text
		If chkOverride.Checked Then
			' FileToFolder only checks that the key is present, so the stored text works as a
			' label.
			Me.Parameter.Item(FileToFolderParameterKey.Override) = "上書きする"
		Else
			Me.Parameter.Remove(FileToFolderParameterKey.Override)
		End If
	End Sub

	''' <summary>
	''' バリデート メッセージをコントロール上に表示します。
	''' </summary>
	Public Overrides Function ValidateMessage() As String
		' An empty string means the input is valid; each problem adds one line.
		Dim msg As New System.Text.StringBuilder
		If txtTo.Text = String.Empty Then
			msg.AppendLine("移動先を入力します。")
		End If
		Return msg.ToString
	End Function

	''' <summary>
	''' フォームのロード時の処理です。
	''' </summary>
	Private Sub FileToFolderParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If Me.Parameter.ContainsKey(FileToFolderParameterKey.MoveFrom) Then
			' パラメータ値を文字列から変換してファイルのリストに変換し、そこから1件を取得し、文字列コントロールに表示
			Dim files As List(Of String) = CommandHelper.FromFileDrop(Me.Parameter.Item(FileToFolderParameterKey.MoveFrom))

			' Only the first entry is shown; sources written by UpdateParameter hold just one.
			txtFrom.Text = files.Item(0)
		End If

		' 参照ボタンにイメージを設定
		If CommandHelper.IsWindowsXP Then
			' The folder-button icons follow the OS style reported by CommandHelper.IsWindowsXP.
			btnFromFolder.Image = My.Resources.FolderXP
			btnToFolder.Image = My.Resources.FolderXP
		Else
			btnFromFolder.Image = My.Resources.FolderVista
			btnToFolder.Image = My.Resources.FolderVista
		End If

		If Me.Parameter.ContainsKey(FileToFolderParameterKey.MoveTo) Then
			txtTo.Text = Me.Parameter.Item(FileToFolderParameterKey.MoveTo)
		End If
		If Me.Parameter.ContainsKey(FileToFolderParameterKey.Override) Then
			' The checkbox reflects whether the Override key is present, whatever its value.
			chkOverride.Checked = True
		Else
			chkOverride.Checked = False
		End If
	End Sub

	''' <summary>
	''' テキストボックスへのドラッグ アンド ドロップ時にドロップエフェクトを設定します。
	''' </summary>
	''' <param name="e">イベント パラメータ</param>
	Private Sub txtFrom_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtFrom.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' Link rather than Copy or Move: only the path is taken and the dropped item is left
			' alone.
			e.Effect = DragDropEffects.Link
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub

	''' <summary>
	''' ドロップされたファイルのフルパスをテキストボックスに設定します。
	''' </summary>
	Private Sub txtFrom_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFrom.DragDrop
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' When several items are dropped only the first path is kept.
			Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
			If files.Length > 0 Then
				txtFrom.Text = files(0)
			End If
		End If
	End Sub

	''' <summary>
	''' 参照ダイアログでファイルを選択し、選択されていればフルパスをテキストボックスに設定します。
	''' </summary>
	Private Sub btnFromReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFromReference.Click
		Using dlg As New OpenFileDialog
			dlg.AutoUpgradeEnabled = True
			dlg.RestoreDirectory = True
			dlg.Multiselect = False
			' Keeps the path of a chosen shortcut instead of following it to its target.
			dlg.DereferenceLinks = False
			If dlg.ShowDialog() = DialogResult.OK Then
				txtFrom.Text = dlg.FileName
			End If
		End Using
	End Sub

	''' <summary>
	''' 参照ダイアログでフォルダを選択し、選択されていれば移動元ファイル テキストボックスに設定します。
	''' </summary>
	Private Sub btnFromFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFromFolder.Click
		Using fd As New FolderBrowserDialog
			fd.ShowNewFolderButton = False
			fd.Description = "選択したフォルダのファイルを移動先に移動します。"
			Try
				' Any exception from assigning the current text is ignored so the dialog still
				' opens.
				fd.SelectedPath = txtFrom.Text
			Catch ex As Exception
			End Try

			If fd.ShowDialog() = DialogResult.OK Then
				' A folder here makes FileToFolder move that folder's contents rather than the
				' folder itself.
				txtFrom.Text = fd.SelectedPath
			End If
		End Using
	End Sub

	''' <summary>
	''' テキストボックスへのドラッグ アンド ドロップ時にドロップエフェクトを設定します。
	''' </summary>
	''' <param name="e">イベント パラメータ</param>
	Private Sub txtTo_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles txtTo.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Link
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub

	''' <summary>
	''' 移動先ファイルをテキストボックスにドロップされたときのイベント
	''' </summary>
	Private Sub txtTo_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtTo.DragDrop
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())
			If files.Length > 0 Then
				' Dropping a file sets its parent folder as the destination; if GetDirectoryName
				' throws, the raw path is used instead.
				If Directory.Exists(files(0)) Then
					txtTo.Text = files(0)
				Else
					Try
						txtTo.Text = Path.GetDirectoryName(files(0))
					Catch ex As Exception
						txtTo.Text = files(0)
					End Try
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' 移動先を選択するフォルダ選択ダイアログを開き、選択されていれば移動先テキストボックスに設定します。
	''' </summary>
	Private Sub btnToReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToFolder.Click
		Using fd As New FolderBrowserDialog
			fd.ShowNewFolderButton = False
			fd.Description = "移動先のフォルダを選択します。"
			Try
				' Any exception from assigning the current text is ignored so the dialog still
				' opens.
				fd.SelectedPath = txtTo.Text
			Catch ex As Exception
			End Try

			If fd.ShowDialog() = DialogResult.OK Then
				txtTo.Text = fd.SelectedPath
			End If
		End Using
	End Sub
End Class
