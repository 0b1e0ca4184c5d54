' Transforms the selected text with ClipboardHelper.GetEnclosedText and then puts the earlier
' clipboard content back. Execute saves the parameters and the current clipboard item in fields,
' then copies the selection. Clipboard_ClipboardChanged transforms the copied text and pastes it,
' and Clipboard_Pasted waits one timer interval. RestoreClipboard then copies the saved item back,
' and RestoreClipboard_ClipboardChanged reports completion. Each failure branch in the copy and
' paste callbacks ends with a call to RestoreClipboard.
Imports Ralletor.Utility
Public Class ClipboardEnclosed
    Inherits CommandBase
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "文字列を修飾"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列の各行を修飾します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 11
        End Get
    End Property
    Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.ClipboardEnclosed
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
            Return 21
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Both fields carry state from Execute into the later callbacks, so they hold the values of
    ''' the most recent Execute until the chain reaches RestoreClipboard.
    ''' </summary>
    Private parameter As Dictionary(Of String, String)
    Private restoreClipData As IClipboardItem
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Me.parameter = param
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try
            ' ContainsItem is False for this internal copy, unlike in the plain copy command; it
            ' is set to CategorySelection only just before the paste.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch ex As Exception
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
        ElseIf e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
        Else
            Dim text As String = DirectCast(e.Item.Value, String)
            text = ClipboardHelper.GetEnclosedText(text, Me.parameter)

            ' An empty result is handled like a non-text item: nothing is pasted and the saved
            ' clipboard item is put back.
            If text = String.Empty Then
                OnExecuted(New ExecutedEventArgs(True))
                RestoreClipboard()
            Else
                Try
                    ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
                    ' Completion of the paste comes back through Clipboard_Pasted, so on success
                    ' this handler returns without restoring.
                    ClipboardHelper.PasteClipboardText(text, AddressOf Clipboard_Pasted)
                Catch ex As Exception
                    ClipboardResident.Instance.EnableContainsItem()
                    OnExecuted(New ExecutedEventArgs(ex))
                    RestoreClipboard()
                End Try
            End If
        End If
    End Sub
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim dataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            ' The sender is the ClipboardDataObject that raised Pasted. The handler removes itself
            ' from it, ignoring errors, and DataObjectExecute_Pasted runs in Finally regardless.
            RemoveHandler dataObject.Pasted, AddressOf Clipboard_Pasted
        Catch ex As Exception
        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            RestoreClipboard()
        Else
            ' On success the restore is deferred to the first Tick, so the clipboard keeps the
            ' transformed text for at least PasteInterval after the paste reports success.
            Dim pasteTimer As New Timer
            pasteTimer.Interval = ClipboardHelper.PasteInterval
            AddHandler pasteTimer.Tick, AddressOf Timer_Tick
            pasteTimer.Start()
        End If
    End Sub
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim pasteTimer As Timer = DirectCast(sender, Timer)
        ' The timer is used once: on its first Tick it is unhooked, stopped and disposed before
        ' the restore starts.
        RemoveHandler pasteTimer.Tick, AddressOf Timer_Tick
        pasteTimer.Stop()
        pasteTimer.Dispose()

        '元に戻す
        RestoreClipboard()
    End Sub
    Private Sub RestoreClipboard()
        Try
            ' Copies restoreClipData back with ContainsItem False. If starting that copy throws,
            ' the error is reported through OnExecuted rather than rethrown.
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
        Catch ex As Exception
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        ' Completion is reported as Empty once the saved item has been copied back, whatever the
        ' event's exception or timeout fields hold.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The command cannot run without parameters and edits them with
    ''' ClipboardEnclosedParameterControl, created below.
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
        Return New ClipboardEnclosedParameterControl
    End Function
End Class
