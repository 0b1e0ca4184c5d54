' A single shared dialog lists the plugin assemblies found in a chosen folder and lets the user
' enable or disable each one with its checkbox. It also flags plugins whose version is below a
' notified version. UpdatePlugin rebuilds the list from the folder, then
' UpdatePluginUpgradeControl decides whether the upgrade button is enabled; the pluginItemUpdating
' flag stops that check from running once per row during a rebuild. OKay writes the folder and the
' unchecked file names into the plugin settings and saves them, and the OK, restart and upgrade
' buttons call it before closing. Window placement and column widths are restored on Load and
' saved on FormClosing.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

Public Class PluginManagerForm

	''' <summary>
	''' Holds the one form that GetInstance hands out; it is replaced once the current form is
	''' closed and disposed, because a disposed form cannot be shown again.
	''' </summary>
	Private Shared instance As New PluginManagerForm()

	''' <summary>
	''' Returns the shared form, creating a fresh one when the field is Nothing or the form is
	''' disposed, so callers always get a form that can be shown.
	''' </summary>
	Public Shared Function GetInstance() As PluginManagerForm

		If IsNothingOrDisposed() Then
			instance = New PluginManagerForm()
		End If

		Return instance

	End Function

	Private Sub New()

		MyBase.New()

		'この呼び出しはデザイナーで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加してください。

	End Sub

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
	''' Loads the CommandBase plugins from the folder in txtFolder and rebuilds every row, then
	''' recomputes the upgrade button once at the end.
	''' </summary>
	Private Sub UpdatePlugin()

		Dim pluginList As List(Of PluginInfo) = PluginReader.GetPlugins(GetType(CommandBase), txtFolder.Text)

		' Adding checked rows raises ItemChecked; this flag makes that handler skip the
		' upgrade-button check for each row.
		pluginItemUpdating = True

		Using lockUpdate As New UpdateBlock(Me.lvwPluginList)

			lvwPluginList.Items.Clear()

			For Each plugin As PluginInfo In pluginList

				Dim description As AssemblyDescriptionAttribute = CType( _
					Attribute.GetCustomAttribute(plugin.Assembly, GetType(AssemblyDescriptionAttribute)), _
						AssemblyDescriptionAttribute)

				' Five empty cells: index 1 holds the Yes/No version flag, 2 the file name, 3 the
				' description and 4 the version, and the other methods read the cells by these
				' positions.
				Dim item As New ListViewItem(New String() {"", "", "", "", ""})

				' An assembly with no AssemblyDescriptionAttribute gets an empty description.
				SetPluginToListViewItem(Path.GetFileName(plugin.FilePath), If(description Is Nothing, "", description.Description), plugin.Assembly.GetName.Version, item)

				lvwPluginList.Items.Add(item)

			Next

		End Using

		pluginItemUpdating = False

		UpdatePluginUpgradeControl()

	End Sub

	''' <summary>
	''' Enables the upgrade button if any notified plugin name has no matching row (checked only
	''' when the folder exists) or if any checked row is flagged No; otherwise disables it.
	''' </summary>
	Private Sub UpdatePluginUpgradeControl()

		If App.Settings.PluginNotifyVersion.Count > 0 _
			AndAlso Directory.Exists(txtFolder.Text) _
		Then
			For Each lastPlugin As KeyValuePair(Of String, Version) In App.Settings.PluginNotifyVersion

				Dim notHit As Boolean = True

				For Each item As ListViewItem In lvwPluginList.Items
					' Names are matched without their extension using plain = comparison, so the
					' case must agree.
					If lastPlugin.Key = Path.GetFileNameWithoutExtension(item.SubItems(2).Text) Then
						notHit = False

						Exit For
					End If
				Next

				If notHit Then

					btnPluginUpgrade.Enabled = True

					Exit Sub

				End If

			Next

		End If

		For Each item As ListViewItem In lvwPluginList.Items

			If item.Checked _
				AndAlso item.SubItems(1).Text = PluginManagerForm.NewPluginNo _
			Then

				btnPluginUpgrade.Enabled = True

				Exit Sub

			End If

		Next

		btnPluginUpgrade.Enabled = False

	End Sub

	''' <summary>
	''' Fills one row; a row is checked unless its file name appears, ignoring case, in the excluded
	''' list of the plugin settings.
	''' </summary>
	Private Sub SetPluginToListViewItem(ByVal fileName As String, _
		ByVal description As String, ByVal version As Version, ByVal item As ListViewItem)

		item.UseItemStyleForSubItems = False

		item.Checked = Not App.PluginManager.PluginSetting.OutPluginFileName.Exists( _
			Function(x As String) x.Equals(fileName, StringComparison.OrdinalIgnoreCase))
		item.SubItems(2).Text = fileName
		item.SubItems(3).Text = description
		' Only major.minor is displayed, although the flag below compares the full Version.
		item.SubItems(4).Text = String.Format("{0}.{1}", version.Major, version.Minor)

		' Plugins with no notified version leave cell 1 empty, so they count as neither Yes nor
		' No.
		If App.Settings.PluginNotifyVersion.ContainsKey(Path.GetFileNameWithoutExtension(fileName)) Then

			' For example, a plugin at 1.2 against a notified 1.1 gets Yes in green, while 1.0
			' against 1.1 gets No in red.
			If version >= App.Settings.PluginNotifyVersion(Path.GetFileNameWithoutExtension(fileName)) Then
				item.SubItems(1).Text = PluginManagerForm.NewPluginYes
				item.SubItems(1).ForeColor = Color.Green
			Else
				item.SubItems(1).Text = PluginManagerForm.NewPluginNo
				item.SubItems(1).ForeColor = Color.Red
			End If

			' Unchecked rows keep their flag text but use the normal text colour;
			' lvwPluginList_ItemChecked applies the same rule when the user toggles a row.
			If Not item.Checked Then
				item.SubItems(1).ForeColor = SystemColors.WindowText
			End If

		End If

	End Sub

	''' <summary>
	''' Shows the outcome of VersionChecker: a check error, already up to date, or the newer
	''' version's major.minor.
	''' </summary>
	Private Sub UpdateUpgread()

		picProgress.Hide()

		If VersionChecker.IsCheckError Then

			lblUpgrade.Text = "最新バージョンの確認に失敗しました。"

		ElseIf VersionChecker.IsLastVersion Then

			lblUpgrade.Text = My.Application.Info.ProductName & " は最新バージョンです。"
			lblUpgrade.ForeColor = Color.Green

		Else

			Dim version As Version = VersionChecker.GetVersionInfo.Version

			lblUpgrade.Text = String.Format("新しいバージョン {0}.{1} が公開されています。", _
				version.Major, version.Minor)
			lblUpgrade.ForeColor = Color.Red

		End If

		' Places the label's right edge 20 pixels from the client edge, using its width after the
		' new text.
		lblUpgrade.Left = Me.ClientSize.Width - lblUpgrade.Width - 20

	End Sub

#Region "イベントハンドラ"

#Region "フォーム関連"

	''' <summary>
	''' Border and caption size (outer size minus client size), measured on Load and used on closing
	''' to turn RestoreBounds, which are outer sizes, back into client sizes.
	''' </summary>
	Private nonClientWidthDiff As Integer
	Private nonClientHeightDiff As Integer

	Private Sub PluginManagerForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		lvwPluginList.Items.Clear()

		Me.Icon = My.Resources.Plugin16
		Me.Text = "プラグインの管理"

		' 再表示時にはデフォルトサイズ（小さい）に設定する。
		Me.ClientSize = New Size(475, 334)
		' The outer size at the smaller client size becomes the minimum size, and then the form is
		' enlarged to the default 673x406.
		Me.MinimumSize = Me.Size
		Me.ClientSize = New Size(673, 406)
		nonClientWidthDiff = Me.Width - Me.ClientSize.Width
		nonClientHeightDiff = Me.Height - Me.ClientSize.Height

		' ウィンドウの大きさを復元。
		If App.Settings.PluginManagerFormSetting.ClientWidth > 0 Then
			Me.StartPosition = FormStartPosition.Manual
			With App.Settings.PluginManagerFormSetting
				Me.Location = New Point(.Left, .Top)
				Me.ClientSize = New Size(.ClientWidth, .ClientHeight)
				FormExtention.OutOfScreenToScreen(Me)
				Me.WindowState = .WindowState
				EnabledColumn.Width = .EnabledColumnWidth
				FileNameColumn.Width = .FileNameColumnWidth
				DescriptionColumn.Width = .DescriptionColumnWidth
				VersionColumn.Width = .VersionColumnWidth
				' A saved width of 0 is ignored so the designer width of that column is kept.
				If Not .NewColumnWidth = 0 Then
					NewColumn.Width = .NewColumnWidth
				End If
			End With
		End If

		txtFolder.Text = App.PluginManager.PluginSetting.PluginFolder

		' DoubleBufferedプロパティを有効にする
		'※ちらつきを抑える
		Dim t As Type = Me.lvwPluginList.GetType()
		' DoubleBuffered is not public on ListView, so it is set through reflection with NonPublic
		' binding.
		Dim doubleBufferedProperty As PropertyInfo = t.GetProperty("DoubleBuffered", BindingFlags.NonPublic Or BindingFlags.Instance)
		doubleBufferedProperty.SetValue(Me.lvwPluginList, True, Nothing)

		UpdatePlugin()

		' If the check has already finished, the result is shown now; otherwise the handler waits
		' for it, removes itself after one call, and is also removed on closing so a closed form
		' is not updated.
		If VersionChecker.IsVersionChecked Then
			UpdateUpgread()
		Else
			AddHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked
		End If

	End Sub

	''' <summary>
	''' 終了時、状態を保存します。
	''' </summary>
	Private Sub PluginManagerForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

		RemoveHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked

		' State is saved only for these close reasons; a shutdown or task-manager close, for
		' example, skips saving.
		Select Case e.CloseReason

			Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall

				With App.Settings.PluginManagerFormSetting

					' When the form is maximized or minimized, the size comes from RestoreBounds;
					' for example, a restore width of 689 with a difference of 16 stores 673.
					If Me.WindowState = FormWindowState.Normal Then
						.Left = Me.Left
						.Top = Me.Top
						.ClientWidth = Me.ClientSize.Width
						.ClientHeight = Me.ClientSize.Height
						.WindowState = Me.WindowState
					Else
						.Left = Me.RestoreBounds.Left
						.Top = Me.RestoreBounds.Top
						.ClientWidth = Me.RestoreBounds.Width - nonClientWidthDiff
						.ClientHeight = Me.RestoreBounds.Height - nonClientHeightDiff
						' A minimized form is stored as Normal so that it does not reopen
						' minimized.
						.WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
					End If
					.EnabledColumnWidth = EnabledColumn.Width
					.FileNameColumnWidth = FileNameColumn.Width
					.DescriptionColumnWidth = DescriptionColumn.Width
					.VersionColumnWidth = VersionColumn.Width
					.NewColumnWidth = NewColumn.Width
				End With

				App.Settings.Save()

		End Select

	End Sub

	Private Sub VersionChecker_VersionChecked(ByVal sender As Object, ByVal e As System.EventArgs)

		RemoveHandler VersionChecker.VersionChecked, AddressOf VersionChecker_VersionChecked

		UpdateUpgread()

	End Sub

