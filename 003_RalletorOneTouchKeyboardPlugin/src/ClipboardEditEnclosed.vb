' Transforms the clipboard text with ClipboardHelper.GetEnclosedText, using the command
' parameters, and copies the result back. Execute ends early with a plain completion when there is
' no text or the transformed text is empty. Otherwise it sets ContainsItem from CategorySetEdit
' and starts a copy whose callback, Clipboard_ClipboardChanged, unhooks itself, notifies
' ClipboardHelper and raises OnExecuted. That report carries the copy's exception, a timeout
' exception or an empty result. The command declares that it cannot run without parameters.
Imports System.Windows.Forms

Public Class ClipboardEditEnclosed
    Inherits CommandBase

#Region " Members "

    ''' <summary>
    ''' Shared bitmap loaded once from the resources; Image returns it regardless of param.
    ''' </summary>
    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditEnclosed

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "文字列を修飾する"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列の各行を修飾します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 11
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
            Return 9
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

        'クリップボードの文字列を変換する。
        text = ClipboardHelper.GetEnclosedText(text, param)
        ' An empty result from GetEnclosedText ends the command without touching the clipboard or
        ' ContainsItem, and it still counts as a normal completion.
        If text = String.Empty Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            'クリップボードの文字列を変換する。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Restore ContainsItem so the setting made for the copy does not outlast a failed
            ' start. The exception then reaches the caller instead of going through OnExecuted.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Unhooking with an equal delegate limits the callback to one change per copy. Errors
        ' while unhooking are swallowed so that the Finally notification to ClipboardHelper still
        ' runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' The copy's own exception is checked before the timeout flag.
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
        Else
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

#Region " Parameter "

    ''' <summary>
    ''' False marks the command as unusable without parameters. The two members below supply a new
    ''' ClipboardEnclosedParameterControl on each CreateParameterControl call for entering them.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardEnclosedParameterControl()
    End Function

#End Region

End Class
