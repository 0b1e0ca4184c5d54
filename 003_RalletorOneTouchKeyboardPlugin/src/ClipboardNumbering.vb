' Prefixes each line of the selected text with a running number. The selection is copied via the
' clipboard, transformed with ClipboardHelper.GetNumberingText, pasted back, and the earlier
' clipboard content is then restored. The numbering options come from the parameter dictionary
' given to Execute, which a ClipboardNumberingParameterControl edits. That dictionary is kept in a
' field so the asynchronous copy callback can use it later. As in the other clipboard commands,
' each stage detaches its own handler, and every outcome ends by writing back restoreClipData.
Imports System.Drawing
Imports System.Windows.Forms

Public Class ClipboardNumbering
    Inherits CommandBase

    ''' <summary>
    ''' Holds Execute's param until Clipboard_ClipboardChanged passes it to GetNumberingText.
    ''' </summary>
    Private parameter As Dictionary(Of String, String)
    ''' <summary>
    ''' The saved clipboard item, restored after the paste or after any failure.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardNumbering
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "連番付け"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列の各行に連番を付けます。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 12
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
            Return 27
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        ' Stored before the copy starts because the text arrives later in a callback that receives
        ' no parameters of its own.
        Me.parameter = param
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try

            ClipboardResident.Instance.ContainsItem = False

            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)

        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()

            ' Rethrowing after re-enabling ContainsItem leaves the clipboard untouched and skips
            ' the restore chain.
            Throw
        End Try
    End Sub
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            ' Removing the handler first prevents later clipboard changes, including the restore
            ' step's own copy, from running the numbering again.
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

        ' Non-text items cannot be numbered and end with a True-flagged result after restoring.
        If e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        Dim data As String = DirectCast(e.Item.Value, String)
        ' GetNumberingText builds the numbered text from the selection and the parameters.
        data = ClipboardHelper.GetNumberingText(data, Me.parameter)

        ' An empty result from GetNumberingText is treated like non-text content: nothing is
        ' pasted and the saved clipboard is restored.
        If data = String.Empty Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
            Return
        End If

        Try
            ' If the paste throws here, the command reports the exception and still restores the
            ' saved item.
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            ClipboardHelper.PasteClipboardText(data, AddressOf Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
            RestoreClipboard()
        End Try

    End Sub
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim clipDataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            ' Detaches from the data object that raised Pasted; DataObjectExecute_Pasted in
            ' Finally runs regardless of whether removal succeeds.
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

        ' A fresh timer per run delays the restore by PasteInterval, keeping the numbered text on
        ' the clipboard until then.
        Dim pasteTimer As Timer = New Timer
        pasteTimer.Interval = ClipboardHelper.PasteInterval

        AddHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)

        Dim pasteTimer As Timer = DirectCast(sender, Timer)
        ' The tick handler removes itself, then stops and disposes the timer, so the restore runs
        ' exactly once per paste.
        RemoveHandler pasteTimer.Tick, AddressOf Timer_Tick

        pasteTimer.Stop()
        pasteTimer.Dispose()

        RestoreClipboard()
    End Sub
    Private Sub RestoreClipboard()
        Try

            ClipboardResident.Instance.ContainsItem = False

            ' The completion of this copy is signalled through RestoreClipboard_ClipboardChanged.
            ' If the copy cannot start, ContainsItem is re-enabled and the error becomes the
            ' result.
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
        ' The final, empty result of the chain, raised after the previous clipboard content is
        ' back.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' True tells the host that this command has editable parameters, supplied by the control
    ''' created in CreateParameterControl.
    ''' </summary>
    Public Overrides ReadOnly Property UseParameterControl As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardNumberingParameterControl()
    End Function
End Class
