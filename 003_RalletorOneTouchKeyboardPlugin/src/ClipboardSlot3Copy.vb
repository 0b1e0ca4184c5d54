''' <summary>
''' Copies the current selection into clipboard slot 3, then puts the earlier clipboard content
''' back. Execute saves ClipboardResident.Instance.CurrentClipboardData in restoreClipData and
''' starts the copy. Clipboard_ClipboardChanged takes the result, stores it in SlotItems(3) when it
''' is not empty, and calls RestoreClipboard. RestoreClipboard writes the saved item back, and
''' RestoreClipboard_ClipboardChanged ends the command through OnExecuted. Each handler removes
''' itself from ClipboardChanged when it runs. Name and Description read the slot on every call, so
''' they show its latest content.
''' </summary>
Public Class ClipboardSlot3Copy
    Inherits CommandBase

    '--------------------------------------------------------------------------------
    ' 変数
    '--------------------------------------------------------------------------------
    '復元用クリップボードデータ
    Private restoreClipData As IClipboardItem

    '--------------------------------------------------------------------------------
    ' コマンドのプロパティを上書き
    '--------------------------------------------------------------------------------
    Private Shared ReadOnly SlotNo As Integer = 3
    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardSlot3Copy

    '名前
    Public Overrides ReadOnly Property Name() As String
        Get
            ' SlotItems must hold an item at index SlotNo, because CreateText is called on it
            ' directly. For a text item "abc" with no extra formats, CreateText gives "abc " and
            ' the name becomes "クリップ 3 にコピー (abc )".
            Dim slotText As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateText
            If slotText = String.Empty Then
                Return "クリップ " & SlotNo.ToString & " にコピー"
            Else
                Return "クリップ " & SlotNo.ToString & " にコピー (" & slotText & ")"
            End If
        End Get
    End Property

    '説明
    Public Overrides ReadOnly Property Description() As String
        Get
            Dim slotToolTipText As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateToolTipText
            ' A Nothing tooltip also equals String.Empty in Visual Basic, so such a slot falls
            ' back to the default text, whose two sentences are split by vbCrLf.
            If slotToolTipText = String.Empty Then
                Return String.Format("選択している項目をクリップボード スロット {0} にコピーします。{1}文字列とファイルのみコピーできます。", _
                    SlotNo.ToString, vbCrLf)
            Else
                Return slotToolTipText
            End If
        End Get
    End Property

    'カテゴリ
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,スロット コピー"
        End Get
    End Property

    'イメージ
    Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property

    'IconPackName
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    'IconIndex
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 32
        End Get
    End Property

    'ウィンドウ実行有無
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    '--------------------------------------------------------------------------------
    ' コマンドの実行
    '--------------------------------------------------------------------------------
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードをコピー
        restoreClipData = ClipboardResident.Instance.CurrentClipboardData
        Try
            ' ContainsItem is cleared while the copy runs. If starting it throws,
            ' EnableContainsItem turns it back on before the exception is rethrown to the caller.
            ClipboardResident.Instance.ContainsItem = False
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        '終了処理
        Try
            ' Detaching here, before RestoreClipboard starts its own copy, keeps this handler from
            ' running again for that later change. A failed RemoveHandler is ignored so the
            ' Finally call still runs.
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        '例外
        If e.Exception IsNot Nothing Then
            Me.OnExecuted(New ExecutedEventArgs(e.Exception))
            'クリップボードの状態をもとに戻す
            RestoreClipboard()
            Exit Sub
        End If

        'クリップボード取得がタイムアウトした場合
        If e.Timeout Then
            ' A timeout becomes a new exception carrying CopyTimeoutMessage and is handled like an
            ' error: the slot is untouched and the clipboard is restored.
            Me.OnExecuted(New ExecutedEventArgs(New Exception(Ralletor.OneTouchKeyboard.Plugin.ClipboardHelper.CopyTimeoutMessage)))
            'クリップボードの状態をもとに戻す
            RestoreClipboard()
            Exit Sub
        End If

        'クリップボードに項目があればスロットにコピー
        If e.Item.ItemType <> ClipboardHelper.NoneItemType Then
            ' Only an item whose ItemType differs from NoneItemType replaces the slot, so an empty
            ' selection keeps the old content. The same event args then go to
            ' OnClipboardSlotChanged.
            ClipboardResident.Instance.SlotItems(SlotNo) = e.Item
            ClipboardResident.Instance.OnClipboardSlotChanged(e)
        End If

        'クリップボードの状態をもとに戻す
        RestoreClipboard()
    End Sub

    Private Sub RestoreClipboard()
        Try
            ClipboardResident.Instance.ContainsItem = False
            ' Writes back the item saved by Execute, so Execute must have run on this instance
            ' first. Completion arrives in RestoreClipboard_ClipboardChanged.
            ClipboardHelper.CopyClipboardItem(restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            ' Unlike Execute, a failure here is not rethrown. It ends the command through
            ' OnExecuted.
            Me.OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        '終了処理
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        'コマンド終了
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
