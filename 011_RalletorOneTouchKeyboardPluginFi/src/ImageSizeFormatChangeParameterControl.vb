' Edits the settings of an image resize and format conversion command: the source file list,
' output folder, name suffix, format, size mode and layout, stored in the inherited Parameter
' dictionary. The Load handler copies stored values into the controls, and UpdateParameter writes
' the controls back under the same keys. Both depend on the literal cmbSize texts ("そのまま", "%
' で指定する", "指定する" and the "N x N" presets), which also drive UpdateSizeControl's visibility rules.
' Only one check is made before saving: ValidateMessage requires an output folder.
Imports System.Text
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class ImageSizeFormatChangeParameterControl
    Inherits CommandParameterControl

    ''' <summary>
    ''' Keys for settings that do not apply are removed rather than left empty, so the Load
    ''' handler's ContainsKey checks can tell an absent setting from a stored one.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        If lvwFiles.Items.Count = 0 Then
            Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Files)
            Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.FilesDisplay)
        Else
            Dim files As New List(Of String)

            For Each item As ListViewItem In lvwFiles.Items
                files.Add(item.Text)
            Next

            ' FilesDisplay is a summary of the first name plus a count, e.g. C:\a\x.png and
            ' C:\b\y.jpg give "x.png (2 ファイル)".
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Files) = CommandHelper.ToFileDrop(files)
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.FilesDisplay) = String.Format("{0} ({1} ファイル)", System.IO.Path.GetFileName(files(0)), files.Count.ToString())
        End If

        ' Save is always written, even when blank; ValidateMessage is what reports a blank output
        ' folder.
        Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Save) = txtSave.Text

        If txtAddName.Text = String.Empty Then
            Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.AddName)
        Else
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.AddName) = txtAddName.Text
        End If

        ' "そのまま" means keep the source format, so no Format key is stored.
        If cmbFormat.Text = "そのまま" Then
            Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Format)
        Else
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Format) = cmbFormat.Text
        End If

        ' The size mode text itself is stored so Load can restore cmbSize and decide which numeric
        ' keys to read back.
        Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Size) = cmbSize.Text

        Select Case cmbSize.Text
            Case "そのまま"
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Percent)
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Width)
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Height)
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Layout)

            ' Writing Value back into Text makes the stored string follow the control's Value
            ' rather than text still being typed; the result is stored with a " %" suffix, e.g. 50
            ' becomes "50 %".
            Case "% で指定する"
                nudPercent.Text = nudPercent.Value.ToString()

                Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Percent) = nudPercent.Text & " %"
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Width)
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Height)
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Layout)

            ' Both "指定する" and every "N x N" preset land here, so each keeps a Layout and drops
            ' Percent; the next Select fills in Width and Height.
            Case Else
                Me.Parameter.Remove(ImageSizeFormatChangeParameterKey.Percent)
                Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Layout) = cmbLayout.Text

        End Select

        Dim width As String = String.Empty
        Dim height As String = String.Empty

        ' Presets map to fixed square bounds, e.g. "640 x 640" gives width "640" and height "640";
        ' "指定する" takes both from the numeric boxes.
        Select Case cmbSize.Text
            Case "指定する"
                nudWidth.Text = nudWidth.Value.ToString()
                nudHeight.Text = nudHeight.Value.ToString()

                width = nudWidth.Text
                height = nudHeight.Text

            Case "240 x 240"
                width = "240"
                height = "240"

            Case "320 x 320"
                width = "320"
                height = "320"

            Case "480 x 480"
                width = "480"
                height = "480"

            Case "640 x 640"
                width = "640"
                height = "640"

            Case "800 x 800"
                width = "800"
                height = "800"

            Case "1024 x 1024"
                width = "1024"
                height = "1024"

            Case "1280 x 1280"
                width = "1280"
                height = "1280"

            Case "1680 x 1680"
                width = "1680"
                height = "1680"

            Case "1920 x 1920"
                width = "1920"
                height = "1920"

        End Select

        ' Width and Height are written only when this Select matched; for any other cmbSize text
        ' neither key is written here.
        If width <> String.Empty Then
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Width) = width
        End If

        If height <> String.Empty Then
            Me.Parameter.Item(ImageSizeFormatChangeParameterKey.Height) = height
        End If

    End Sub

    ''' <summary>
    ''' Returns one line per problem, or an empty string when nothing needs correcting.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Dim builder As New StringBuilder()

        If txtSave.Text = String.Empty Then
            builder.AppendLine("出力先を入力します。")
        End If

        Return builder.ToString()
    End Function

    ''' <summary>
    ''' The duplicate check compares against the items listed before this call, using exact string
    ''' equality on the path text.
    ''' </summary>
    Private Sub AddFileItems(ByVal filePaths() As String)
        Dim files As New List(Of String)

        For Each item As ListViewItem In lvwFiles.Items
            files.Add(item.Text)
        Next

        ' Added paths may be files or folders; folder paths come from btnFolderAdd and drag and
        ' drop.
        Using un As New UpdateBlock(lvwFiles)
            For Each filePath As String In filePaths
                If Not files.Contains(filePath) Then lvwFiles.Items.Add(filePath)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Visibility follows the same four groups as UpdateParameter: "そのまま" hides everything, "%
    ''' で指定する" shows only the percent box, "指定する" shows width, height and layout, and presets show
    ''' only layout.
    ''' </summary>
    Private Sub UpdateSizeControl()
        Select Case cmbSize.Text
            Case "そのまま"
                nudPercent.Visible = False
                cmbLayout.Visible = False

                lblWidth.Visible = False
                nudWidth.Visible = False

                lblHeight.Visible = False
                nudHeight.Visible = False

            Case "% で指定する"
                nudPercent.Visible = True
                cmbLayout.Visible = False

                lblWidth.Visible = False
                nudWidth.Visible = False

                lblHeight.Visible = False
                nudHeight.Visible = False

            Case "指定する"
                nudPercent.Visible = False
                cmbLayout.Visible = True

                lblWidth.Visible = True
                nudWidth.Visible = True

                lblHeight.Visible = True
                nudHeight.Visible = True

            Case Else
                nudPercent.Visible = False
                cmbLayout.Visible = True

                lblWidth.Visible = False
                nudWidth.Visible = False

                lblHeight.Visible = False
                nudHeight.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' Restores the controls from Parameter; a missing key leaves the control as is or selects its
    ''' first entry.
    ''' </summary>
    Private Sub ImageSizeFormatChangeParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Using un As New UpdateBlock(lvwFiles)
            lvwFiles.Items.Clear()
            If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Files) Then
                Dim files As List(Of String) = CommandHelper.FromFileDrop(Me.Parameter(ImageSizeFormatChangeParameterKey.Files))

                ' Stored paths are sorted, so after reopening the list is in alphabetical order,
                ' not the order in which files were added.
                files.Sort()

                For Each file As String In files
                    lvwFiles.Items.Add(file)
                Next
            End If
        End Using

        ' Chooses the folder button icon to match the running Windows version.
        If CommandHelper.IsWindowsXP() Then
            btnFolderAdd.Image = My.Resources.FolderXP
        Else
            btnFolderAdd.Image = My.Resources.FolderVista
        End If

        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Save) Then
            txtSave.Text = Me.Parameter(ImageSizeFormatChangeParameterKey.Save)
        End If

        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.AddName) Then
            txtAddName.Text = Me.Parameter(ImageSizeFormatChangeParameterKey.AddName)
        End If

        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Format) Then
            cmbFormat.Text = Me.Parameter(ImageSizeFormatChangeParameterKey.Format)
        Else
            cmbFormat.SelectedIndex = 0
        End If

        ' cmbSize is set before the numeric boxes so the mode check below matches the text
        ' UpdateParameter saved.
        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Size) Then
            cmbSize.Text = Me.Parameter(ImageSizeFormatChangeParameterKey.Size)
        Else
            cmbSize.SelectedIndex = 0
        End If

        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Size) Then
            ' Width and Height are read back only for "指定する"; presets rebuild their values from
            ' the cmbSize text on the next UpdateParameter.
            If Me.Parameter(ImageSizeFormatChangeParameterKey.Size) = "指定する" Then
                If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Width) Then
                    nudWidth.Value = Integer.Parse(Me.Parameter(ImageSizeFormatChangeParameterKey.Width))
                End If

                If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Height) Then
                    nudHeight.Value = Integer.Parse(Me.Parameter(ImageSizeFormatChangeParameterKey.Height))
                End If

            ElseIf Me.Parameter(ImageSizeFormatChangeParameterKey.Size) = "% で指定する" Then
                ' Reverses the " %" suffix added in UpdateParameter, e.g. "50 %" parses to 50.
                nudPercent.Value = Decimal.Parse(Me.Parameter(ImageSizeFormatChangeParameterKey.Percent).Replace(" %", ""))
            End If
        End If

        If Me.Parameter.ContainsKey(ImageSizeFormatChangeParameterKey.Layout) Then
            cmbLayout.Text = Me.Parameter(ImageSizeFormatChangeParameterKey.Layout)
        Else
            cmbLayout.SelectedIndex = 0
        End If

        ' Called last so visibility matches the restored size mode even if setting cmbSize.Text
        ' raised no SelectedIndexChanged.
        UpdateSizeControl()
    End Sub

    ''' <summary>
    ''' Every dropped path is passed on, folders included.
    ''' </summary>
    Private Sub lvwFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwFiles.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files As String() = e.Data.GetData(DataFormats.FileDrop, False)

            AddFileItems(files)
        End If
    End Sub

    ''' <summary>
    ''' Only file drops are accepted; the Link effect signals that paths are recorded rather than
    ''' files copied.
    ''' </summary>
    Private Sub lvwFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvwFiles.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub lvwFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvwFiles.SelectedIndexChanged
        ' The delete button is enabled only while something is selected.
        btnFileDelete.Enabled = (lvwFiles.SelectedItems.Count > 0)
    End Sub

    Private Sub btnFileAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileAdd.Click
        Using dlg As New OpenFileDialog()
            dlg.AutoUpgradeEnabled = True
            dlg.RestoreDirectory = True
            dlg.Multiselect = True
            ' Shortcut files are returned as the .lnk paths themselves instead of their targets.
            dlg.DereferenceLinks = False

            If dlg.ShowDialog() = DialogResult.OK Then
                AddFileItems(dlg.FileNames)
            End If
        End Using
    End Sub

    Private Sub btnFolderAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFolderAdd.Click
        Using dlg As New FolderBrowserDialog()
            dlg.ShowNewFolderButton = False
            dlg.Description = "画像ファイルが置かれているフォルダを選択します。"

            If dlg.ShowDialog() = DialogResult.OK Then
                ' The chosen folder is listed as a single entry, not expanded into its files.
                AddFileItems(New String() {dlg.SelectedPath})
            End If
        End Using
    End Sub

    Private Sub btnFileDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFileDelete.Click
        If lvwFiles.SelectedItems.Count = 0 Then Return

        ' Selected items are copied first because removing them while enumerating SelectedItems
        ' would change the collection being enumerated.
        Dim list As New List(Of ListViewItem)

        For Each item As ListViewItem In lvwFiles.SelectedItems
            list.Add(item)
        Next

        Using un As New UpdateBlock(lvwFiles)
            For Each item As ListViewItem In list
                lvwFiles.Items.Remove(item)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Only the first dropped item is used: a folder is taken as is, and a file gives its parent
    ''' folder, e.g. C:\img\a.png gives C:\img.
    ''' </summary>
    Private Sub txtSave_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSave.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim items As String() = e.Data.GetData(DataFormats.FileDrop, False)
            Dim dirPath As String

            If items.Length > 0 Then
                If System.IO.Directory.Exists(items(0)) Then
                    txtSave.Text = items(0)
                Else
                    Try
                        dirPath = System.IO.Path.GetDirectoryName(items(0))

                        txtSave.Text = dirPath

                    Catch ex As Exception
                        ' If the parent folder cannot be derived, the dropped path is kept
                        ' unchanged.
                        txtSave.Text = items(0)

                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub txtSave_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtSave.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub btnSaveReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReference.Click
        Using dlg As New FolderBrowserDialog()
            dlg.ShowNewFolderButton = False
            dlg.Description = "変換したファイルを保存するフォルダを選択します。"
            ' Preselects the current output folder; any exception from that assignment is ignored
            ' so the dialog still opens.
            Try
                dlg.SelectedPath = txtSave.Text

            Catch ex As Exception

            End Try

            If dlg.ShowDialog() = DialogResult.OK Then
                txtSave.Text = dlg.SelectedPath
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the visible size inputs in step with the selected size mode.
    ''' </summary>
    Private Sub cmbSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSize.SelectedIndexChanged
        UpdateSizeControl()
    End Sub
End Class
