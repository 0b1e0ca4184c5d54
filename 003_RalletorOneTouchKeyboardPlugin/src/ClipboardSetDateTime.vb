' Puts the current date and time on the clipboard as text, without pasting. Execute builds the
' text with ClipboardHelper.GetNowText from the parameters and copies it with CopyClipboardText.
' Clipboard_ClipboardChanged then detaches itself, runs the helper's completion step and raises
' Executed with the error, a timeout exception, or success.
Imports System.Drawing

''' <summary>
''' クリップボードに現在日時を設定します。
''' </summary>
Public Class ClipboardSetDateTime

    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardSetDateTime

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "現在日時を設定"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードに現在日時を設定します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardSetDateTime.commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' GetNowText runs outside the Try, so if it throws, the exception propagates before
        ' ContainsItem has been changed.
        Dim text As String = ClipboardHelper.GetNowText(param)
        ' ContainsItem is set from CategorySetEdit before the copy. If the copy throws,
        ' ContainsItem is re-enabled and the exception is rethrown, so Executed is not raised for
        ' that run.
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
        ' Detaching makes the handler one-shot. Errors are ignored so that
        ' ClipboardResident_ClipboardChanged in the Finally always runs.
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
            ' The error takes precedence over the timeout; a timeout becomes a new Exception
            ' carrying CopyTimeoutMessage.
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

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Same parameter control as ClipboardDateTime, so both commands format the date from the
        ' same kind of settings.
        Return New ClipboardDateTimeParameterControl()
    End Function
End Class
