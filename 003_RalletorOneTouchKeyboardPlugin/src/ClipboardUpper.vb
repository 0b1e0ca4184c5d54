''' <summary>
''' Converts the selected text to upper case by copying it through the clipboard, pasting the
''' converted text back and then restoring what the clipboard held before. Execute saves the current
''' item and starts the copy. Clipboard_ClipboardChanged converts the text and starts the paste.
''' Clipboard_Pasted arms a one-shot timer whose tick calls RestoreClipboard.
''' RestoreClipboard_ClipboardChanged ends the run with OnExecuted. The saved item in
''' restoreClipData is shared by all these steps, so it must be captured before anything touches the
''' clipboard.
''' </summary>
Public Class ClipboardUpper
    Inherits CommandBase

#Region "Private fields"

    ' 復元するクリップボード データ
    Private restoreClipData As IClipboardItem

    ' コマンドのイメージ
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardUpper

#End Region

#Region "Properties"

    ''' <summary>
    ''' 機能名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "大文字に変換"
        End Get
    End Property

    ''' <summary>
    ''' 説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を大文字に変換します。"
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
            Return 7
        End Get
    End Property

    ''' <summary>
    ''' イメージを取得します。
    ''' </summary>
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            ' Every call returns the same shared bitmap, and param is not used.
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
            Return 16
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

        ' If starting the copy throws, monitoring is re-enabled and the exception is rethrown from
        ' Execute, with no restore.
        Try
            ' ContainsItem is off during the copy and set from CategorySelection just before
            ' pasting.
            ClipboardResident.Instance.ContainsItem = False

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
            ' The handler removes itself from ClipboardChanged so it fires once. Removal errors
            ' are ignored, and ClipboardResident_ClipboardChanged always runs.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' エラー検出
        If e.Exception IsNot Nothing Then
            ' Error, timeout and non-text exits each report through OnExecuted and then put the
            ' saved item back.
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
            ' Non-text clipboard content is reported with True and not converted.
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection

            ' A non-String Value makes DirectCast throw inside the Try, which sends it to the
            ' catch below.
            Dim text As String = DirectCast(e.Item.Value, String)

            ' ToUpperInvariant ignores the current culture, so the result is the same on every
            ' machine. Example: "abc-1" becomes "ABC-1".
            ClipboardHelper.PasteClipboardText(text.ToUpperInvariant(), AddressOf Clipboard_Pasted)
        Catch ex As Exception
            ' Errors inside this callback re-enable monitoring and are reported, not rethrown.
            ClipboardResident.Instance.EnableContainsItem() ' クリップボード監視を許可
            OnExecuted(New ExecutedEventArgs(ex))
            RestoreClipboard()
            Return
        End Try
    End Sub

    ' クリップボードの変更時
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)

        ' クリップボードのイベントは一度しか発生しないので、イベントを解除しておく
        Try
            ' sender is the ClipboardDataObject that raised Pasted. Detaching keeps the handler
            ' one-shot, and DataObjectExecute_Pasted runs even if this fails.
            Dim clipDataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            RemoveHandler clipDataObject.Pasted, AddressOf Clipboard_Pasted
        Catch
        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' エラー検出
        If e.Exception IsNot Nothing Then
            ' On a paste error or timeout, the clipboard is restored immediately.
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
            Return
        End If

        ' タイムアウト
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            RestoreClipboard()
            Return
        End If

        ' クリップボードを使って何かがあった場合、元に戻す前にタイマーで待つ
        Dim timer As New System.Windows.Forms.Timer()
        ' The restore waits PasteInterval on a WinForms timer, leaving the uppercased text on the
        ' clipboard until then.
        timer.Interval = ClipboardHelper.PasteInterval
        AddHandler timer.Tick, AddressOf Timer_Tick
        timer.Start()
    End Sub

    ' タイマーの Tick 時
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timer As System.Windows.Forms.Timer = DirectCast(sender, System.Windows.Forms.Timer)
        ' The timer is detached, stopped and disposed on its first tick, so it restores only once.
        RemoveHandler timer.Tick, AddressOf Timer_Tick

        timer.Stop()
        timer.Dispose()


        RestoreClipboard()
    End Sub

    ' クリップボードを復元
    Private Sub RestoreClipboard()
        Try
            ' ContainsItem is cleared while restoreClipData is written back.
            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardItem(restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ' If writing back throws, monitoring is re-enabled and the exception is reported.
            ClipboardResident.Instance.EnableContainsItem() ' クリップボード監視を許可
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ' クリップボードの変更時
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' クリップボードのイベントは一度しか発生しないので、イベントを解除しておく
        Try
            ' The handler detaches itself, always runs ClipboardResident_ClipboardChanged, then
            ' raises OnExecuted with Empty to finish the command.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#End Region

End Class