#End Region

#Region "ヘッダー、プラグイン入力"

	Private Sub txtFolder_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolder.Enter

		' Clearing Modified on Enter means Leave reloads the list only if the user typed in the
		' box.
		txtFolder.Modified = False

	End Sub

	Private Sub txtFolder_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFolder.Leave

		If Not txtFolder.Modified Then Exit Sub

		UpdatePlugin()

	End Sub

	Private Sub txtFolder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFolder.DragDrop

		If e.Data.GetDataPresent(DataFormats.FileDrop) Then

			Dim files() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())

			If files.Length > 0 Then

				' Only the first dropped item is used; a dropped file selects the folder that
				' contains it.
				If Directory.Exists(files(0)) Then
					txtFolder.Text = files(0)
				Else
					txtFolder.Text = Path.GetDirectoryName(files(0))
				End If

				txtFolder.Focus()

				UpdatePlugin()

			End If

		End If

	End Sub

	Private Sub txtFolder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtFolder.DragEnter

		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' File drops are the only drops accepted; anything else shows the no-drop effect.
			e.Effect = DragDropEffects.Link
		Else
			e.Effect = DragDropEffects.None
		End If

	End Sub

	Private Sub btnFolderReference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFolderReference.Click

		Using d As New System.Windows.Forms.FolderBrowserDialog

			d.Description = "プラグインが格納されたフォルダを指定します。"

			If Directory.Exists(txtFolder.Text) Then
				d.SelectedPath = txtFolder.Text
			End If

			If d.ShowDialog(Me) = DialogResult.OK Then
				txtFolder.Text = d.SelectedPath

				UpdatePlugin()

			End If

		End Using

	End Sub

	Private Sub btnFolderOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFolderOpen.Click

		If Not Directory.Exists(txtFolder.Text) Then

			Dim message As String = String.Format("指定したフォルダが見つかりませんでした。{0}{0}プラグインが格納されているフォルダを指定します。", vbCrLf)

			MessageBox.Show(message, Me.Text, MessageBoxButtons.OK)

		Else

			' A folder path passed to Process.Start opens it in the shell.
			Process.Start(txtFolder.Text)

		End If

	End Sub

