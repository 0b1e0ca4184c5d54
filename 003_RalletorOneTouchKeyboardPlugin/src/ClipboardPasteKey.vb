''' <summary>
''' Pastes whatever is already on the clipboard and then reports completion. Execute sets
''' ContainsItem from CategoryPaste and starts the paste. Clipboard_Pasted reports an error or
''' timeout directly, or on success waits PasteInterval on a one-shot timer before raising Executed.
''' No clipboard data is saved or restored, so no field carries state between the callbacks.
''' </summary>
Public Class ClipboardPasteKey
    Inherits CommandBase

    Private restoreClipData As IClipboardItem

    Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardPasteKey

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("クリップボードの内容を貼り付けます。{0}Ctrl + V と同じです。", vbCrLf)
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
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
            Return 50
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Try
            ' If starting the paste throws, EnableContainsItem runs before the exception is
            ' rethrown to the caller.
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategoryPaste
            ClipboardHelper.PasteClipboard(AddressOf Me.Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' DataObjectExecute_Pasted runs in the Finally block, whatever happens while unhooking.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim dataObject As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler dataObject.Pasted, AddressOf Me.Clipboard_Pasted
        Catch ex As Exception

        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' Errors end the command at once, because there is no restore step to wait for.
        If e.Exception Is Nothing = False Then
            Me.OnExecuted(New ExecutedEventArgs(e.Exception))

        ElseIf e.Timeout = True Then
            Me.OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))

        Else
            Dim timer As New Timer

            timer.Interval = ClipboardHelper.PasteInterval
            AddHandler timer.Tick, AddressOf Me.Timer_Tick
            timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Completion is raised only after the PasteInterval delay, and the timer is disposed on its
    ''' first tick.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timer As Timer = CType(sender, Timer)
        RemoveHandler timer.Tick, AddressOf Me.Timer_Tick
        timer.Stop()
        timer.Dispose()

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
