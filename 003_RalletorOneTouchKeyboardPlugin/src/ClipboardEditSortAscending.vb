' Sorts the lines of the clipboard text in ascending order and copies the result back. Execute
' splits the text on CR LF, sorts the lines with the default string comparer, joins them with CR
' LF and starts a copy. The copy is handled by Clipboard_ClipboardChanged, which unhooks itself,
' notifies ClipboardHelper and reports through OnExecuted. Text that is missing or has a single
' line ends the command without a copy.
Imports System.Windows.Forms

Public Class ClipboardEditSortAscending
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditSortAscending

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "昇順に並び替える"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を昇順に並び替えます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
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
            Return 2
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
        ' Only CR LF splits lines, so text broken by bare LF counts as one line and exits here
        ' unchanged. For example, "b\r\na" gives two lines, but "b\na" gives one.
        If strings.Length <= 1 Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If
        '並び替える。
        Dim newStrings As New List(Of String)(strings)
        ' List.Sort compares strings with the current culture. A trailing CR LF yields an empty
        ' last element that sorts first, so "b\r\na\r\n" becomes "\r\na\r\nb".
        newStrings.Sort()

        text = String.Join(ControlChars.CrLf, newStrings.ToArray())

        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            '並び替えたクリップボードの文字列を貼り付ける。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Restore ContainsItem before the exception leaves Execute, so a failed copy does not
            ' keep the setting.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Unhooks this instance's callback after its first call. Errors are ignored, and the
        ' Finally notification still happens.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' A copy exception takes priority; a timeout is turned into an exception with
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
