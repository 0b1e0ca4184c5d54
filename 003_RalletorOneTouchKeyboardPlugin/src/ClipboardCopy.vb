' Implements a copy command. Execute starts a copy of the current selection through
' ClipboardHelper and returns at once; the result arrives later in Clipboard_ClipboardChanged,
' which reports it through OnExecuted. The shared state lives in ClipboardResident.Instance:
' ContainsItem is set before the copy, and EnableContainsItem is called if starting the copy
' throws. Name, description, category, sort order and icon are fixed values.
Imports Ralletor.Utility
Public Class ClipboardCopy
    Inherits CommandBase
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "コピー"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("選択している項目をコピーします。{0}Ctrl + C と同じです。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Loaded once per class, so every Image call returns this same Bitmap whatever param holds.
    ''' </summary>
    Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.ClipboardCopy
    Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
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
            Return 12
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Try
            ' ContainsItem takes the CategorySelection value before the copy starts. If the copy
            ' call throws, EnableContainsItem runs and the exception is rethrown to the caller
            ' unchanged.
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            ' The handler detaches itself so it runs once per Execute. Any error from detaching is
            ' ignored, so the Finally cleanup and the result report still run.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch ex As Exception
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
        Else
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub
End Class
