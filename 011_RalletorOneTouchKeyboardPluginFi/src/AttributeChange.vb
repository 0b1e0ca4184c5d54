' Implements a command that changes the timestamps and the hidden and read-only attributes of
' dropped files, or of the files directly inside a single dropped folder. Execute first calls
' ValidateExecute, which raises OnExecuted and stops when there is nothing to change. Otherwise it
' hands the parameter dictionary to a ProgressForm whose worker runs DoWork. DoWork reports
' progress to ProgressChanged and returns an AttributeChangeResult, which RunWorkerCompleted turns
' into a warning balloon before raising OnExecuted. The path list is resolved twice from the same
' parameter keys, once for validation and once on the worker.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports Ralletor.Utility
Imports Ralletor.OneTouchKeyboard.Data
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Windows.Forms

#Region "AttributeChange"

''' -----------------------------------------------------------------------------
''' Class Name       : AttributeChange
''' Description      : ファイルの属性を変更する
''' -----------------------------------------------------------------------------
Public Class AttributeChange
    Inherits CommandBase

    ''' <summary>
    ''' Shared, so the bitmap is loaded once and the same instance is returned for every parameter
    ''' set.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.AttributeChange

#Region " プロパティ "

#Region "Name"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "更新日時と属性の変更"
        End Get
    End Property
#End Region

#Region "Description"
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ファイルの更新日時や属性を変更します。"
        End Get
    End Property
#End Region

#Region "Category"
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ファイル"
        End Get
    End Property
#End Region

#Region "Image"
    ''' <summary>
    ''' The parameter dictionary is ignored; every call returns the one shared bitmap.
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property
#End Region

#Region "IconPackName"
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return FileHelper.IconPackName
        End Get
    End Property
#End Region

#Region "IconIndex"
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 2
        End Get
    End Property
#End Region

#End Region

#Region " コマンド実行 "

#Region "Execute"
    ''' <summary>
    ''' When validation fails, ValidateExecute has already raised OnExecuted, so Execute just
    ''' returns. The handlers are wired before RunWorkerAsync, and param becomes e.Argument inside
    ''' DoWork.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        If Not ValidateExecute(param) Then Exit Sub

        Dim form As New ProgressForm
        form.Text = Name
        form.DoWork = AddressOf DoWork
        form.ProgressChanged = AddressOf ProgressChanged
        form.RunWorkerCompleted = AddressOf RunWorkerCompleted
        form.RunWorkerAsync(param)
    End Sub
#End Region

#Region "ValidateExecute"
    ''' <summary>
    ''' FileDrop takes priority over the Files key. If neither key is present, the list is empty,
    ''' which counts as a cancel.
    ''' </summary>
    Public Function ValidateExecute(ByVal param As Dictionary(Of String, String)) As Boolean
        Dim files As List(Of String) = Nothing
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            files = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
        ElseIf param.ContainsKey(AttributeChangeParameterKey.Files) Then
            files = CommandHelper.FromFileDrop(param(AttributeChangeParameterKey.Files))
        Else
            files = New List(Of String)
        End If

        If files.Count = 0 Then
            '指定ファイルが０件の場合はキャンセル扱い
            OnExecuted(ExecutedEventArgs.Empty)
            Return False
        End If

        ' Directory.GetFiles lists only the top level and no subfolders, so a single folder that
        ' holds only subfolders is also treated as a cancel.
        If files.Count = 1 Then
            'フォルダ指定で配下にファイルが無い場合はキャンセル扱い
            Dim checkPath As String = files(0)
            If Directory.Exists(checkPath) AndAlso _
               Directory.GetFiles(checkPath).Length = 0 Then
                OnExecuted(ExecutedEventArgs.Empty)
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#End Region

#Region " DoWork "

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : DoWork
    ''' -----------------------------------------------------------------------------
    Private Sub DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim progress As ProgressForm = CType(sender, ProgressForm)
        Dim param As Dictionary(Of String, String) = CType(e.Argument, Dictionary(Of String, String))

        ' The Files key is indexed directly here without a ContainsKey check. This relies on
        ' Execute starting the worker only after ValidateExecute found one of the two keys.
        Dim paths As List(Of String) = Nothing
        If param.ContainsKey(ParameterKeys.FileDrop) Then
            paths = CommandHelper.FromFileDrop(param(ParameterKeys.FileDrop))
        Else
            paths = CommandHelper.FromFileDrop(param(AttributeChangeParameterKey.Files))
        End If

        ' The folder is expanded in place. Only its top-level files are processed, and the folder
        ' itself is not changed.
        If paths.Count = 1 AndAlso Directory.Exists(paths(0)) Then
            'フォルダドロップされてきた場合は配下のファイル一覧を取得
            Dim dropPath As String = paths(0)
            paths.Clear()
            paths.AddRange(Directory.GetFiles(dropPath))
        End If

        Dim allCount As Integer = paths.Count
        Dim parentNotFound As Boolean = False
        Dim notFoundFile As Boolean = False
        Dim changeCount As Integer = 0
        For Each tpath As String In paths
            Dim dirinfo As DirectoryInfo = Nothing
            Dim cancelReadOnly As Boolean = False
            Try
                ' On cancel, the worker exits before setting e.Result, so RunWorkerCompleted must
                ' take the Cancelled branch rather than read the result.
                If progress.Cancelled Then
                    e.Cancel = True
                    Exit Sub
                End If

                ' The counter is bumped before the work, so the first file reports 1 of N.
                ' Convert.ToInt32 rounds half to even: with 8 files, 1/8*100 = 12.5 gives 12, and
                ' 3/8*100 = 37.5 gives 38.
                changeCount += 1
                progress.Worker.ReportProgress(Convert.ToInt32(changeCount / allCount * 100), New AttributeChangeState(changeCount, allCount))

                ' DirectoryInfo is used for plain files as well, because the Attributes and time
                ' properties come from FileSystemInfo and apply to either.
                dirinfo = New DirectoryInfo(tpath)
                Dim attr As FileAttributes = dirinfo.Attributes

                '一時解除ができるかを記憶
                cancelReadOnly = (attr And FileAttributes.ReadOnly) <> 0
                ' Read-only is cleared before the other writes, so they run against a writable
                ' entry. cancelReadOnly records that the flag must be put back, whatever happens
                ' later.
                If cancelReadOnly Then
                    dirinfo.Attributes = attr And (Not FileAttributes.ReadOnly)
                End If

                ' Each flag must be the string True or False for Boolean.Parse. A missing key, a
                ' bad flag, or a date DateTime.Parse cannot read under the current culture throws.
                ' The general catch records that as parentNotFound, and processing moves on to the
                ' next path.
                If Boolean.Parse(param(AttributeChangeParameterKey.CreationTimeChange)) Then
                    dirinfo.CreationTime = DateTime.Parse(param(AttributeChangeParameterKey.CreationTime))

                End If

                If Boolean.Parse(param(AttributeChangeParameterKey.LastWriteTimeChange)) Then
                    dirinfo.LastWriteTime = DateTime.Parse(param(AttributeChangeParameterKey.LastWriteTime))

                End If

                If Boolean.Parse(param(AttributeChangeParameterKey.LastAccessTimeChange)) Then
                    dirinfo.LastAccessTime = DateTime.Parse(param(AttributeChangeParameterKey.LastAccessTime))

                End If

                If Boolean.Parse(param(AttributeChangeParameterKey.HiddenFileChange)) Then
                    ' Any value other than this exact label clears the Hidden bit instead of
                    ' setting it.
                    If param(AttributeChangeParameterKey.HiddenFile) = "隠しファイル" Then
                        dirinfo.Attributes = dirinfo.Attributes Or FileAttributes.Hidden
                    Else
                        dirinfo.Attributes = dirinfo.Attributes And (Not FileAttributes.Hidden)
                    End If
                End If


                If Boolean.Parse(param(AttributeChangeParameterKey.ReadOnlyChange)) Then
                    If param(AttributeChangeParameterKey.ReadOnly) = "読み取り専用" Then
                        dirinfo.Attributes = dirinfo.Attributes Or FileAttributes.ReadOnly
                    Else
                        dirinfo.Attributes = dirinfo.Attributes And (Not FileAttributes.ReadOnly)
                    End If
                ElseIf cancelReadOnly Then
                    dirinfo.Attributes = dirinfo.Attributes Or FileAttributes.ReadOnly
                End If
            Catch ex As FileNotFoundException
                ' The file's read-only flag is put back even on failure. A FileNotFoundException
                ' is recorded separately from every other error.
                If cancelReadOnly Then RestoreReadOnly(dirinfo)
                notFoundFile = True
            Catch ex As Exception
                If cancelReadOnly Then RestoreReadOnly(dirinfo)
                parentNotFound = True
            End Try
        Next

        e.Result = New AttributeChangeResult(notFoundFile, parentNotFound)
    End Sub

    ''' <summary>
    ''' Errors are swallowed so that a failed restore cannot escape the catch block that called it.
    ''' The per-file outcome has already been recorded by the caller.
    ''' </summary>
    Private Shared Sub RestoreReadOnly(ByVal dirinfo As DirectoryInfo)
        Try
            dirinfo.Attributes = dirinfo.Attributes Or FileAttributes.ReadOnly
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " ProgressChanged "

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : ProgressChanged
    ''' -----------------------------------------------------------------------------
    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        Dim progress As ProgressForm = CType(sender, ProgressForm)
        Dim state As AttributeChangeState = CType(e.UserState, AttributeChangeState)

        ' The #,##0 format adds group separators, so 1234 of 5000 shows as 1,234 / 5,000.
        progress.SetProgressMessage(String.Format("変更中 {0} / {1}", state.ChangeCount.ToString("#,##0"), state.AllCount.ToString("#,##0")))
        progress.SetProgressValue(e.ProgressPercentage)
    End Sub

#End Region

#Region " RunWorkerCompleted "

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : RunWorkerCompleted
    ''' -----------------------------------------------------------------------------
    Private Sub RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim progress As ProgressForm = CType(sender, ProgressForm)

        ' Error is checked first, then Cancelled, and only then is e.Result read.
        ' RunWorkerCompletedEventArgs.Result throws in either of the first two cases.
        If e.Error IsNot Nothing Then
            '例外が発生
            progress.CloseWorker()
            OnExecuted(New ExecutedEventArgs(e.Error))
        ElseIf e.Cancelled Then
            'キャンセルされた
            progress.CloseWorker()
            OnExecuted(New ExecutedEventArgs(True))
        Else
            'コマンド完了
            progress.CloseWorker()

            Dim result As AttributeChangeResult = CType(e.Result, AttributeChangeResult)
            ' No balloon is shown when the result carries neither flag. Either way, OnExecuted is
            ' still raised with Empty below.
            If result.NotFound OrElse result.NoChange Then
                Dim msgs As New StringBuilder
                If result.NotFound Then
                    msgs.Append("存在しないファイルが含まれています。")
                End If

                If result.NoChange Then
                    ' AppendLine adds a line break, so when both messages apply they appear on
                    ' separate lines.
                    If msgs.Length > 0 Then msgs.AppendLine(String.Empty)
                    msgs.Append("値を変更できなかったファイルがあります。")
                End If

                BalloonTip.Show(1000, Name, msgs.ToString, ToolTipIcon.Warning)
            End If

            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

#Region " パラメータコントロール "

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : UseParameterControl
    ''' Description      : パラメータコントロールを表示する
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : CanWithoutParameterExecute
    ''' Description      : パラメータ無しで実行を行うか
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' Function Name    : CreateParameterControl
    ''' Description      : パラメータコントロールを生成する
    ''' -----------------------------------------------------------------------------
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' A new control is created on each call, so no parameter state is shared between uses of
        ' the command.
        Return New AttributeChangeParameterControl
    End Function

#End Region

End Class

#End Region
