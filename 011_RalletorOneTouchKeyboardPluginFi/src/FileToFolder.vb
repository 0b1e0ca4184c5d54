' Moves files and folders into a destination folder as a one-touch keyboard command, doing the
' moves on a background worker hosted by a ProgressForm. Execute checks the parameters with
' ValidateExecute, wires DoWork, ProgressChanged and RunWorkerCompleted to the form and starts it
' with the parameter dictionary. DoWork works out the sources, tries each one, and records
' per-item failures as flags in a FileToFolderResult instead of stopping. RunWorkerCompleted
' closes the form, turns those flags into a warning balloon, and raises OnExecuted for every
' outcome.
Imports System.IO
Imports System.Drawing
Imports System.Text
Imports System.ComponentModel
Imports Ralletor.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' ファイルをフォルダに移動するコマンドです。
''' </summary>
Public Class FileToFolder
	Inherits CommandBase

#Region " Name, Description, Category の定義 "
	''' <summary>
	''' Name, Description and Category are fixed strings; Name is also used as the progress form
	''' caption and the balloon title.
	''' </summary>
	Public Overrides ReadOnly Property Name() As String
		Get
			Return "ファイルを移動"
		End Get
	End Property
	Public Overrides ReadOnly Property Description() As String
		Get
			Return "ファイルを指定した場所へ移動します。"
		End Get
	End Property
	Public Overrides ReadOnly Property Category() As String
		Get
			Return "ファイル"
		End Get
	End Property
#End Region

#Region " コマンドのイメージ定義 "

	''' <summary>
	''' Shared and loaded once, so every instance and every parameter set returns the same bitmap.
	''' </summary>
	Private Shared ReadOnly commandImage As Bitmap = My.Resources.FileToFolder

	Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
		Get
			Return commandImage
		End Get
	End Property

	Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
		Get
			Return FileHelper.IconPackName
		End Get
	End Property

	Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
		Get
			' Fixed index into the icon pack named by FileHelper.IconPackName; the parameters do
			' not change it.
			Return 3
		End Get
	End Property

#End Region

	''' <summary>
	''' コマンドを実行します。
	''' </summary>
	''' <param name="param">実行時のコマンド パラメータ</param>
	Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
		' 入力チェック
		If Not ValidateExecute(param) Then Return

		' The form closes itself when the work completes (CloseWorker), so it is not disposed here.
		Dim pf As New ProgressForm
		pf.Text = Me.Name
		pf.DoWork = AddressOf Me.DoWork
		pf.ProgressChanged = AddressOf Me.ProgressChanged
		pf.RunWorkerCompleted = AddressOf Me.RunWorkerCompleted

		' 実行時のパラメータを渡してイベントハンドラをセット後、バックグラウンド処理開始
		pf.RunWorkerAsync(param)
	End Sub

	''' <summary>
	''' コマンドが実行できるかどうか判断する値を返します。
	''' </summary>
	''' <param name="param">実行時のコマンド パラメータ</param>
	Public Function ValidateExecute(ByVal param As Dictionary(Of String, String)) As Boolean
		' A file dropped on the key takes precedence over the stored MoveFrom source; with neither
		' key present the list stays empty and validation fails.
		Dim fromFiles As List(Of String) = Nothing
		If param.ContainsKey(ParameterKeys.FileDrop) Then
			' ワンタッチ キーにファイルまたはフォルダがドロップされた
			fromFiles = CommandHelper.FromFileDrop(param.Item(ParameterKeys.FileDrop))
		ElseIf param.ContainsKey(FileToFolderParameterKey.MoveFrom) Then
			' 移動元ファイル/フォルダの設定
			fromFiles = CommandHelper.FromFileDrop(param.Item(FileToFolderParameterKey.MoveFrom))
		Else
			fromFiles = New List(Of String)
		End If

		' 移動元が設定されていない
		If fromFiles.Count = 0 Then
			' OnExecuted is raised even when validation fails, so listeners hear about the attempt
			' although no worker starts.
			OnExecuted(ExecutedEventArgs.Empty)
			Return False
		End If

		' ドロップされたのがフォルダで、そのフォルダにファイルやフォルダが存在しない
		If fromFiles.Count = 1 AndAlso Directory.Exists(fromFiles.Item(0)) AndAlso _
		   Directory.GetFiles(fromFiles.Item(0)).Length = 0 AndAlso _
		   Directory.GetDirectories(fromFiles.Item(0)).Length = 0 Then
			' A lone empty folder would expand to nothing in DoWork, so it is rejected here the
			' same way as having no source.
			OnExecuted(ExecutedEventArgs.Empty)
			Return False
		End If

		Return True
	End Function

