' Transforms clipboard text with ClipboardHelper.GetNumberingText, passing the command parameters,
' and copies the result back. Execute ends with a plain completion when the clipboard has no text
' or the transformation yields an empty string. Otherwise it starts a copy whose callback,
' Clipboard_ClipboardChanged, unhooks itself, notifies ClipboardHelper and reports the outcome
' through OnExecuted. Unlike ClipboardEditEnclosed, it does not override
' CanWithoutParameterExecute, so the base class value applies.
Imports System.Windows.Forms

Public Class ClipboardEditNumbering
    Inherits CommandBase

#Region " Members "

    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardEditNumbering

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "連番を付ける"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの文字列の各行に連番を付けます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 13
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
            Return 26
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードに文字列があるか調べる。
        If Not Clipboard.ContainsText() Then
            ' No text means nothing to number; the command completes without error.
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        'クリップボードから文字列を取得する。
        Dim text As String = Clipboard.GetText()

        'クリップボードの文字列に連番を付加する。
        text = ClipboardHelper.GetNumberingText(text, param)
        ' An empty result means nothing is written, so the clipboard and ContainsItem are left
        ' untouched.
        If text = String.Empty Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Try
            'クリップボードの一時変更を無視するようにする。
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
            '変換したクリップボードの文字列を貼り付ける。
            ClipboardHelper.CopyClipboardText(text, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
        Catch ex As Exception
            ' Undo the ContainsItem setting when starting the copy fails, then rethrow to the
            ' caller.
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Detaching makes this a one-shot callback per copy. Detach errors are dropped so that the
        ' ClipboardHelper notification in Finally always runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' The order of checks is exception first, then timeout (reported with CopyTimeoutMessage),
        ' otherwise success.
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
    ''' Numbering options come from a ClipboardNumberingParameterControl, and CreateParameterControl
    ''' builds a new one on each call.
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardNumberingParameterControl()
    End Function

#End Region

End Class
