' Converts the selected text to full-width characters by copying it through the clipboard, pasting
' the converted text back over the selection, then restoring the previous clipboard contents.
' Execute saves the current clipboard item and requests a copy; Clipboard_ClipboardChanged
' converts the copied text and requests a paste. Clipboard_Pasted starts a one-shot timer of
' PasteInterval, and Timer_Tick then calls RestoreClipboard, whose callback raises an empty
' Executed event. Once the copy has started, each failure reports the error and still restores the
' saved item.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor

''' <summary>
''' クリップボードのテキストを全角に変換するコマンドです。
''' </summary>
''' <remarks></remarks>
Public Class ClipboardZenkaku
    Inherits CommandBase

    ''' <summary>
    ''' Clipboard item captured in Execute and written back at the end of each path after the copy
    ''' starts.
    ''' </summary>
    Private restoreClipData As IClipboardItem
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardZenkaku


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "全角に変換"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を全角に変換します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 10
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 20
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        '現在のクリップボードの内容を保存し、クリップボードに選択テキストをコピーします(ShortCut 呼び出し対応)。
        restoreClipData = ClipboardResident.Instance.CurrentClipboardData
        Try
            ' ContainsItem stays False during the copy; it is set to CategorySelection only just
            ' before the paste.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Unhooks itself first so that later clipboard changes, including the paste and the restore,
    ''' do not run the conversion again.
    ''' </summary>
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        'クリップボードの監視イベントを解除し、コピー結果を調べます。
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch ex As Exception
            'すでにクリップボードの監視イベントが解除されている場合は何もしません。
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        '選択している文字列を取得できた場合、文字列を全角に変換した値を元にクリップボードの設定を書き換えます。
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
        ElseIf e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
        Else
            Try
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
                Dim resultText As String = CType(e.Item.Value, String)
                ' Narrow characters become wide ones, for example "abc1" turns into "ａｂｃ１".
                resultText = StrConv(resultText, VbStrConv.Wide, 1041)
                ' Any backslash still present after the conversion is replaced with the full-width
                ' yen sign.
                resultText = resultText.Replace("\", "￥")
                ClipboardHelper.PasteClipboardText(resultText, AddressOf Clipboard_Pasted)
            Catch ex As Exception
                ' If the conversion or the start of the paste throws, EnableContainsItem is
                ' called, the error is reported and the clipboard is restored at once.
                ClipboardResident.Instance.EnableContainsItem()
                OnExecuted(New ExecutedEventArgs(ex))
                RestoreClipboard()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The sender is the data object that raised Pasted; the handler is removed from it, and any
    ''' error in the cast or removal is ignored before DataObjectExecute_Pasted runs.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        'イベントを解除して、クリップデータを元のデータに戻します。
        Try
            Dim data As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler data.Pasted, AddressOf Clipboard_Pasted
        Catch ex As Exception
        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            RestoreClipboard()
        Else
            'ペースト後、一定時間経過を待って終了します。開放を行い、データを戻します。
            Dim tmr As New Timer
            tmr.Interval = ClipboardHelper.PasteInterval
            AddHandler tmr.Tick, AddressOf Timer_Tick
            tmr.Start()
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' One-shot: on the first tick the handler is removed and the timer stopped and disposed,
        ' so RestoreClipboard runs once.
        Dim tmr As Timer = CType(sender, Timer)
        RemoveHandler tmr.Tick, AddressOf Timer_Tick
        tmr.Stop()
        tmr.Dispose()
        RestoreClipboard()
    End Sub

    ''' <summary>
    ''' Sets ContainsItem to False and writes the saved item back, with completion in
    ''' RestoreClipboard_ClipboardChanged; a failure to start the write is reported through
    ''' Executed.
    ''' </summary>
    Private Sub RestoreClipboard()
        Try
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardItem(restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Unhooks itself and raises an empty Executed event to finish the command.
    ''' </summary>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch ex As Exception
            'すでにクリップボードの監視イベントが解除されている場合は何もしません。
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