#Region " バックグラウンドで実行する処理 "

	''' <summary>
	''' ファイルを移動します。
	''' </summary>
	Private Sub DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs)
		Dim pf As ProgressForm = DirectCast(sender, ProgressForm)
		Dim param As Dictionary(Of String, String) = DirectCast(e.Argument, Dictionary(Of String, String))

		' ワンタッチ キーにファイル/フォルダがドロップされた時と
		' コンテキスト メニューから設定された時で異なる制御
		Dim fromFiles As List(Of String) = Nothing
		' Same key precedence as ValidateExecute; Execute only starts the worker after
		' ValidateExecute returns True, which needs FileDrop or MoveFrom to be present.
		If param.ContainsKey(ParameterKeys.FileDrop) Then
			' ワンタッチ キーにファイルまたはフォルダをドロップして
			' 実行された場合はそのドロップされたファイル/フォルダを対象にする
			fromFiles = CommandHelper.FromFileDrop(param.Item(ParameterKeys.FileDrop))
		Else
			' ファイルまたはフォルダの移動時に設定した移動元ファイル/フォルダを取得
			fromFiles = CommandHelper.FromFileDrop(param.Item(FileToFolderParameterKey.MoveFrom))
		End If

		' ドロップされたのがファイルかフォルダか
		If fromFiles.Count = 1 AndAlso Directory.Exists(fromFiles.Item(0)) Then
			' A single existing folder is treated as a container: its direct files and subfolders
			' replace it, so the folder itself stays put; a folder A holding x.txt and sub moves
			' x.txt and sub, not A.
			Dim dropedFolder As String = fromFiles.Item(0)

			' ドロップされたのがフォルダだった場合はそのフォルダのファイルとフォルダに分解
			fromFiles.Clear()
			fromFiles.AddRange(Directory.GetFiles(dropedFolder))
			fromFiles.AddRange(Directory.GetDirectories(dropedFolder))
		End If

		' ファイル移動時に上書きをするか
		Dim canOverride As Boolean = param.ContainsKey(FileToFolderParameterKey.Override)

		' 移動先フォルダを取得
		Dim toFolder As String = param.Item(FileToFolderParameterKey.MoveTo)

		' 進行度を算出するための全件数
		Dim allCount As Integer = fromFiles.Count

		' 移動に失敗したファイルがあったか
		Dim isError As Boolean = False

		' ファイルが移動できない状態にあるか
		Dim noMove As Boolean = False

		' 上書きするファイルが存在したか
		Dim notOverride As Boolean = False

		' 存在しないファイルがあったか
		Dim notFound As Boolean = False

		' パスまたはファイル名が長すぎて移動できないファイルが存在するか
		Dim isLongName As Boolean = False

		' バックグラウンドで処理した件数
		Dim moveCount As Integer = 0

		' Each item is tried on its own; an exception sets one flag and the loop goes on to the
		' next item.
		For Each fromFile As String In fromFiles
			Try
				' キャンセルされた場合は処理終了
				If pf.Cancelled Then
					' Setting e.Cancel makes RunWorkerCompleted see Cancelled; items already moved
					' stay moved.
					e.Cancel = True
					Return
				End If

				' 処理件数をインクリメント
				moveCount += 1
				' Progress is reported before the move, using floating-point division then
				' Convert.ToInt32 rounding: with 3 items the reports are 33, 67 and 100.
				pf.Worker.ReportProgress(Convert.ToInt32(moveCount / allCount * 100), New FileToFolderState(moveCount, allCount))

				' 移動元のファイル名とフルパスを算出
				Dim fromFileName As String = Path.GetFileName(fromFile)
				' The destination keeps the source name, so a.txt lands at toFolder\a.txt.
				Dim toFile As String = Path.Combine(toFolder, fromFileName)

				' フォルダの場合
				If Directory.Exists(fromFile) Then
					' ファイル移動時に上書きする設定の場合
					If canOverride Then
						' With override on, MoveDirectory merges into an existing same-named
						' folder and overwrites clashing files.
						FileIO.FileSystem.MoveDirectory(fromFile, toFile, canOverride)
					Else
						' 上書きせずかつ移動先へ同じ名前のフォルダがない場合は移動する
						If Not Directory.Exists(toFile) Then
							FileIO.FileSystem.MoveDirectory(fromFile, toFile, canOverride)
						Else
							' Without override a name clash skips the item and only sets the flag.
							notOverride = True
						End If
					End If
				Else
					' 上書きする設定の場合
					If canOverride Then
						' 移動先と移動元のファイル名が同じで読み取り専用のファイルの場合は
						' 上書きするために属性を削除する
						Try
							' Clearing a read-only attribute on the existing target lets the
							' overwriting move replace it; any failure here is swallowed and left
							' to the move to report.
							If File.Exists(toFile) Then
								Dim overwrittenFile As New FileInfo(toFile)
								overwrittenFile.Attributes = FileAttributes.Normal
							End If
						Catch ex As Exception
						End Try

						FileIO.FileSystem.MoveFile(fromFile, toFile, canOverride)
					Else
						' 上書きしない場合で移動先と移動元のファイル名が異なる場合は移動
						If Not File.Exists(toFile) Then
							FileIO.FileSystem.MoveFile(fromFile, toFile, canOverride)
						Else
							notOverride = True
						End If
					End If
				End If

			Catch ex As FileNotFoundException
				' 移動が失敗した場合は戻り値に設定して返す
				notFound = True
			Catch ex As PathTooLongException
				' パスまたはファイル名が長すぎる
				isLongName = True
			Catch ex As IOException
				' 読み取り専用またはアクセスできないなどエラー以外の理由で移動できなかった
				noMove = True
			Catch ex As Exception
				' エラーが発生したら戻り値を設定して返す
				isError = True
			End Try
		Next

		' NoMove and general errors are merged into one flag, so the user sees the same message
		' for both.
		e.Result = New FileToFolderResult(noMove OrElse isError, notFound, isLongName, notOverride)
	End Sub

	''' <summary>
	''' 進行度
	''' </summary>
	Private Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
		Dim pf As ProgressForm = DirectCast(sender, ProgressForm)
		Dim state As FileToFolderState = DirectCast(e.UserState, FileToFolderState)

		' UserState carries the counts from DoWork; "#,##0" adds group separators, e.g. 1,234 /
		' 2,000.
		pf.SetProgressMessage(String.Format("移動中 {0} / {1}", state.MoveCount.ToString("#,##0"), state.AllCount.ToString("#,##0")))
		pf.SetProgressValue(e.ProgressPercentage)
	End Sub

	''' <summary>
	''' バックグラウンドの処理が終了した
	''' </summary>
	Private Sub RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
		Dim pf As ProgressForm = DirectCast(sender, ProgressForm)

		' エラーまたはキャンセルされた
		If e.Error IsNot Nothing Then
			' An exception outside the per-item Try, such as a missing MoveTo key, reaches here as
			' e.Error and is passed on in ExecutedEventArgs.
			pf.CloseWorker()
			OnExecuted(New ExecutedEventArgs(e.Error))
			Return
		ElseIf e.Cancelled Then
			pf.CloseWorker()
			OnExecuted(New ExecutedEventArgs(True))
			Return
		End If
		pf.CloseWorker()

		' Reading e.Result when e.Error is set would throw, so it is read only after both early
		' returns.
		Dim result As FileToFolderResult = DirectCast(e.Result, FileToFolderResult)

		' 移動に失敗した
		If result.NoMove OrElse result.NotFound OrElse result.LongName OrElse result.NotOverride Then
			' A line break is added only between reasons, so two flags give two lines with no
			' trailing break.
			Dim msg As New StringBuilder

			' 移動に失敗した理由を設定
			If result.NoMove Then
				msg.Append("移動できないファイルがあります。")
			End If
			If result.NotFound Then
				If msg.Length > 0 Then
					msg.AppendLine(String.Empty)
				End If
				msg.Append("存在しないファイルが含まれています。")
			End If
			If result.LongName Then
				If msg.Length > 0 Then
					msg.AppendLine(String.Empty)
				End If
				msg.Append("パスまたはファイル名が長すぎて移動できないファイルが含まれています。")
			End If
			If result.NotOverride Then
				If msg.Length > 0 Then
					msg.AppendLine(String.Empty)
				End If
				msg.Append("上書きできないファイルが含まれています。")
			End If

			' トレイ アイコンでバルン ヒント表示
			BalloonTip.Show(1000, Me.Name, msg.ToString, ToolTipIcon.Warning)
		End If

		' Raised after partial failure too; the balloon is the only sign that some items were
		' skipped.
		OnExecuted(ExecutedEventArgs.Empty)
	End Sub

#End Region

#Region " パラメータ コントロール "

	Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
		Get
			' The command cannot run without parameters; the parameter control below is how they
			' get filled.
			Return False
		End Get
	End Property

	Public Overrides ReadOnly Property UseParameterControl() As Boolean
		Get
			Return True
		End Get
	End Property

	Public Overrides Function CreateParameterControl() As CommandParameterControl
		Return New FileToFolderParameterControl
	End Function

#End Region

End Class
