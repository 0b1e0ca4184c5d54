' Pastes the item held in clipboard slot 3 into the active window via the system clipboard, then
' puts the earlier clipboard content back. Execute saves the current content, sets ContainsItem to
' False and hands the slot item to ClipboardHelper.PasteClipboardItem, which calls back into
' Clipboard_Pasted. That handler restores at once on an error or timeout, or waits PasteInterval
' on a timer after a successful paste. RestoreClipboard copies the saved content back, and
' RestoreClipboard_ClipboardChanged ends the command with OnExecuted.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Public Class ClipboardSlot3Paste
    Inherits CommandBase

    ''' <summary>
    ''' Written only by Execute and read only by RestoreClipboard, so it holds the content saved by
    ''' the latest run.
    ''' </summary>
    Private restoreClipData As IClipboardItem
    Private Shared ReadOnly SlotNo As Integer = 3
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardSlot3Paste

    Public Overrides ReadOnly Property Name() As String
        Get
            ' If the slot text is "abc", the name is "クリップ 3 を貼り付け (abc)". An empty text gives the
            ' name without the parenthesised part.
            Dim text As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateText()

            If text = String.Empty Then
                Return "クリップ " & SlotNo.ToString & " を貼り付け"
            End If

            Return "クリップ " & SlotNo.ToString & " を貼り付け (" & text & ")"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            ' A non-empty tooltip text replaces the whole description. The generic sentence is
            ' used only when the text is empty.
            Dim text As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateToolTipText()

            If text = String.Empty Then
                Return "クリップボード スロット " & SlotNo.ToString() & " の内容を貼り付けます。"
            End If

            Return text
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,スロット 貼り付け"
        End Get
    End Property

    Default Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Image(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            If ClipboardResident.Instance.SlotItems(SlotNo).Image Is Nothing Then
                Return commandImage
            Else
                Return ClipboardResident.Instance.SlotItems(SlotNo).Image
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            ' Fixed index into the icon pack named by IconPackName. Slots 0 to 2 use 39 to 41 and
            ' slot 4 uses 43.
            Return 42
        End Get
    End Property


    ''' <summary>
    ''' コマンドを実行する
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Collections.Generic.Dictionary(Of String, String))
        Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(SlotNo)
        ' An empty slot leaves the clipboard untouched but still raises OnExecuted with empty
        ' arguments.
        If item.ItemType = ClipboardHelper.NoneItemType Then
            OnExecuted(ExecutedEventArgs.Empty)
            Exit Sub
        End If

        ' クリップボード情報が変わることを知らせる。
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData
        Try
            ' The snapshot above is taken before the paste replaces the clipboard, so the restore
            ' has the user's content to put back.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.PasteClipboardItem(item, AddressOf Me.Clipboard_Pasted)
        Catch ex As Exception
            ' 例外が発生した場合は、クリップボード情報を知らせるイベントを制限する。
            ClipboardResident.Instance.EnableContainsItem()
            ' Rethrows without raising OnExecuted, so the failure reaches the caller of Execute
            ' directly.
            Throw
            ' 例外発生を通知する。
        End Try
    End Sub

    ''' <summary>
    ''' クリップボード貼り付け時のイベント
    ''' </summary>
    ''' <param name="sender">呼び出し元。ClipboardDataObjectが入っている。</param>
    ''' <param name="e">イベント時のパラメータ</param>
    ''' <remarks>クリップボードが無事復元されたら、貼り付けイベントのハンドルを外す。</remarks>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        ' Errors from the cast or the handler removal are swallowed, so the Finally and the
        ' restore below always run.
        Try
            ' 貼り付け後イベントを制限する
            Dim obj As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler obj.Pasted, AddressOf Clipboard_Pasted
        Catch ex As Exception
        Finally
            '貼り付け実行時のイベントのハンドルを外す。
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' ダミー情報の復元完了時にもとのクリップボードに戻す。
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
            Exit Sub
        End If

        ' タイムアウトであれば、復元処理を行う。
        If e.Timeout Then
            ' A timeout becomes a new Exception carrying PasteTimeoutMessage and is then handled
            ' like a reported error.
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            RestoreClipboard()
            Exit Sub
        End If

        'スリープ
        Dim restoreTimer As Timer = New Timer()
        ' On success the slot item stays on the clipboard for PasteInterval before
        ' RestoreClipboard runs.
        restoreTimer.Interval = ClipboardHelper.PasteInterval
        AddHandler restoreTimer.Tick, AddressOf Me.TimerRestore_Tick
        restoreTimer.Start()
    End Sub

    ''' <summary>
    ''' タイマー終了時
    ''' </summary>
    Private Sub TimerRestore_Tick(ByVal sender As Object, ByVal e As EventArgs)
        ' The timer fires once. The first Tick detaches the handler, stops and disposes the timer,
        ' then restores.
        Dim restoreTimer As Timer = CType(sender, Timer)
        RemoveHandler restoreTimer.Tick, AddressOf Me.TimerRestore_Tick
        restoreTimer.Stop()
        restoreTimer.Dispose()
        RestoreClipboard()
    End Sub

    ''' <summary>
    ''' ダミーのクリップボード情報を復元する
    ''' </summary>
    Private Sub RestoreClipboard()
        ' 貼り付け完了後に、貼り付け前のクリップボード情報を復元する。
        Try
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)

        Catch ex As Exception
            ' Runs from event or timer callbacks with no caller to catch, so failures go to
            ' OnExecuted instead of being thrown.
            ClipboardResident.Instance.EnableContainsItem()
            OnExecuted(New ExecutedEventArgs(ex))
            '例外が発生したとしても復元する。
        End Try
    End Sub

    ''' <summary>
    ''' クリップボード情報を復元する
    ''' </summary>
    ''' <param name="sender">呼び出し元。クリップボード情報</param>
    ''' <param name="e">イベント時のパラメータ</param>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' A failed removal is ignored, so the Finally and the completing OnExecuted still run.
        Try
            ' 貼り付け後に復元された場合は、モニター対象外にする。(再度復元が呼び出されるため)
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        'クリップボード情報が正しく復元されたときのみ制約を復帰する。
        OnExecuted(ExecutedEventArgs.Empty)

    End Sub
End Class
