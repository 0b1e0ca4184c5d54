' Lets the user pick one large icon from a file and hands the choice back through IconPath,
' IconIndex and IconImage. The path text box feeds ChangeIconPath, which extracts the file's large
' icons into the owner-drawn list and selects the first one. On load, the caller's IconPath and
' IconIndex set the starting path and selection. OK or a double-click runs validation and shows
' any error in a panel that can grow the form; otherwise it stores the selection and sets
' DialogResult.
Imports System.IO
Imports System.Text
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class ShortcutIconSelectForm

    Public Property IconPath As String
    Public Property IconIndex As Integer
    Public Property IconImage As Image

    ''' <summary>
    ''' Height the error panel returns to when the message fits without growing the form.
    ''' </summary>
    Private ErrorDefaultHeight As Integer = 26
    Private images As List(Of Image)

    Private Function ValidateAll() As String

        Dim result As StringBuilder = New StringBuilder()
        result.Append(ValidateIconIndex())
        Return result.ToString()

    End Function

    Private Function ValidateIconIndex() As String
        Dim result = New StringBuilder()

        If lboIconList.SelectedIndex = -1 Then
            result.Append("アイコンを選択します。")
        End If

        Return result.ToString()
    End Function

    Private Sub EnsureVisibleErrorMessage()
        ' Pixels by which the error label's bottom runs past the top of lblFormLine. For example,
        ' a panel top of 300, a label bottom of 40 and a line top of 320 give 20, so the form and
        ' panel each grow by 22.
        Dim errorDisplayMoreHeight As Integer = pnlError.Top + lblError.Bounds.Bottom - lblFormLine.Top
        Dim controlHeightDiff As Integer = pnlError.Height - ErrorDefaultHeight

        If errorDisplayMoreHeight > 0 Then

            Height += (errorDisplayMoreHeight + 2)
            pnlError.Height += (errorDisplayMoreHeight + 2)

        ElseIf lblError.Height < ErrorDefaultHeight Then

            pnlError.Height = ErrorDefaultHeight

        End If
    End Sub

    Private Sub ChangeIconPath()

        ' A missing file leaves the current icons, IconPath and selection untouched.
        If Not File.Exists(txtIconPath.Text) Then Return

        ' The old images are disposed only after the list box has been refilled, so the list never
        ' holds a disposed image.
        Dim oldImages As List(Of Image) = images

        Me.IconPath = txtIconPath.Text
        images = NativeMethodManaged.ExtractAssociatedAllLargeIcon(txtIconPath.Text)
        ' Clearing Modified stops the Leave handler from extracting the same file again.
        txtIconPath.Modified = False

        Dim image As Image

        Using New UpdateBlock(lboIconList)
            lboIconList.Items.Clear()
            For Each image In images
                lboIconList.Items.Add(image)
            Next
            ' A file with no icons leaves nothing selected, so validation then fails.
            If lboIconList.Items.Count > 0 Then
                lboIconList.SelectedIndex = 0
            End If
        End Using

        For Each image In oldImages
            image.Dispose()
        Next

    End Sub

    Private Sub ShortcutIconSelectForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        images = New List(Of Image)()
        ' Setting the client size to 389x287 first makes MinimumSize the matching outer window
        ' size; the dialog then opens larger.
        ClientSize = New System.Drawing.Size(389, 287)
        MinimumSize = Size
        ClientSize = New System.Drawing.Size(483, 407)

        ' 既存のショートカットでアイコンが指定されていない場合は
        ' IconPath にコマンドのパスが渡ってくる
        If Me.IconPath = String.Empty Then
            ' If this path is not an existing file, ChangeIconPath returns early and the list
            ' stays empty.
            txtIconPath.Text = App.PluginManager.PluginSetting.PluginFolder
        Else
            txtIconPath.Text = Me.IconPath
        End If

        Me.ChangeIconPath()

        ' The caller's index is applied only if it is in range; with 3 icons and index 5, the
        ' first icon stays selected.
        If Me.lboIconList.Items.Count > Me.IconIndex Then
            Me.lboIconList.SelectedIndex = Me.IconIndex
        End If

        lblError.Text = String.Empty

    End Sub

    Private Sub txtIconPath_Leave(sender As Object, e As System.EventArgs) Handles txtIconPath.Leave
        If txtIconPath.Modified AndAlso File.Exists(txtIconPath.Text) Then
            ChangeIconPath()
        End If
    End Sub

    Private Sub btnReference_Click(sender As Object, e As System.EventArgs) Handles btnReference.Click

        Using dialog As New OpenFileDialog
            dialog.Filter = "アイコン ファイル (*.ico;*.icl;*.exe;*.dll)|*.ico;*.icl;*.exe;*.dll" & _
                            "|プログラム (*.exe)|*.exe|ライブラリ (*.dll)|*.dll|アイコン (*.ico)|*.ico" & _
                            "|すべてのファイル (*.*)|*.*"

            dialog.AutoUpgradeEnabled = True
            dialog.RestoreDirectory = True
            dialog.Multiselect = False

            Try

                ' GetDirectoryName can throw on a malformed path; the exception is ignored and the
                ' dialog opens in its default folder.
                Dim directoryName As String = Path.GetDirectoryName(txtIconPath.Text)
                If Directory.Exists(directoryName) Then
                    dialog.InitialDirectory = directoryName
                End If

            Catch ex As Exception

            End Try


            If dialog.ShowDialog(Me) = DialogResult.OK Then
                txtIconPath.Text = dialog.FileName
                ChangeIconPath()
            End If

        End Using

    End Sub

    Private Sub lboIconList_DoubleClick(sender As Object, e As System.EventArgs) Handles lboIconList.DoubleClick
        If lboIconList.SelectedIndex = -1 Then Exit Sub
        OKCommand()
    End Sub

    Private Sub lboIconList_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lboIconList.DrawItem
        e.DrawBackground()
        ' The background is painted before this check, so an index of -1 still clears the item
        ' area.
        If e.Index = -1 Then Exit Sub
        If lboIconList.Items.Item(e.Index) Is Nothing Then Exit Sub

        Dim img As Image = CType(lboIconList.Items.Item(e.Index), Image)
        e.Graphics.DrawImage(img, e.Bounds.X + 2, e.Bounds.Y + 4, 32, 32)
        e.DrawFocusRectangle()

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' Clicking OK while the path box has focus only reloads icons from the typed path, so the
        ' user sees them before confirming.
        If txtIconPath.Focused Then
            If File.Exists(txtIconPath.Text) Then
                ChangeIconPath()
            End If
            Exit Sub
        End If

        OKCommand()

    End Sub

    Private Sub OKCommand()

        Dim errorMessage As String = ValidateAll()

        If errorMessage <> String.Empty Then
            lblError.Text = errorMessage
            EnsureVisibleErrorMessage()
            Return
        Else
            lblError.Text = String.Empty
        End If

        ' Validation has passed, so SelectedIndex is at least 0 here.
        Me.IconIndex = lboIconList.SelectedIndex
        Me.IconImage = Nothing
        If lboIconList.Items.Item(Me.IconIndex) IsNot Nothing Then
            Me.IconImage = CType(lboIconList.Items.Item(Me.IconIndex), Image)
        End If

        ' Setting DialogResult on a modal form closes it.
        Me.DialogResult = DialogResult.OK

    End Sub

End Class
