' Edits the parameter dictionary of a file-launch command through a path box, an argument box and
' two check boxes. The Load handler reads the dictionary into the controls and UpdateParameter
' writes it back, so the keys and marker strings on both sides must match. The mode is signalled
' only by txtPath.Enabled. In normal mode the control holds a typed or dropped path plus an
' optional argument. A dropped shell item with no file system path switches to special-folder
' mode, where the box shows a display name and the fields keep the item's path and encoded bytes;
' the Clear button returns to normal mode.
Imports System.IO
Imports Ralletor.Runtime.InteropServices
Imports System.Windows.Forms
Imports Ralletor.Windows.Forms

''' <summary>
''' ファイル名を起動するパラメータ設定用コントロールです。
''' </summary>
''' 
Public Class FileNameStartParameterControl : Inherits CommandParameterControl

    ''' <summary>
    ''' Filled by a special-folder drop or by Load, and written out only in special-folder mode;
    ''' leaving that mode does not clear them.
    ''' </summary>
    Private specialFolderPath As String
    Private specialFolderEncBytes As String

    ''' <summary>
    ''' The special-folder branch removes the normal path keys. The normal branch only sets
    ''' IsSpecialFolder to False and leaves any earlier special-folder keys in place, which Load
    ''' then ignores.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        If Not txtPath.Enabled Then
            Parameter(FileNameStartParameterKey.IsSpecialFolder) = Boolean.TrueString
            Parameter(FileNameStartParameterKey.SpecialFolderDisplay) = txtPath.Text
            Parameter(FileNameStartParameterKey.SpecialFolderPath) = specialFolderPath
            Parameter(FileNameStartParameterKey.SpecialFolderEncBytes) = specialFolderEncBytes
            Parameter.Remove(FileNameStartParameterKey.Path)
            Parameter.Remove(FileNameStartParameterKey.PathDisplay)
            Parameter.Remove(FileNameStartParameterKey.Argument)
        Else
            Parameter(FileNameStartParameterKey.IsSpecialFolder) = Boolean.FalseString
            Parameter(FileNameStartParameterKey.Path) = txtPath.Text
            ' An empty argument removes the key rather than storing an empty string.
            If txtArgment.Text = String.Empty Then
                Parameter.Remove(FileNameStartParameterKey.Argument)
            Else
                Parameter(FileNameStartParameterKey.Argument) = txtArgment.Text
            End If

            Try
                Dim filePath As String = txtPath.Text
                Dim arg As String = String.Empty
                If FileNameStart.HasArgument(txtPath.Text) Then
                    filePath = FileNameStart.GetFilePath(txtPath.Text)
                    arg = FileNameStart.GetArgument(txtPath.Text)
                End If
                ' The display name is found in steps: C:\Tools\app.exe gives app.exe. C:\Tools\
                ' has no file name, so the parent step gives Tools. For C:\ both steps give
                ' nothing, the root equals the full path, and C:\ is used. Anything still empty
                ' falls back to the whole path.
                Parameter(FileNameStartParameterKey.PathDisplay) = Path.GetFileName(filePath)
                If Parameter(FileNameStartParameterKey.PathDisplay) = String.Empty Then
                    Parameter(FileNameStartParameterKey.PathDisplay) = Path.GetFileName(Path.GetDirectoryName(filePath))
                End If
                If Parameter(FileNameStartParameterKey.PathDisplay) = String.Empty AndAlso _
                    Path.GetPathRoot(txtPath.Text) = Path.GetFullPath(filePath) Then
                    Parameter(FileNameStartParameterKey.PathDisplay) = Path.GetPathRoot(filePath)
                End If
                If Parameter(FileNameStartParameterKey.PathDisplay) = String.Empty Then
                    Parameter(FileNameStartParameterKey.PathDisplay) = filePath
                End If
                ' An argument split off the text is shown after the quoted name, for example
                ' "app.exe" -x.
                If arg <> String.Empty Then
                    Parameter(FileNameStartParameterKey.PathDisplay) = _
                        String.Format("{2}{0}{2} {1}", Parameter(FileNameStartParameterKey.PathDisplay), arg, """"c)
                End If
            Catch ex As Exception
                ' Any failure in the path calls, for example from illegal characters, falls back
                ' to showing the text as typed.
                Parameter(FileNameStartParameterKey.PathDisplay) = txtPath.Text
            End Try
        End If

        ' Load compares these fixed marker strings literally, so both sides must keep exactly the
        ' same text.
        If chkAdministrator.Checked Then
            Parameter(FileNameStartParameterKey.Administrator) = _
                "管理者"
        Else
            Parameter.Remove(FileNameStartParameterKey.Administrator)
        End If

        ' The menu flag is always written under CreateMenuHidden and the older CreateMenu key is
        ' always dropped. Unchecking removes both keys.
        If chkCreateMenu.Checked Then
            Parameter(FileNameStartParameterKey.CreateMenuHidden) = _
                "メニュー表示"
            Parameter.Remove(FileNameStartParameterKey.CreateMenu)
        Else
            Parameter.Remove(FileNameStartParameterKey.CreateMenuHidden)
            Parameter.Remove(FileNameStartParameterKey.CreateMenu)
        End If

    End Sub

    ''' <summary>
    ''' Nothing means the input is valid, and whitespace-only text counts as empty. In
    ''' special-folder mode the box holds the display name, so the check passes whenever a name is
    ''' present.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        If txtPath.Text.Trim = String.Empty Then
            Return "名前を入力します。"
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Special-folder mode stores no argument, so the argument box is cleared and locked. Clear
    ''' replaces the browse button as the way out of this mode.
    ''' </summary>
    Private Sub OnSpecialFolderMode()
        txtPath.Enabled = False
        txtArgment.Clear()
        txtArgment.Enabled = False
        btnReference.Hide()
        btnClear.Show()
    End Sub

    ''' <summary>
    ''' Clears the display name so the user must enter a real path; the stored special-folder fields
    ''' are kept but no longer written.
    ''' </summary>
    Private Sub OffSpecialFolderMode()
        txtPath.Clear()
        txtPath.Enabled = True
        txtArgment.Enabled = True
        btnReference.Show()
        btnClear.Hide()
    End Sub

    Private Sub ParameterUserControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim specialFolderMode As Boolean = False
        ' A missing key or a stored False keeps the control in normal mode.
        If Parameter.ContainsKey(FileNameStartParameterKey.IsSpecialFolder) AndAlso Boolean.Parse(Parameter(FileNameStartParameterKey.IsSpecialFolder)) Then
            specialFolderMode = True
        End If
        If specialFolderMode Then
            OnSpecialFolderMode()
            If Parameter.ContainsKey(FileNameStartParameterKey.SpecialFolderDisplay) Then
                txtPath.Text = Parameter(FileNameStartParameterKey.SpecialFolderDisplay)
            End If
            If Parameter.ContainsKey(FileNameStartParameterKey.SpecialFolderPath) Then
                specialFolderPath = Parameter(FileNameStartParameterKey.SpecialFolderPath)
            End If
            If Parameter.ContainsKey(FileNameStartParameterKey.SpecialFolderEncBytes) Then
                specialFolderEncBytes = Parameter(FileNameStartParameterKey.SpecialFolderEncBytes)
            End If
        Else
            ' Data that has only the display key is upgraded by copying that value into Path,
            ' which is then split like any other stored path.
            If Not Parameter.ContainsKey(FileNameStartParameterKey.Path) AndAlso _
                Parameter.ContainsKey(FileNameStartParameterKey.PathDisplay) Then
                Parameter(FileNameStartParameterKey.Path) = Parameter(FileNameStartParameterKey.PathDisplay)
            End If
            If Parameter.ContainsKey(FileNameStartParameterKey.Path) Then
                Dim path As String = Parameter(FileNameStartParameterKey.Path)
                If FileNameStart.HasArgument(path) Then
                    txtPath.Text = FileNameStart.GetFilePath(path)
                    txtArgment.Text = FileNameStart.GetArgument(path)
                Else
                    txtPath.Text = path
                End If
            End If
            ' A separately stored argument is appended after any argument already split from the
            ' path, joined by a space: an embedded -x plus a stored -y gives -x -y.
            If Parameter.ContainsKey(FileNameStartParameterKey.Argument) Then
                If txtArgment.Text = String.Empty Then
                    txtArgment.Text = Parameter(FileNameStartParameterKey.Argument)
                Else
                    txtArgment.Text = txtArgment.Text & " " & Parameter(FileNameStartParameterKey.Argument)
                End If
            End If
        End If
        If Parameter.ContainsKey(FileNameStartParameterKey.Administrator) Then
            chkAdministrator.Checked = Parameter(FileNameStartParameterKey.Administrator) = _
                "管理者"
        End If
        If Parameter.ContainsKey(FileNameStartParameterKey.CreateMenuHidden) Then
            chkCreateMenu.Checked = Parameter(FileNameStartParameterKey.CreateMenuHidden) = _
                "メニュー表示"
        ElseIf Parameter.ContainsKey(FileNameStartParameterKey.CreateMenu) Then
            Parameter(FileNameStartParameterKey.CreateMenuHidden) = _
                Parameter(FileNameStartParameterKey.CreateMenu)
            chkCreateMenu.Checked = Parameter(FileNameStartParameterKey.CreateMenuHidden) = _
                "メニュー表示"
        ElseIf Parameter.Keys.Count = 0 Then
            'デフォルト値
            chkCreateMenu.Checked = True
        End If
    End Sub

    Private Sub btnReference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReference.Click
        Using dlg As New OpenFileDialog
            dlg.AutoUpgradeEnabled = True
            dlg.RestoreDirectory = True
            dlg.Multiselect = False
            If dlg.ShowDialog() = DialogResult.OK Then
                txtPath.Text = dlg.FileName
            End If
        End Using
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        OffSpecialFolderMode()
        txtPath.Focus()
        Return
    End Sub

    ''' <summary>
    ''' Both a file list and a shell ID list are accepted with the Link effect. Any other data sets
    ''' None, which refuses the drop.
    ''' </summary>
    Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Link
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtPath.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim paths As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
            ' Only the first dropped path is used; the rest are ignored.
            If paths.Length >= 1 Then
                txtPath.Text = paths(0)
                txtPath.Focus()
            End If
        ElseIf e.Data.GetDataPresent("Shell IDList Array") Then
            Dim stream As MemoryStream
            ' The shell ID list is accepted only as a MemoryStream; any other shape ends the drop
            ' silently.
            stream = TryCast(e.Data.GetData("Shell IDList Array", False), MemoryStream)
            If stream Is Nothing Then
                Exit Sub
            End If

            Dim shellItems As List(Of ShellItem) = Nothing
            Try
                shellItems = ShellItem.CreateShellItems(stream)
                If shellItems.Count = 0 Then
                    Exit Sub
                End If
                Dim firstItem As ShellItem = shellItems(0)
                ' A first item that resolves to an existing file or folder is handled like a
                ' normal path. Any other item switches the control to special-folder mode.
                If File.Exists(firstItem.Path) OrElse Directory.Exists(firstItem.Path) Then
                    txtPath.Text = shellItems(0).Path
                    txtPath.Focus()
                Else
                    ' The stream is rewound to the start before ToShellItemDrop reads it again.
                    ' Only the first encoded entry is kept, matching the first item.
                    stream.Seek(0, SeekOrigin.Begin)
                    Dim encBytes As String = ShellItem.ToShellItemDrop(stream)(0)
                    txtPath.Text = shellItems(0).DisplayName
                    specialFolderPath = shellItems(0).Path
                    specialFolderEncBytes = encBytes
                    ' Switching mode last keeps the display name set above, because
                    ' OnSpecialFolderMode does not clear txtPath.
                    OnSpecialFolderMode()
                End If
            Catch ex As Exception
                Exit Sub
            Finally
                ' Every created item is disposed, including after the early exit and any failure
                ' above.
                If shellItems IsNot Nothing Then
                    For Each item As ShellItem In shellItems
                        item.Dispose()
                    Next
                End If
            End Try
        End If
    End Sub

End Class

''' <summary>
''' FileNameStartCommand のパラメータのキーを表します。
''' </summary>
Public NotInheritable Class FileNameStartParameterKey

    ''' <summary>
    ''' Load reads values back under these strings, so renaming one loses values stored under the
    ''' old text. Note that PathDisplay uses the string Path, while Path uses PathHidden.
    ''' </summary>
    Public Shared ReadOnly PathDisplay As String = "Path"
    Public Shared ReadOnly Path As String = "PathHidden"
    Public Shared ReadOnly Argument As String = "Q_Argument"
    Public Shared ReadOnly IsSpecialFolder As String = "IsSpecialFolderHidden"
    Public Shared ReadOnly SpecialFolderPath As String = "SpecialFolderPathHidden"
    Public Shared ReadOnly SpecialFolderDisplay As String = "SpecialFolderDisplay"
    Public Shared ReadOnly SpecialFolderEncBytes As String = "SpecialFolderEncBytesHidden"
    Public Shared ReadOnly Administrator As String = "Z_0_RunAs"
    Public Shared ReadOnly CreateMenu As String = "Z_1_CreateMenu"
    Public Shared ReadOnly CreateMenuHidden As String = "Z_1_CreateMenuHidden"

    ''' <summary>
    ''' インスタンスの作成を抑止します。
    ''' </summary>
    Private Sub New()
        '継承不可
    End Sub

End Class
