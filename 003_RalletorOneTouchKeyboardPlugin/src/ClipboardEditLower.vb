' Lower-cases the clipboard text and copies it back through ClipboardHelper. Execute reads the
' text, converts it and starts the copy with Clipboard_ClipboardChanged as its callback. That
' callback removes its own subscription, notifies ClipboardHelper and raises OnExecuted with the
' copy's exception, a timeout exception or an empty result. With no text on the clipboard, the
' command ends at once.
Imports System.Windows.Forms

Public Class ClipboardEditLower
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditLower

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "小文字に変換する"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を小文字に変換します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 6
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 4
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードに文字列があるか調べる。
        If Not Clipboard.ContainsText() Then
            ' Nothing to convert, so completion is reported without starting a copy or changing
            ' ContainsItem.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        'クリップボードから文字列を取得する。
        Dim text As String = Clipboard.GetText()

        'クリップボードの文字列を変換する。
        text = text.ToLowerInvariant()

        ' ToLowerInvariant above ignores the user's culture; for example, "Hello WORLD" becomes
        ' "hello world". The text is copied back even when it was already lower case.
        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            'クリップボードの文字を変換する。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Restore ContainsItem so a failed copy leaves it as it was, then let the exception
            ' reach the caller.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Only this method on this instance is unhooked. A failure here is swallowed, and the
        ' Finally step still runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' The copy's exception is reported first; a timeout is wrapped in a new exception with
        ' CopyTimeoutMessage.
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
        Else
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

End Class
