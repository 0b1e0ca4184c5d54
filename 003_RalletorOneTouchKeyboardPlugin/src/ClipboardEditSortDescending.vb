' Sorts the lines of the clipboard text in descending order and copies the result back. Execute
' splits the text on CR LF, sorts the lines ascending and reverses them, then joins them with CR
' LF and starts a copy. The callback, Clipboard_ClipboardChanged, unhooks itself, notifies
' ClipboardHelper and reports the outcome through OnExecuted. Missing text or a single line ends
' the command without a copy.
Imports System.Windows.Forms

Public Class ClipboardEditSortDescending
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditSortDescending

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "降順に並び替える"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を降順に並び替えます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 5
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
            Return 3
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードに文字列があるか調べる。
        If Not Clipboard.ContainsText() Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        'クリップボードから文字列を取得する。
        Dim text As String = Clipboard.GetText()

        'クリップボードの文字列の各行を取得する。
        Dim strings() As String = text.Split(New String() {ControlChars.CrLf}, StringSplitOptions.None)
        ' Bare LF is not a separator here, so LF-only text is one line and stops at this check.
        If strings.Length <= 1 Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If
        '並び替える。
        Dim newString As New List(Of String)(strings)
        newString.Sort()
        ' Reversing the ascending order gives the descending order. For example, "a\r\nc\r\nb"
        ' becomes "c\r\nb\r\na", and an empty line from a trailing CR LF ends up last.
        newString.Reverse()

        text = String.Join(ControlChars.CrLf, newString.ToArray())

        Try
            '並び替えたクリップボードの文字列を貼り付ける。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            ' ContainsItem is set from CategorySetEdit before the copy starts, matching the other
            ' edit commands.
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' If starting the copy fails, ContainsItem is restored and the exception is rethrown
            ' to the caller.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' One-shot detach of this callback. Failures are swallowed so that
        ' ClipboardResident_ClipboardChanged in Finally still runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' The exception from the copy is preferred; otherwise a timeout becomes an exception with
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
