' Deletes the newest clipboard history entry and puts the next one on the clipboard, clearing the
' clipboard when nothing is left. Execute drops the head of the history list, keeps the following
' entry in the clipboardItem field and starts a copy with Clipboard_ClipboardChanged as its
' callback. That callback unhooks itself, moves the kept entry to the top of the history unless
' CategorySetEdit is set, and reports the outcome through OnExecuted. On the copy path, completion
' is reported from the callback rather than from Execute.
Imports System.Windows.Forms

Public Class ClipboardDeleteHistory
    Inherits CommandBase

    ''' <summary>新しい履歴に移動するクリップボードアイテム。</summary>
    Private clipboardItem As IClipboardItem

#Region " Members "

    ''' <summary>
    ''' Loaded once from the resources and shared by every instance; Image returns it whatever param
    ''' holds.
    ''' </summary>
    Private Shared ReadOnly commandImage As System.Drawing.Bitmap = My.Resources.ClipboardDeleteHistory

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "最新のクリップボードを削除"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "最新のクリップボードの履歴を削除し、次の履歴をクリップボードに設定します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,設定と編集"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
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
            Return 51
        End Get
    End Property

#End Region

#Region " Overrides "

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        'クリップボードの履歴を取得する。
        Dim historyItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems()
        ' Example: history [A, B, C] becomes [B, C] and B is copied next. A history of just [A],
        ' or an empty one, leaves no entries, and the branch below clears the clipboard.
        If historyItems.Count >= 1 Then
            'クリップボードの履歴が一つ以上あれば、最新のアイテムを削除する。
            historyItems.RemoveAt(0)
        End If
        If historyItems.Count = 0 Then
            'クリップボードの履歴が空の場合は、クリップボードをクリアして終了。
            Clipboard.Clear()
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        '次のクリップボードアイテムを取得する。
        clipboardItem = historyItems(0)

        ' Text entries are copied from OriginalValue. Every other item type goes to the Else
        ' branch as a file list, with Value converted by CType to a StringCollection.
        If clipboardItem.ItemType = ClipboardHelper.TextItemType Then
            '文字列の場合

            Try
                'クリップボードの一時変更を無視するようにする。
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
                'クリップボードに設定する。
                ClipboardHelper.CopyClipboardText(DirectCast(clipboardItem, ClipboardTextItem).OriginalValue, _
                    New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
            Catch ex As Exception
                ' Undo the ContainsItem change made above before rethrowing. The exception then
                ' goes to the caller instead of through OnExecuted.
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try

        Else
            'ファイルの場合

            Try
                'クリップボードの一時変更を無視するようにする。
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
                'クリップボードに設定する。
                ClipboardHelper.CopyClipboardFile(CType(clipboardItem.Value, Specialized.StringCollection), _
                    New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged))
            Catch ex As Exception
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try
        End If
    End Sub

#End Region

#Region " Events "

    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        ' A new delegate for the same method and instance matches any earlier subscription, so
        ' this unhooks the callback after one change. A removal error is ignored, and the Finally
        ' call still runs.
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, _
                New EventHandler(Of ClipboardEventArgs)(AddressOf Me.Clipboard_ClipboardChanged)

        Catch ex As Exception

        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        ' The history is reordered only when CategorySetEdit is false; the entry read in Execute
        ' is moved to the top.
        If Not ClipboardResident.Instance.CategorySetEdit Then
            ClipboardResident.Instance.MoveTopHistoryItem(clipboardItem)
        End If

        ' An exception carried in e takes precedence over a timeout. A timeout is reported as a
        ' new exception holding CopyTimeoutMessage.
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
        Else
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub

#End Region

End Class
