''' <summary>
''' Edits the command's two settings, a process name and an executable path, through two text boxes.
''' On Load it copies any stored values from Parameter into the boxes, and UpdateParameter writes
''' the boxes back, removing the key for each empty box. The path box can be filled by dropping a
''' file on it or by choosing one in a file dialog.
''' </summary>
Public Class KillProcessParameterControl
    Inherits CommandParameterControl

#Region "関数"

    ''' <summary>
    ''' パラメータの内容を更新する。
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateParameter()
        ' パラメータの設定
        If (txtProcessName.Text = String.Empty) Then
            ' 未入力なら削除
            Parameter.Remove(KillProcessParameterKey.ProcessName)
            ' The path check below still runs, so a typed path is stored again even when the name
            ' is blank.
            Parameter.Remove(KillProcessParameterKey.Path)
        Else
            ' Stored exactly as typed; Execute passes it to GetProcessesByName, so it must be a
            ' name without extension.
            Parameter.Item(KillProcessParameterKey.ProcessName) = txtProcessName.Text
        End If
        If (txtPath.Text = String.Empty) Then
            Parameter.Remove(KillProcessParameterKey.Path)
        Else
            ' Any text is accepted, since ValidateMessage checks nothing.
            Parameter.Item(KillProcessParameterKey.Path) = txtPath.Text
        End If
    End Sub

    ''' <summary>
    ''' パラメータの設定値が正当かどうかを検証する。
    ''' </summary>
    ''' <returns>検証結果が不当なら出力するメッセージ、正当ならてNothing。</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateMessage() As String
        ' チェックを行う項目がないため以下でOK
        Return Nothing
    End Function

    ''' <summary>
    ''' コントロールの読み込み時に情報が存在すればセットする。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ParameterUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' 値がある時のみコントロールへセット
        If (Parameter.ContainsKey(KillProcessParameterKey.ProcessName)) Then
            ' A key absent from Parameter leaves its box unchanged.
            txtProcessName.Text = Parameter.Item(KillProcessParameterKey.ProcessName)
        End If
        If (Parameter.ContainsKey(KillProcessParameterKey.Path)) Then
            txtPath.Text = Parameter.Item(KillProcessParameterKey.Path)
        End If
    End Sub

    ''' <summary>
    ''' txtPathにドラッグされた時の動作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPath_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) _
                            Handles txtPath.DragEnter
        ' Only file drops are accepted: Link shows the link cursor, and anything else gets None,
        ' which refuses the drop.
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            ' ドロップしようとしているときのアイコン 
            e.Effect = DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' txtPathにファイルがドロップされた時の動作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtPath_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) _
                            Handles txtPath.DragDrop
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            ' ドロップされたファイル(たち)を配列で取得 
            ' ※複数のファイルがドロップされた場合にはそれぞれがファイル名となる 
            Dim fileNames() As String = DirectCast(e.Data.GetData(DataFormats.FileDrop, False), String())

            ' テキストボックスへ先頭のファイル名を設定 
            If (fileNames.Length >= 1) Then
                ' When several files are dropped, only the first path is used.
                txtPath.Text = fileNames(0)
                txtPath.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 参照ボタンをクリックした時の動作
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnReference_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReference.Click
        Using openFileDialog1 As New OpenFileDialog()
            openFileDialog1.AutoUpgradeEnabled = True
            ' フォルダを記憶
            openFileDialog1.RestoreDirectory = True
            ' 複数選択
            openFileDialog1.Multiselect = False

            ' ファイル選択
            If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
                ' FileName is a full path, the same form that Execute compares against
                ' MainModule.FileName.
                txtPath.Text = openFileDialog1.FileName
            End If

        End Using
    End Sub

#End Region

End Class
