' Converts the text on the clipboard to full-width characters and writes it back. Execute reads
' the text, widens it with StrConv, turns backslashes into ￥ and copies the result through
' ClipboardHelper.CopyClipboardText. Clipboard_ClipboardChanged receives the completion, detaches
' itself and raises Executed with an error, a timeout exception, or success.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' クリップボード内の文字を全角に変換します。
''' </summary>
Public Class ClipboardEditZenkaku
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardEditZenkaku

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "全角に変換する"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を全角に変換します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 10
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardEditZenkaku.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 8
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードにテキストがない場合は何もしない
        If Not Clipboard.ContainsText() Then
            ' With no text on the clipboard, the command completes as a success without touching
            ' the clipboard.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If
        '全角に変換する
        Dim text As String = Clipboard.GetText()
        ' VbStrConv.Wide turns narrow characters into wide ones; for example, "abc123" becomes
        ' "ａｂｃ１２３". The third argument is the locale ID used for the conversion. Afterwards every
        ' backslash is replaced separately with ￥, so the result contains no backslash.
        text = StrConv(text, VbStrConv.Wide, &H411)

        'バックスラッシュを置き換える
        text = text.Replace("\", "￥")

        ' ContainsItem takes CategorySetEdit for the copy. If CopyClipboardText throws,
        ' EnableContainsItem resets it and the exception goes to the caller, with no Executed
        ' event.
        Try
            'クリップボードを設定時は履歴に追加しない
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            ClipboardHelper.CopyClipboardText(text, AddressOf Clipboard_ClipboardChanged)

        Catch ex As Exception
            'クリップボード設定失敗時
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Makes the handler one-shot. Errors from detaching are ignored so that the helper's
        ' completion step in the Finally always runs.
        Try
            'イベント終了処理
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged

        Catch
            'エラーは無視
        Finally
            'クリップボード設定完了
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        '例外が発生した時
        If e.Exception IsNot Nothing Then
            ' The error is checked before the timeout, so an event that carries both ends with the
            ' error.
            OnExecuted(New ExecutedEventArgs(e.Exception))
            Return
        End If
        'タイムアウト時
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            Return
        End If
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
