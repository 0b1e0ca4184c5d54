''' <summary>
''' Pastes the second clipboard history entry without adding the change to the history, then
''' restores the previous clipboard contents. Execute picks itemList(1), saves the current clipboard
''' data, drops the first list entry when DeleteTop is present, and starts a text or file paste with
''' ContainsItem set to False. Clipboard_Pasted reports an error or timeout, or waits PasteInterval
''' on a one-shot timer, and each case then calls RestoreClipboard, whose change callback raises the
''' final Executed event. The chosen item and the saved data live in fields between these callbacks.
''' </summary>
Public Class ClipboardPasteSecondHistory
    Inherits CommandBase

    ''' <summary>
    ''' Entry at index 1, captured before any removal in Execute.
    ''' </summary>
    Private clipboardItem As IClipboardItem
    Private restoreClipData As IClipboardItem

    Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardPasteSecondHistory

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "2 番目の履歴を貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("2 番目のクリップボード 履歴を貼り付けます。{0}このコマンドの変更は履歴に含まれません。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,貼り付け"
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 52
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' With fewer than two entries there is no second item, so the command completes at once
        ' without touching the clipboard.
        Dim itemList As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        If itemList.Count < 2 Then
            Me.OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' Taken before RemoveAt(0), so removing the first entry does not change which item is
        ' pasted: with entries A, B, C, B is pasted either way.
        Me.clipboardItem = itemList(1)

        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        ' Only the presence of the DeleteTop key matters, not its value; the removal acts on the
        ' list returned by GetAllHistoryItems.
        If param.ContainsKey(ClipboardPasteSecondHistoryParameterKey.DeleteTop) = True Then
            itemList.RemoveAt(0)
        End If

        If Me.clipboardItem.ItemType = ClipboardHelper.TextItemType Then
            Try
                Dim clipTextItem As ClipboardTextItem = Me.clipboardItem
                ' ContainsItem is set to False here regardless of CategoryPaste, whereas the other
                ' paste commands in this document set it from CategoryPaste.
                ClipboardResident.Instance.ContainsItem = False
                ClipboardHelper.PasteClipboardText(clipTextItem.OriginalValue, AddressOf Me.Clipboard_Pasted)
            Catch ex As Exception
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try
        Else
            ' Non-text entries are pasted as the file list held in Value.
            Dim strings As Specialized.StringCollection = Me.clipboardItem.Value
            Try
                ClipboardResident.Instance.ContainsItem = False
                ClipboardHelper.PasteClipboardFile(strings, AddressOf Me.Clipboard_Pasted)
            Catch ex As Exception
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Unlike ClipboardHistoryPaste, this callback never moves the pasted entry to the top of the
    ''' history.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim dataObject As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler dataObject.Pasted, AddressOf Me.Clipboard_Pasted
        Catch ex As Exception

        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' An error or timeout reports first and then restores, so Executed can fire twice: once
        ' with the error and once empty when the restore completes.
        If e.Exception Is Nothing = False Then
            Me.OnExecuted(New ExecutedEventArgs(e.Exception))
            Me.RestoreClipboard()

        ElseIf e.Timeout = True Then
            Me.OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            Me.RestoreClipboard()

        Else
            ' Success waits PasteInterval milliseconds before restoring, keeping the pasted data
            ' on the clipboard meanwhile.
            Dim timer As New Timer

            timer.Interval = ClipboardHelper.PasteInterval
            AddHandler timer.Tick, AddressOf Me.Timer_Tick
            timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' One-shot: the timer is unhooked, stopped and disposed on its first tick.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timer As Timer = CType(sender, Timer)
        RemoveHandler timer.Tick, AddressOf Me.Timer_Tick
        timer.Stop()
        timer.Dispose()

        Me.RestoreClipboard()
    End Sub

    ''' <summary>
    ''' A failed write-back re-enables ContainsItem and is reported through Executed, not thrown.
    ''' </summary>
    Private Sub RestoreClipboard()
        Try
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf Me.RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Me.OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Final step: detaches from ClipboardChanged, always runs ClipboardResident_ClipboardChanged,
    ''' then reports completion.
    ''' </summary>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Me.RestoreClipboard_ClipboardChanged
        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overloads Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardPasteSecondHistoryParameterControl()
    End Function
End Class