#End Region

#Region "プラグインリスト"

	Private Sub btnPluginUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPluginUpdate.Click

		UpdatePlugin()

	End Sub

#End Region

#Region "フッター"

	Private Sub lnkCommandHomePage_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCommandHomePage.LinkClicked

		Process.Start(App.CommandHomePageAddress)

	End Sub

#End Region

	Private Sub lvwPluginList_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwPluginList.ItemChecked

		' The colour is updated even during a rebuild so the row matches its checkbox; only the
		' button recomputation is skipped.
		If e.Item.Checked Then
			e.Item.SubItems(1).ForeColor = If(e.Item.SubItems(1).Text = PluginManagerForm.NewPluginYes, Color.Green, Color.Red)
		Else
			e.Item.SubItems(1).ForeColor = SystemColors.WindowText
		End If

		If pluginItemUpdating Then Exit Sub

		' 自動更新ボタンを有効無効を更新
		UpdatePluginUpgradeControl()

	End Sub

#End Region

	Private pluginItemUpdating As Boolean = False

	''' <summary>
	''' Saves the folder and the names of the unchecked rows as the excluded list, which is cleared
	''' first so re-checked plugins drop out, then copies the settings into App.Settings and saves.
	''' </summary>
	Private Sub OKay()
		App.PluginManager.PluginSetting.PluginFolder = txtFolder.Text
		App.PluginManager.PluginSetting.OutPluginFileName.Clear()
		For Each item As ListViewItem In lvwPluginList.Items
			If Not item.Checked Then
				App.PluginManager.PluginSetting.OutPluginFileName.Add(item.SubItems(2).Text)
			End If
		Next
		App.Settings.PluginSetting = App.PluginManager.PluginSetting
		App.Settings.Save()
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' While the folder box has focus, OK only reloads the list for the typed folder instead of
		' saving and closing.
		If txtFolder.Focused Then
			UpdatePlugin()
		Else
			OKay()
			MessageBox.Show("編集した内容はワンタッチ キーボードを再起動すると反映されます。", Text, MessageBoxButtons.OK)
			Me.Close()
		End If
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

	Private Sub btnRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestart.Click

		OKay()

		Try
			Dim myProc As Process = Process.GetCurrentProcess
			Dim psi As New ProcessStartInfo
			psi.FileName = App.AppRestarterPath
			' Arguments are the word restart, this process id and the quoted executable path.
			psi.Arguments = String.Format("{0} {1} {2}", _
				"restart", _
				myProc.Id.ToString(), _
				String.Format("{1}{0}{1}", Application.ExecutablePath, Chr(34)))
			Process.Start(psi)
			Me.Close()
			' If Process.Start throws, neither form is closed and the user is asked to restart by
			' hand.
			App.MainForm.Close()
		Catch ex As Exception
			Dim message As String = String.Format("ワンタッチ キーボードを再起動できませんでした。{0}{1}", vbCrLf, "手動での再起動をお願いします。")
			MessageBox.Show(message, Text, MessageBoxButtons.OK)
		End Try
	End Sub

	Private Sub btnPluginUpgrade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPluginUpgrade.Click

		' OKay runs first so the PluginFolder passed below matches the text box.
		OKay()

		' 通知バージョン情報に存在するのに、プラグインフォルダに含まれていないプラグインのリスト
		Dim updatePluginNameList As New List(Of String)

		For Each lastPlugin As KeyValuePair(Of String, Version) In App.Settings.PluginNotifyVersion

			Dim notHit As Boolean = True

			For Each item As ListViewItem In lvwPluginList.Items
				If lastPlugin.Key = Path.GetFileNameWithoutExtension(item.SubItems(2).Text) Then
					notHit = False

					Exit For
				End If
			Next

			If notHit Then

				' A notified plugin with no row is requested by its notified name plus .dll.
				updatePluginNameList.Add(lastPlugin.Key + ".dll")

			End If

		Next

		' 通知バージョンより古いか、通知バージョン情報自体が存在しないプラグインのリスト
		For Each item As ListViewItem In lvwPluginList.Items

			If item.Checked AndAlso item.SubItems(1).Text = PluginManagerForm.NewPluginNo Then

				updatePluginNameList.Add(item.SubItems(2).Text)

			End If

		Next

		Try
			Dim myProc As Process = Process.GetCurrentProcess
			Dim psi As New ProcessStartInfo
			psi.FileName = App.AppRestarterPath
			' The last argument quotes each name separately, so a list of a.dll and b.dll becomes
			' "a.dll" "b.dll".
			psi.Arguments = String.Format("{0} {1} {2} {3} {4}", _
				"upgrade", _
				myProc.Id.ToString(), _
				String.Format("{1}{0}{1}", Application.ExecutablePath, Chr(34)), _
				String.Format("{1}{0}{1}", App.Settings.PluginSetting.PluginFolder, Chr(34)), _
                Chr(34) & String.Join(String.Format("{0} {0}", Chr(34)), updatePluginNameList.ToArray()) & Chr(34))
			Process.Start(psi)
			Me.Close()
			App.MainForm.Close()
		Catch ex As Exception
			Dim message As String = String.Format("プラグイン ファイルを自動更新できませんでした。{0}{1}", vbCrLf, "手動での更新をお願いします。")
			MessageBox.Show(message, Text, MessageBoxButtons.OK)
		End Try
	End Sub

	''' <summary>
	''' Rows are compared by these texts in cell 1, so changing a text here changes every comparison
	''' that uses it.
	''' </summary>
	Private Const NewPluginYes As String = "はい"
	Private Const NewPluginNo As String = "いいえ"

End Class
