''' <summary>
''' Pastes a fixed string taken from the command's Text parameter, then restores the previous
''' clipboard contents. Execute saves the current clipboard data and starts the paste.
''' Clipboard_Pasted reports an error or timeout, or waits PasteInterval on a one-shot timer, and
''' each case then calls RestoreClipboard, whose change callback raises the final Executed event.
''' The text is entered through ClipboardPasteParameterControl, and the command cannot run without
''' it. Unlike ClipboardHistoryPaste, nothing in the history is reordered.
''' </summary>
Public Class ClipboardPaste
    Inherits CommandBase

    ''' <summary>
    ''' Clipboard contents captured by Execute and written back by RestoreClipboard after the paste.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardPaste

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "文字列を貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "文字列を貼り付けます。"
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
            Return 23
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        Try
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategoryPaste
            ' Dictionary indexing throws KeyNotFoundException when the Text entry is absent; the
            ' Catch handles that like any other failure to start the paste, calling
            ' EnableContainsItem and rethrowing.
            ClipboardHelper.PasteClipboardText(param(ClipboardPasteParameterKey.Text), AddressOf Me.Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Always calls DataObjectExecute_Pasted in the Finally block, even if unhooking from the data
    ''' object fails.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim dataObject As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler dataObject.Pasted, AddressOf Me.Clipboard_Pasted
        Catch ex As Exception

        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' An error or timeout raises Executed with the error before restoring, so listeners get
        ' that event and then an empty one when the restore completes.
        If e.Exception Is Nothing = False Then
            Me.OnExecuted(New ExecutedEventArgs(e.Exception))
            Me.RestoreClipboard()

        ElseIf e.Timeout = True Then
            Me.OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            Me.RestoreClipboard()

        Else
            ' Success delays the restore by PasteInterval milliseconds, so the pasted text stays
            ' on the clipboard for that period.
            Dim timer As New Timer

            timer.Interval = ClipboardHelper.PasteInterval
            AddHandler timer.Tick, AddressOf Me.Timer_Tick
            timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Disposing the timer on its first tick makes it one-shot.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timer As Timer = CType(sender, Timer)
        RemoveHandler timer.Tick, AddressOf Me.Timer_Tick
        timer.Stop()
        timer.Dispose()

        Me.RestoreClipboard()
    End Sub

    ''' <summary>
    ''' A failed write-back re-enables ContainsItem and is reported through Executed rather than
    ''' thrown, because this runs from callbacks.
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
    ''' Raises the final Executed event only after detaching from ClipboardChanged and running
    ''' ClipboardResident_ClipboardChanged.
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

    ''' <summary>
    ''' False because Execute reads the Text parameter unconditionally.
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

    Public Overloads Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardPasteParameterControl()
    End Function
End Class
