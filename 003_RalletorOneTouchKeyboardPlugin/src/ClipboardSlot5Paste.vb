' Pastes the item held in clipboard slot 5, then copies back the clipboard content that was
' current before the paste. Execute saves that content and hands the slot item to
' ClipboardHelper.PasteClipboardItem. Clipboard_Pasted restores at once on error or timeout, or on
' success after PasteInterval via a timer. RestoreClipboard_ClipboardChanged raises the final
' OnExecuted. The display properties re-read the slot on every query, so they follow its current
' content.
Imports System.Windows.Forms
Imports System.Drawing

Public Class ClipboardSlot5Paste
    Inherits CommandBase

    ''' <summary>
    ''' Saved by Execute and copied back by RestoreClipboard across the asynchronous callbacks; each
    ''' Execute overwrites it.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    Private Shared ReadOnly SlotNo As Integer = 5

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardSlot5Paste

    ''' <summary>
    ''' For example, slot text "memo" yields "クリップ 5 を貼り付け (memo)", and empty text drops the
    ''' parenthesised part.
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Dim itemText As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateText()
            If itemText = String.Empty Then
                Return "クリップ " & SlotNo.ToString() & " を貼り付け"
            Else
                Return "クリップ " & SlotNo.ToString() & " を貼り付け (" & itemText & ")"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Falls back to the fixed slot 5 sentence only when the item's tooltip text is empty.
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Dim tip As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateToolTipText()
            If tip = String.Empty Then
                Return "クリップボード スロット " & SlotNo.ToString() & " の内容を貼り付けます。"
            Else
                Return tip
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,スロット 貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The slot item's own image wins; the shared commandImage is used only when it is Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            If ClipboardResident.Instance.SlotItems(SlotNo).Image Is Nothing Then
                Return commandImage
            Else
                Return ClipboardResident.Instance.SlotItems(SlotNo).Image
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 44
        End Get
    End Property

    ''' <summary>
    ''' Completion is signalled later from the callbacks, not when this method returns.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        Dim clipItem As IClipboardItem = ClipboardResident.Instance.SlotItems(SlotNo)

        ' An empty slot finishes at once with no clipboard change.
        If clipItem.ItemType = ClipboardHelper.NoneItemType Then
            OnExecuted(ExecutedEventArgs.Empty)
            Exit Sub
        End If

        'クリップボードへの復帰時に使用するデータを保持
        restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        'クリップボードへの反映
        Try
            ' If PasteClipboardItem throws, ContainsItem is re-enabled and the exception
            ' propagates to the caller without OnExecuted being raised.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.PasteClipboardItem(clipItem, AddressOf Clipboard_Pasted)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Detaches itself from the sending data object; DataObjectExecute_Pasted runs in Finally even
    ''' if that cast or removal fails.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)

        Try
            'イベントの生成を防止
            Dim dataObject As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler dataObject.Pasted, AddressOf Clipboard_Pasted

        Catch ex As Exception
            'ignore
        Finally
            'イベントの生成を促す
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' Error and timeout report failure first and then still restore; the restore's callback
        ' later raises OnExecuted again.
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))

            RestoreClipboard()

        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))

            RestoreClipboard()

        Else
            ' On success the copy back waits PasteInterval on a Windows Forms timer, which raises
            ' Tick through the creating thread's message loop.
            Dim t As New Timer

            t.Interval = ClipboardHelper.PasteInterval

            AddHandler t.Tick, AddressOf TimerRestore_Tick

            t.Start()
        End If
    End Sub

    ''' <summary>
    ''' Stopping and disposing on the first tick makes the timer one-shot, so the restore runs once
    ''' per paste.
    ''' </summary>
    Private Sub TimerRestore_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim t As Timer = CType(sender, Timer)
        RemoveHandler t.Tick, AddressOf TimerRestore_Tick
        t.Stop()
        t.Dispose()
        RestoreClipboard()
    End Sub

    ''' <summary>
    ''' Called only from the callbacks; a synchronous failure re-enables ContainsItem and is
    ''' reported through OnExecuted rather than thrown.
    ''' </summary>
    Private Sub RestoreClipboard()
        Try
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardItem(restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Detaches itself from ClipboardChanged; ClipboardResident_ClipboardChanged is called in
    ''' Finally regardless of whether removal succeeded.
    ''' </summary>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)

        Try
            'イベントの生成を防止
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch ex As Exception
            'ignore
        Finally
            'イベントの生成を促す
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
