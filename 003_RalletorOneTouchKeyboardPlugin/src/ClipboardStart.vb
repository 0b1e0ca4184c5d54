''' <summary>
''' Launches the first non-blank line of the selected text with Process.Start. Execute saves the
''' current clipboard item and starts copying the selection. Clipboard_ClipboardChanged extracts the
''' line, starts it and then calls RestoreClipboard. RestoreClipboard_ClipboardChanged raises the
''' final OnExecuted. Nothing is pasted, so there is no paste callback or timer, and the restore
''' follows straight after the launch or after any early exit.
''' </summary>
Public Class ClipboardStart
    Inherits CommandBase

#Region "Private fields"

    ' 復元するクリップボード データ
    Private restoreClipData As IClipboardItem

    ' コマンドのイメージ
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardStart

#End Region

#Region "Properties"

    ''' <summary>
    ''' 機能名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "選択範囲を実行"
        End Get
    End Property

    ''' <summary>
    ''' 説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("選択している文字列を実行します。{0}パスを選択している場合はファイルを実行し{0}URL を選択している場合はブラウザで表示します。", vbCrLf)
        End Get
    End Property

    ''' <summary>
    ''' 機能の分類を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    ''' <summary>
    ''' 並び順を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
        End Get
    End Property

    ''' <summary>
    ''' イメージを取得します。
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    ''' <summary>
    ''' アイコンのパックの名前を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' アイコンのインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 18
        End Get
    End Property

    ''' <summary>
    ''' メインウィンドウを操作するかどうかを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' 復元するために現在のクリップボード データを取得 (※必ず最初に取っておく)
        restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        ' Unlike the commands that paste, this one sets ContainsItem from CategorySelection
        ' already during the copy. If the call throws, monitoring is re-enabled and the exception
        ' is rethrown to Execute's caller.
        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection

            ' クリップボードへコピーする
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem() ' クリップボード監視を許可
            Throw
        End Try
    End Sub

#End Region

#Region "Private methods"

    ' クリップボードの変更時
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)

        ' クリップボードのイベントは一度しか発生しないので、イベントを解除しておく
        Try
            ' The handler detaches from the resident's ClipboardChanged event so it runs once. A
            ' failed removal is ignored, and ClipboardResident_ClipboardChanged always runs.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' エラー検出
        If e.Exception IsNot Nothing Then
            ' Error, timeout and non-text branches report first and then restore the saved
            ' clipboard item.
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
            Return
        End If

        ' タイムアウト
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
            Return
        End If

        ' テキストでない場合は無処理
        If e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        ' 最初の行のみ取得
        Dim lines() As String = DirectCast(e.Item.Value, String).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' RemoveEmptyEntries drops empty lines, so element 0 is the first non-empty line. Empty
        ' text yields no elements and is reported with True.
        If lines.Length = 0 Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        ' A lone CR or LF left inside the line is removed, and surrounding whitespace is trimmed.
        ' Example: "  C:\tmp\a.txt " followed by CRLF and more text yields "C:\tmp\a.txt". LF-only
        ' text "a" LF "b" is one element and becomes "ab".
        Dim path As String = lines(0).Replace(vbCr, "").Replace(vbLf, "").Trim()
        ' A line holding only whitespace becomes empty here and is treated as a no-op.
        If path = String.Empty Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        ' A failure of Process.Start is reported through OnExecuted, and the clipboard is still
        ' restored.
        Try
            ' 実行
            System.Diagnostics.Process.Start(path)
        Catch ex As Exception

            OnExecuted(New ExecutedEventArgs(ex))
            RestoreClipboard()
            Return
        End Try

        ' The success path also ends with the restore, whose completion handler raises OnExecuted
        ' with Empty.
        RestoreClipboard()
    End Sub

    ' クリップボードを復元
    Private Sub RestoreClipboard()
        Try
            ' ContainsItem is cleared while the saved item is written back.
            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardItem(restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ' If writing back throws, monitoring is re-enabled and the error is reported, not
            ' rethrown.
            ClipboardResident.Instance.EnableContainsItem() ' クリップボード監視を許可
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ' クリップボードの変更時
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' クリップボードのイベントは一度しか発生しないので、イベントを解除しておく
        Try
            ' The restore handler detaches itself, always calls
            ' ClipboardResident_ClipboardChanged, then signals completion with Empty.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#End Region

End Class
