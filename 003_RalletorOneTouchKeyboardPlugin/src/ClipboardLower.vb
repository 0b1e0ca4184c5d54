' Lower-cases the selected text by copying it through the clipboard, pasting the lowered text
' back, and then restoring what the clipboard held before. The same asynchronous chain runs as the
' half-width command: Execute, then the ClipboardChanged callback, then the Pasted callback, then
' a timer tick, then RestoreClipboard. Each stage hands control to the next by passing a delegate
' to ClipboardHelper. Errors and timeouts at the copy or paste stage are reported through
' OnExecuted and then fall through to restoring the saved item.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ClipboardLower

    Inherits CommandBase

    ''' <summary>
    ''' The clipboard item to put back at the end; it is only valid between Execute and the final
    ''' restore callback.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardLower
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "小文字に変換"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を小文字に変換します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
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
            Return 15
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try
            ' ContainsItem is switched off while the selection is being copied, and switched back
            ' on by EnableContainsItem if the copy cannot start.
            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)

        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            ' Rethrowing means Execute itself fails and no asynchronous step follows.
            Throw
        End Try
    End Sub
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            ' Detaches this one-time handler first; ClipboardResident_ClipboardChanged in Finally
            ' runs even if the RemoveHandler call throws.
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

        ' The copy did not deliver content within the helper's limit, so a timeout error is raised
        ' and the old clipboard is restored.
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
            Return
        End If

        ' Only text can be lowered. Any other item type ends with a True-flagged result and no
        ' paste.
        If e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        Dim text As String = DirectCast(e.Item.Value, String)

        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            ' ToLowerInvariant ignores the current culture, so "ABC Ä" becomes "abc ä" on every
            ' machine. ContainsItem is set from CategorySelection just before the paste.
            ClipboardHelper.PasteClipboardText(text.ToLowerInvariant(), AddressOf Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
            RestoreClipboard()
        End Try

    End Sub
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim clipDataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            ' The sender is the data object whose Pasted event fired; the handler is removed there
            ' so a repeat event is ignored.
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

        ' The WinForms Timer ticks on the UI thread. It holds off restoring for PasteInterval
        ' after a successful paste.
        Dim pasteTimer As Timer = New Timer
        pasteTimer.Interval = ClipboardHelper.PasteInterval

        AddHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)

        Dim pasteTimer As Timer = DirectCast(sender, Timer)
        RemoveHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Stop()
        pasteTimer.Dispose()

        ' Restoring here is the success path; error paths call RestoreClipboard directly.
        RestoreClipboard()
    End Sub
    Private Sub RestoreClipboard()
        Try

            ClipboardResident.Instance.ContainsItem = False

            ' Writing restoreClipData back raises ClipboardChanged, which
            ' RestoreClipboard_ClipboardChanged handles to finish the command.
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
        ' Raised only after the saved item has been written back.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class
