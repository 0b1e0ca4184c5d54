' Capitalises the first letter of each word in the clipboard text and copies it back. Execute
' lower-cases the text, applies ToTitleCase from the current thread culture and starts a copy. The
' copy's callback, Clipboard_ClipboardChanged, unhooks itself, notifies ClipboardHelper and raises
' OnExecuted with the outcome. With no text on the clipboard, the command ends at once.
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

Public Class ClipboardEditTitleCase
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditTitleCase

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "単語の先頭を大文字に変換する"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列の単語の先頭を大文字に変換します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 8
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
            Return 6
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードに文字列があるか調べる。
        If Not Clipboard.ContainsText() Then
            ' No text: report completion without copying.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        'クリップボードから文字列を取得する。
        Dim text As String = Clipboard.GetText()

        'クリップボードの文字列の単語の先頭を大文字に変換する。
        Dim info As CultureInfo = Thread.CurrentThread.CurrentCulture
        Dim txtInfo As TextInfo = info.TextInfo
        ' Lower-casing first matters because ToTitleCase leaves words written entirely in upper
        ' case unchanged. With it, "HELLO wORLD" becomes "hello world" and then "Hello World".
        ' Word rules follow the current thread culture.
        text = txtInfo.ToTitleCase(text.ToLowerInvariant())

        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            'クリップボードの文字列を変換する。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Restore ContainsItem when the copy cannot start, then rethrow.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' The callback unhooks itself after one call. Detach errors are ignored, and the Finally
        ' notification still runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' Exception first, then timeout (wrapped with CopyTimeoutMessage), otherwise an empty
        ' success result.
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
