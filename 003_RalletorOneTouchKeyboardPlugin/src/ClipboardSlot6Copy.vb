' Copies the current selection into clipboard slot 6 through a chain of asynchronous steps.
' Execute saves the current clipboard contents in restoreClipData and asks ClipboardHelper to copy
' text, passing Clipboard_ClipboardChanged as the completion handler. That handler detaches
' itself, stores a non-empty result in the shared ClipboardResident.Instance.SlotItems, and always
' calls RestoreClipboard. RestoreClipboard writes the saved data back and finishes in
' RestoreClipboard_ClipboardChanged. restoreClipData is instance state carried across these
' callbacks, so Execute must run before any restore. Name and Description are built from whatever
' slot 6 currently holds.
Imports Ralletor.OneTouchKeyboard.Plugin.Literals
Imports Ralletor.Utility
Imports System.Collections.Generic
Imports System.Web
Imports System

Public Class ClipboardSlot6Copy
    Inherits CommandBase

    ''' <summary>
    ''' Clipboard contents captured at the start of Execute; RestoreClipboard writes them back after
    ''' the copy succeeds, fails or times out.
    ''' </summary>
    Private restoreClipData As IClipboardItem

    ''' <summary>
    ''' Index into ClipboardResident.Instance.SlotItems, read by Name and Description and written
    ''' only by Clipboard_ClipboardChanged.
    ''' </summary>
    Private Shared ReadOnly SlotNo As Integer = 6

    ''' <summary>
    ''' ボタンに表示するイメージを取得します。
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardSlot6Copy

    ''' <summary>
    ''' コマンド名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            ' An empty CreateText gives the bare label; otherwise the text is appended in
            ' parentheses, so slot text "memo" yields "クリップ 6 にコピー (memo)".
            Dim slotText As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateText
            If slotText = String.Empty Then
                Return "クリップ " & SlotNo.ToString & " にコピー"
            Else
                Return "クリップ " & SlotNo.ToString & " にコピー (" & slotText & ")"
            End If
        End Get
    End Property

    ''' <summary>
    ''' コマンドの説明を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            ' Any non-empty tooltip from the slot replaces the whole description; only an empty
            ' one falls back to the fixed text, with SlotNo in {0} and a line break in {1}.
            Dim toolTipText As String = ClipboardResident.Instance.SlotItems(SlotNo).CreateToolTipText
            If toolTipText = String.Empty Then
                Return String.Format("選択している項目をクリップボード スロット {0} にコピーします。{1}文字列とファイルのみコピーできます。", SlotNo.ToString, vbNewLine)
            Else
                Return toolTipText
            End If
        End Get
    End Property

    ''' <summary>
    ''' カテゴリを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,スロット コピー"
        End Get
    End Property

    ''' <summary>
    ''' ボタンに表示するイメージを取得します。
    ''' </summary>
    Default Public Overloads Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
        Get
            Return ClipboardSlot6Copy.commandImage
        End Get
    End Property

    ''' <summary>
    ''' アイコンファイル名を取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property

    ''' <summary>
    ''' アイコンインデックスを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 35
        End Get
    End Property

    ''' <summary>
    ''' 実行後ウィンドウを表示するかどうかをを取得します。
    ''' </summary>
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' コマンドに定められた操作を実行します。
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        ' 現在のクリップボード データを退避しておく
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        ' If starting the copy throws, EnableContainsItem settles the flag that was just set to
        ' False, and the exception is rethrown to the caller instead of being reported through
        ' OnExecuted.
        Try
            ' クリップボードに項目があるかどうかわからなくしておく
            ClipboardResident.Instance.ContainsItem = False

            ' クリップボードにコピーを行う
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()   ' クリップボードに項目があるかどうかを確定し、必要に応じてイベントを発生させる
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' クリップボードの変更を処理します。
    ''' </summary>
    ''' <param name="sender">イベントの発生元。</param>
    ''' <param name="e">イベントの引数。</param>
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' Removing the handler makes it fire for a single change only; a failure while removing it
        ' is swallowed, and the Finally still settles ContainsItem.
        Try
            ' クリップボードの変更イベントの購読を終了する
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch
        Finally
            ' クリップボードに項目があるかどうかを確定し、必要に応じてイベントを発生させる
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' Exception is tested before Timeout, so an event carrying both reports the exception; in
        ' both failure branches the slot keeps its old content but the clipboard is still
        ' restored.
        If e.Exception IsNot Nothing Then
            ' 例外が発生していた場合はコマンドの実行を終了する
            OnExecuted(New ExecutedEventArgs(e.Exception))

            RestoreClipboard()
        ElseIf e.Timeout = True Then
            ' タイムアウトしていた場合はコマンドの実行を終了する
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))

            RestoreClipboard()
        Else
            ' 項目が空でなければ
            If e.Item.ItemType <> ClipboardHelper.NoneItemType Then
                ' クリップボードスロットリストに項目を格納する
                ClipboardResident.Instance.SlotItems(ClipboardSlot6Copy.SlotNo) = e.Item
                ' Reached only after the slot has been overwritten, and only when the copied item
                ' is not NoneItemType; a none item leaves the old slot content and raises no
                ' slot-changed notification.
                ClipboardResident.Instance.OnClipboardSlotChanged(e)
            End If

            RestoreClipboard()
        End If
    End Sub

    ''' <summary>
    ''' クリップボードを元に戻す。
    ''' </summary>
    Private Sub RestoreClipboard()
        ' 現在のクリップボードにコピーしていたデータを元に戻す
        Try
            ' クリップボードに項目があるかどうかわからなくしておく
            ClipboardResident.Instance.ContainsItem = False

            ' This uses the same asynchronous pattern as the copy; a throw here is reported
            ' through OnExecuted rather than rethrown.
            ClipboardHelper.CopyClipboardItem(Me.restoreClipData, AddressOf RestoreClipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()   ' クリップボードに項目があるかどうかを確定し、必要に応じてイベントを発生させる
            Me.OnExecuted(New ExecutedEventArgs(ex))
        End Try
    End Sub

    ''' <summary>
    ''' クリップボードの変更を処理します。
    ''' </summary>
    ''' <param name="sender">イベントの発生元。</param>
    ''' <param name="e">イベントの引数。</param>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            ' クリップボードの変更イベントの購読を終了する
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch
        Finally
            ' クリップボードに項目があるかどうかを確定し、必要に応じてイベントを発生させる
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' Completion is reported with ExecutedEventArgs.Empty; the Exception and Timeout fields of
        ' e are not examined on this path.
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
