' Sorts the lines of the selected text in ascending order by going through the clipboard, then
' puts the earlier clipboard content back. Execute saves the current clipboard item in
' restoreClipData and starts a copy, and the work then continues in callbacks:
' Clipboard_ClipboardChanged sorts and pastes, Clipboard_Pasted starts a timer, Timer_Tick calls
' RestoreClipboard, and RestoreClipboard_ClipboardChanged raises the final Executed event. Each
' handler unhooks itself before doing its work. ContainsItem on the shared ClipboardResident is
' turned off around the copy and the restore, and it is re-enabled when a step fails to start.
Option Strict On
Imports Ralletor.Windows.Forms

Public Class ClipboardSortAscending

    Inherits CommandBase

    '復元用クリップデータ
    Private restoreClipData As IClipboardItem

#Region "実装プロパティ"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "昇順に並び替え"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を昇順に並び替えます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    ''' <summary>
    ''' The bitmap is loaded once and shared by all instances; the param argument of Image is
    ''' ignored.
    ''' </summary>
    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardSortAscending

    Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return ClipboardSortAscending.commandImage

        End Get
    End Property

    Public Overloads Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 13

        End Get
    End Property

    Public Overloads Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
        End Get
    End Property

    ''' <summary>
    ''' Returns as soon as the copy has been started, and the result arrives later through
    ''' Clipboard_ClipboardChanged. The clipboard item is saved first because the copy overwrites
    ''' it.
    ''' </summary>
    Public Overloads Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        '復元用クリップデータを取得
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try
            'コピーする前にアイテムが含まれないようにする
            ClipboardResident.Instance.ContainsItem = False
            'クリップボードにコピーする（テキスト）
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ' If the copy cannot start, ContainsItem is re-enabled and the exception is rethrown
            ' to the caller, without raising Executed and without a restore.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    'クリップボードの内容が変化した（=コピーされた）
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        'イベントから削除
        'Try/Catchではさんでおく。エラーは無視
        Try
            ' Unhooking first makes one Execute handle only one clipboard change; the Finally
            ' block still calls ClipboardHelper even if the removal throws.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch ex As Exception
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        '例外が発生したとき
        If Not e.Exception Is Nothing Then
            ' Every early exit below still calls RestoreClipboard, so the saved clipboard content
            ' is put back whatever the outcome.
            OnExecuted(New ExecutedEventArgs(e.Exception))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        End If

        'タイムアウト時
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        ElseIf e.Item.ItemType <> ClipboardHelper.TextItemType Then
            '取得データがテキストでないとき
            '処理中止
            OnExecuted(New ExecutedEventArgs(True))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        End If

        ' ItemType was checked above to be text, so Value is cast directly. Only CrLf splits
        ' lines, so a lone Lf stays inside a line, and text with no CrLf gives one element, which
        ' is left unsorted.
        Dim strData As String = DirectCast(e.Item.Value, String)

        '行に分解
        Dim strArray As String() = strData.Split(New String() {ControlChars.CrLf}, StringSplitOptions.None)

        '行数をチェック
        '２行未満のときは処理しない
        If strArray.Length <= 1 Then
            ' With a single line there is nothing to sort, so this is reported the same way as
            ' non-text data.
            OnExecuted(New ExecutedEventArgs(True))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        End If

        ' ContainsItem is taken from CategorySelection for the paste, while the copy and the
        ' restore turn it off. List.Sort uses the default, culture-sensitive string comparison,
        ' and an empty trailing line sorts first: "b\r\na\r\n" splits to "b", "a", "", sorts to
        ' "", "a", "b", and is pasted as "\r\na\r\nb".
        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            '文字列のリストに配列を変換
            Dim lines As New System.Collections.Generic.List(Of String)(strArray)
            'ソート
            lines.Sort()

            'クリップボードに設定（テキスト）
            ClipboardHelper.PasteClipboardText(String.Join(ControlChars.CrLf, lines.ToArray()), AddressOf Me.Clipboard_Pasted)
        Catch ex As Exception
            'エラーのとき、アイテムを含む設定に戻す
            ClipboardResident.Instance.EnableContainsItem()
            'エラー
            OnExecuted(New ExecutedEventArgs(ex))
            'クリップボードを復元
            Me.RestoreClipboard()
        End Try
    End Sub

    ''' <summary>
    ''' The sender is the ClipboardDataObject whose Pasted event fired; it is cast so that this
    ''' handler can be removed from it.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        'イベントから削除
        'Try/Catchではさんでおく。エラーは無視
        Try
            Dim obj As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler obj.Pasted, AddressOf Clipboard_Pasted
        Catch ex As Exception
        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        '例外が発生したとき
        If Not e.Exception Is Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        End If

        'タイムアウト時
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            'クリップボードを復元
            Me.RestoreClipboard()
            Exit Sub
        End If

        ' The restore waits one PasteInterval, so the saved content does not replace the sorted
        ' text on the clipboard before the paste has used it.
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = ClipboardHelper.PasteInterval
        'Tickイベントハンドラを追加
        AddHandler t.Tick, AddressOf Me.Timer_Tick
        t.Start()
    End Sub

    'Timerのイベントの間隔を待つ（ペースト時間を待つ）
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The timer fires only once: it is unhooked, stopped and disposed on its first tick.
        Dim t As System.Windows.Forms.Timer = CType(sender, System.Windows.Forms.Timer)
        'イベントから削除
        RemoveHandler t.Tick, AddressOf Me.Timer_Tick
        t.Stop()
        t.Dispose()

        'クリップボードを復元
        Me.RestoreClipboard()
    End Sub

    ''' <summary>
    ''' Copies the item saved in Execute back to the clipboard with ContainsItem off; if that copy
    ''' cannot start, ContainsItem is re-enabled and the error is reported through Executed.
    ''' </summary>
    Private Sub RestoreClipboard()
        Try
            'コピーする前にアイテムが含まれないようにする
            ClipboardResident.Instance.ContainsItem = False
            'クリップボードに設定（復元用）
            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf Me.RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            'エラーのとき、アイテムを含む設定に戻す
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Last step of a run: after the restore copy completes, the handler is removed and Executed is
    ''' raised with ExecutedEventArgs.Empty.
    ''' </summary>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        'イベントから削除
        'Try/Catchではさんでおく。エラーは無視
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Me.RestoreClipboard_ClipboardChanged
        Catch ex As Exception
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub


#End Region

End Class
