' Lets the user pick an entry from the clipboard history and puts it back on the clipboard.
' CreateMenu lists the history items and tags each menu item with its list index; a click raises
' MenuSelected. Execute receives that tag under ParameterKeys.MenuTag, looks the item up in
' GetAllHistoryItems and copies it as text or as a file list. Clipboard_ClipboardChanged finishes
' the copy, can move the item to the top of the history, and raises Executed. clipboardItem
' carries the chosen item from Execute to the callback, and menuItems keeps the built items for
' DeleteMenu.
Imports System.Drawing
Imports System.Web
Imports System.Collections.Generic
Imports System.Windows.Forms

''' <summary>
''' クリップボードの履歴から選択します。
''' </summary>
Public Class ClipboardHistory
    Inherits CommandBase

    ''' <summary>
    ''' Item chosen in Execute; it is read again in Clipboard_ClipboardChanged to reorder the
    ''' history.
    ''' </summary>
    Private clipboardItem As IClipboardItem
    ''' <summary>
    ''' Last array returned by CreateMenu. DeleteMenu walks it, so CreateMenu must have run before
    ''' DeleteMenu.
    ''' </summary>
    Private menuItems() As ToolStripItem
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.Resources.ClipboardHistory

    ''' <summary>
    ''' The 26 letters used as menu access keys for the first 26 entries.
    ''' </summary>
    Private Shared ReadOnly mnemonics() As String = {"A", "B", "C", "D", "E", "F", "G", "H", _
            "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", _
            "X", "Y", "Z"}

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "クリップボード 履歴"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "履歴からクリップボードに設定します。"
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

    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Image
        Get
            Return ClipboardHistory.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(ByVal param As Dictionary(Of String, String)) As String
        Get
            Return ClipboardHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Dictionary(Of String, String)) As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Without a menu selection there is nothing to copy, so the command completes as a
        ' success.
        If Not param.ContainsKey(ParameterKeys.MenuTag) Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' The tag is an index written by CreateMenu from GetMaxHistoryItems but looked up here in
        ' GetAllHistoryItems. It picks the entry that was shown only if both lists start in the
        ' same order. A non-numeric tag throws FormatException and an index past the end throws
        ' ArgumentOutOfRangeException.
        Dim index As Integer = Integer.Parse(param(ParameterKeys.MenuTag))
        Dim historyItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems()
        Me.clipboardItem = historyItems(index)

        ' Text items are copied from OriginalValue. Every other item type is treated as a file
        ' list: its Value is cast to StringCollection, and DirectCast throws InvalidCastException
        ' if it is not one.
        If Me.clipboardItem.ItemType = ClipboardHelper.TextItemType Then
            Try
                'クリップボードを設定時は履歴に追加しない
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
                ClipboardHelper.CopyClipboardText(DirectCast(Me.clipboardItem, ClipboardTextItem).OriginalValue, AddressOf Clipboard_ClipboardChanged)

            Catch ex As Exception
                'クリップボード設定失敗時
                ClipboardResident.Instance.EnableContainsItem()
                Throw

            End Try
        Else
            Try
                'クリップボードを設定時は履歴に追加しない
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySetEdit
                ClipboardHelper.CopyClipboardFile(DirectCast(Me.clipboardItem.Value, System.Collections.Specialized.StringCollection), AddressOf Clipboard_ClipboardChanged)

            Catch ex As Exception
                'クリップボード設定失敗時
                ClipboardResident.Instance.EnableContainsItem()
                Throw

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Detaches itself and then releases the helper in the Finally, even if detaching throws,
    ''' before it looks at the outcome.
    ''' </summary>
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            'イベント終了処理
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged

        Catch
            'エラーは無視
        Finally
            'クリップボード設定完了
            ClipboardHelper.ClipboardResident_ClipboardChanged()

        End Try
        ' When CategorySetEdit is False, the chosen item moves to the top of the history. This
        ' comes before the error checks, so it also happens when the copy failed or timed out.
        If Not ClipboardResident.Instance.CategorySetEdit Then
            ClipboardResident.Instance.MoveTopHistoryItem(Me.clipboardItem)
        End If

        '例外が発生した時
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            Return
        End If
        'タイムアウト時
        If e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            Return
        End If
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        Dim historyItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetMaxHistoryItems()
        Dim items As New List(Of ToolStripMenuItem)
        Dim index As Integer = 0
        ' Here i is the position in historyItems and becomes the Tag as a string (for example "0"
        ' for the first item), which Execute parses back. Entries 1 to 26 get the suffixes (&A) to
        ' (&Z), and from the 27th on the caption has no access key.
        For i As Integer = 0 To historyItems.Count - 1
            Dim caption As String = historyItems(i).CreateText()
            If index < 26 Then
                caption += String.Format("(&{0})", mnemonics(index))
                index += 1
            End If
            Dim menuItem As ToolStripMenuItem
            menuItem = New ToolStripMenuItem(caption, historyItems(i).Image, AddressOf MenuItem_Click)
            menuItem.Tag = i.ToString()
            menuItem.ToolTipText = historyItems(i).CreateToolTipText()
            items.Add(menuItem)
        Next
        ' An empty history yields one disabled "(なし)" placeholder with no Tag and no Click
        ' handler, so it can never lead to Execute.
        If items.Count = 0 Then
            items.Add(New ToolStripMenuItem("(なし)") With {.Enabled = False})
        End If

        Me.menuItems = items.ToArray()
        Return Me.menuItems
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Passes the clicked item, with its Tag, to MenuSelected listeners.
        OnMenuSelected(New MenuSelectedEventArgs(DirectCast(sender, ToolStripMenuItem)))
    End Sub

    Public Overrides Sub DeleteMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Detaches Click from every item of the last menu; for the placeholder, RemoveHandler on a
        ' handler that was never added does nothing.
        For Each menuItem As ToolStripItem In Me.menuItems
            RemoveHandler menuItem.Click, AddressOf MenuItem_Click
        Next
    End Sub
End Class
