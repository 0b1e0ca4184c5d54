' Pastes the current date and time as text, then puts back whatever the clipboard held before.
' Execute saves the resident's current item, builds the text with ClipboardHelper.GetNowText and
' hands it to PasteClipboardText with Clipboard_Pasted as the callback. If the paste failed or
' timed out, that callback reports it and restores at once; otherwise it starts a one-shot timer
' whose tick restores. RestoreClipboard copies the saved item back, and
' RestoreClipboard_ClipboardChanged ends the command by raising Executed. restoreClipData links
' these steps, so Execute must run before any callback.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' 現在日時を貼り付けます。
''' </summary>
Public Class ClipboardDateTime

    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardDateTime

    ''' <summary>
    ''' Item captured at the start of each Execute and copied back once the paste is done; each run
    ''' overwrites it.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "現在日時を貼り付け"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "現在日時を貼り付けます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,貼り付け"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardDateTime.commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            ' Position of this command's icon within the pack named by IconPackName.
            Return 22
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Captured before the paste replaces the clipboard contents; RestoreClipboard copies this
        ' item back afterward.
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData
        Dim text As String = ClipboardHelper.GetNowText(param)
        Try
            ' ContainsItem is set from CategoryPaste before pasting. If setting up the paste
            ' throws, EnableContainsItem resets it and the exception is rethrown to the caller, so
            ' Executed is not raised for that run.
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategoryPaste
            ClipboardHelper.PasteClipboardText(text, AddressOf Clipboard_Pasted)

        Catch ex As Exception
            'クリップボード設定失敗時
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            'イベント終了処理
            Dim dataObject As ClipboardDataObject = DirectCast(sender, ClipboardDataObject)
            ' Detaches from the data object so a later Pasted event does not re-enter this method.
            ' Failures here are ignored so that DataObjectExecute_Pasted in the Finally always
            ' runs.
            RemoveHandler dataObject.Pasted, AddressOf Clipboard_Pasted

        Catch
            'エラーは無視
        Finally
            'クリップボード設定完了
            ClipboardHelper.DataObjectExecute_Pasted()

        End Try

        '例外が発生した時
        If e.Exception IsNot Nothing Then
            ' A failed paste still restores the clipboard, so the user's previous content is put
            ' back after the error is reported.
            OnExecuted(New ExecutedEventArgs(e.Exception))

            '元に戻す
            RestoreClipboard()
            Return
        End If

        'タイムアウト時
        If e.Timeout Then
            ' A timeout is reported as a new Exception carrying PasteTimeoutMessage and is then
            ' handled like an error.
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))

            '元に戻す
            RestoreClipboard()
            Return
        End If

        ' On success the restore is delayed by PasteInterval milliseconds (the Windows Forms Timer
        ' Interval unit) instead of running immediately. The timer is created for each paste and
        ' torn down in Timer_Tick.
        Dim timer As New Timer
        timer.Interval = ClipboardHelper.PasteInterval
        AddHandler timer.Tick, AddressOf Timer_Tick
        timer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The first tick detaches, stops and disposes the timer, so RestoreClipboard runs once per
        ' successful paste.
        Dim timer As Timer = DirectCast(sender, Timer)
        RemoveHandler timer.Tick, AddressOf Timer_Tick
        timer.Stop()
        timer.Dispose()
        '元に戻す
        RestoreClipboard()
    End Sub

    Private Sub RestoreClipboard()
        Try
            ' ContainsItem is set to False for the copy back. On failure it is re-enabled and the
            ' exception goes out through Executed rather than being thrown, because this runs from
            ' an event callback with no caller to catch it.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)

        Catch ex As Exception
            'クリップボード設定失敗時
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Detaches from the resident's ClipboardChanged event so only one change is handled.
        ' ClipboardResident_ClipboardChanged in the Finally runs even if detaching throws.
        Try
            'イベント終了処理
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged

        Catch
            'エラーは無視
        Finally
            'クリップボード設定完了
            ClipboardHelper.ClipboardResident_ClipboardChanged()

        End Try
        ' Ends the command with no error; the fields of e are not checked here.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' Same parameter control as ClipboardSetDateTime; its settings reach GetNowText through
        ' param.
        Return New ClipboardDateTimeParameterControl()
    End Function
End Class
