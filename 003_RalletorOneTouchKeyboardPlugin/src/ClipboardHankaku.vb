' Converts the text selected in the foreground window to half-width form through a chain of
' asynchronous clipboard steps. Execute saves the current clipboard item and asks ClipboardHelper
' to copy the selection. Clipboard_ClipboardChanged then receives the copied text, converts it and
' has it pasted. After the paste, Clipboard_Pasted starts a one-shot timer, and its tick calls
' RestoreClipboard to put the saved item back. Every path, including failures, ends in
' RestoreClipboard. restoreClipData is shared across the whole chain, so a second Execute before
' the chain ends would overwrite it.
Imports System.Windows.Forms
Imports System.Drawing


Public Class ClipboardHankaku
    Inherits CommandBase

    ''' <summary>
    ''' Captured at Execute and written back by RestoreClipboard, whether the conversion succeeded
    ''' or not.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardHankaku
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "半角に変換"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を半角に変換します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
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
            Return 19
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        ' Captured before anything touches the clipboard, because the copy step replaces the
        ' clipboard contents with the selection.
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try
            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)

        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            ' A failure to start the copy reaches the caller directly; no callback runs and the
            ' clipboard is not restored in that case.
            Throw
        End Try
    End Sub
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            ' Unsubscribing keeps later clipboard changes from re-entering this handler. The empty
            ' Catch and the Finally make sure the helper's bookkeeping still runs if removal
            ' throws.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
            Return
        End If

        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
            Return
        End If

        ' Non-text content, such as an image, ends the command with a True-flagged result, and
        ' nothing is pasted.
        If e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            Dim data As String = DirectCast(e.Item.Value, String)
            ' Narrow with locale 1041 (Japanese) maps full-width characters to half-width. For
            ' example, "ＡＢＣ１２" becomes "ABC12", and full-width katakana becomes half-width
            ' katakana.
            Dim hankaku As String = StrConv(data, VbStrConv.Narrow, 1041)
            ClipboardHelper.PasteClipboardText(hankaku, AddressOf Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()

            OnExecuted(New ExecutedEventArgs(ex))

            RestoreClipboard()
        End Try

    End Sub
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim clipDataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            RemoveHandler clipDataObject.Pasted, AddressOf Clipboard_Pasted
        Catch
        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
            Return
        End If

        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            RestoreClipboard()
            Return
        End If

        ' Restoring is delayed by PasteInterval, so the converted text stays on the clipboard for
        ' that long after the paste reports success.
        Dim pasteTimer As Timer = New Timer
        pasteTimer.Interval = ClipboardHelper.PasteInterval

        AddHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)

        ' The timer is detached, stopped and disposed on its first tick, which makes it fire only
        ' once.
        Dim pasteTimer As Timer = DirectCast(sender, Timer)
        RemoveHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Stop()
        pasteTimer.Dispose()

        RestoreClipboard()
    End Sub
    ''' <summary>
    ''' Writes the saved item back with ContainsItem cleared. Completion is signalled by
    ''' RestoreClipboard_ClipboardChanged; if the write cannot start, ContainsItem is re-enabled and
    ''' the exception is reported instead.
    ''' </summary>
    Private Sub RestoreClipboard()
        Try

            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)

        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()

            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' An empty result marks the end of the chain once the saved item is back on the clipboard.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
