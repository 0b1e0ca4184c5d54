' Converts clipboard text to half-width characters and copies it back. Execute reads the text,
' narrows it with StrConv and starts a copy. The callback, Clipboard_ClipboardChanged, then
' unhooks itself, notifies ClipboardHelper and reports the copy's outcome through OnExecuted. A
' clipboard without text ends the command immediately with an empty result.
Imports System.Windows.Forms

Public Class ClipboardEditHankaku
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditHankaku

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "半角に変換する"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列を半角に変換します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 9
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
            Return 7
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードに文字列があるか調べる。
        If Not Clipboard.ContainsText() Then
            ' A clipboard with no text format counts as a normal completion, not an error, and no
            ' copy is started.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        'クリップボードから文字列を取得する。
        Dim text As String = Clipboard.GetText()

        '英数カナ字を半角に変換する。
        text = StrConv(text, Microsoft.VisualBasic.VbStrConv.Narrow, &H411)

        ' Here text is already narrowed. For example, full-width "ＡＢＣ１２３" becomes "ABC123", and
        ' locale &H411 (Japanese) lets StrConv narrow full-width katakana too. The copy runs even
        ' if nothing changed.
        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            'クリップボードの文字列を変換する。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Put ContainsItem back before rethrowing so the change made for the copy does not
            ' remain after a failure.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' The callback detaches itself on first use. An error while detaching is ignored so that
        ' ClipboardResident_ClipboardChanged in Finally still runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' An exception from the copy wins over a timeout. A timeout becomes an exception carrying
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
