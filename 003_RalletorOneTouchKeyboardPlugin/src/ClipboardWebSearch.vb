' Runs a web search on the selected text by copying it through the clipboard, then puts the
' previous clipboard contents back. Execute saves the current clipboard item, sets what the
' clipboard monitor keeps, and requests a copy with Clipboard_ClipboardChanged as the callback.
' That handler unhooks itself, builds the search target from the copied text and the stored
' parameters, and starts it with Process.Start. Error, timeout, non-text and success outcomes all
' end in RestoreClipboard, whose callback raises an empty Executed event. CreateMenu offers one
' item per defined search engine when the command has no parameters.
Imports System.Diagnostics
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard

''' <summary>
''' クリップボードのテキストを Web 検索するコマンドです。
''' </summary>
''' <remarks></remarks>
Public Class ClipboardWebSearch
    Inherits CommandBase

    ''' <summary>
    ''' Holds the param dictionary passed to Execute so the copy callback can read the search URL
    ''' and encode entries; Execute writes into it, so the caller's dictionary sees those changes
    ''' too.
    ''' </summary>
    Private parameter As Dictionary(Of String, String)
    ''' <summary>
    ''' Clipboard item captured before the copy; RestoreClipboard writes it back once the search has
    ''' run or failed.
    ''' </summary>
    Private restoreClipData As IClipboardItem
    ''' <summary>
    ''' Items built by the last CreateMenu call, kept so DeleteMenu can detach their Click handlers.
    ''' </summary>
    Private menuItems() As ToolStripItem

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardWebSearch
    ''' <summary>
    ''' Access-key letters given to the first 26 menu items in order; any later items get none.
    ''' </summary>
    Private Shared ReadOnly mnemonics() As String = _
        New String() {"A", "B", "C", "D", "E", _
                      "F", "G", "H", "I", "J", _
                      "K", "L", "M", "N", "O", _
                      "P", "Q", "R", "S", "T", _
                      "U", "V", "W", "X", "Y", "Z"}


    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Web 検索"
        End Get
    End Property


    Public Overrides ReadOnly Property Description() As String
        Get
            Return "選択している文字列を Web で検索します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "クリップボード,選択範囲を"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
        End Get
    End Property


    Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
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
            Return 11
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property


    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        'パラメータに検索エンジンのキーワードやエンコードの情報を追加する為の参照を保存します。
        'メニューから実行した場合、検索エンジンのキーワード取得で追加します。
        parameter = param
        ' When run from a menu item, MenuTag carries the chosen engine's name, and that engine's
        ' URL and encode overwrite any entries already stored in the parameters.
        If param.ContainsKey(ParameterKeys.MenuTag) Then
            Dim search As SearchValues = ClipboardHelper.GetSearchValue(param(ParameterKeys.MenuTag))
            parameter(ClipboardWebSearchParameterKey.SearchUrl) = search.Url
            parameter(ClipboardWebSearchParameterKey.Encode) = search.Encode
        End If

        '現在のクリップボードの内容を保存し、クリップボードに選択テキストをコピーします(ShortCut 呼び出し対応)。
        restoreClipData = ClipboardResident.Instance.CurrentClipboardData
        Try
            ' ContainsItem is set from CategorySelection for the copy; if starting the copy
            ' throws, EnableContainsItem is called before the exception is rethrown to the caller.
            ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategorySelection
            ClipboardHelper.CopyClipboardText(AddressOf Clipboard_ClipboardChanged)
        Catch ex As Exception
            ClipboardResident.Instance.EnableContainsItem()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs once per copy request: it removes itself from ClipboardChanged so a later clipboard
    ''' change, such as the restore, does not start another search, and
    ''' ClipboardResident_ClipboardChanged is called whether or not the removal succeeded.
    ''' </summary>
    Private Sub Clipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        'クリップボードの監視イベントを解除し、コピー結果を調べます。
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
        Catch ex As Exception
            'すでにクリップボードの監視イベントが解除されている場合は何もしません。
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try

        '選択している文字列を取得できた場合、選択している文字列を Web 検索して終了します。
        If e.Exception IsNot Nothing Then
            OnExecuted(New ExecutedEventArgs(e.Exception))
            RestoreClipboard()
        ElseIf e.Timeout Then
            OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.CopyTimeoutMessage)))
            RestoreClipboard()
        ElseIf e.Item.ItemType <> ClipboardHelper.TextItemType Then
            OnExecuted(New ExecutedEventArgs(True))
            RestoreClipboard()
        Else
            Dim keyword As String = CType(e.Item.Value, String)
            ' GetSearchText combines the copied text with the stored parameter entries; the result
            ' goes to Process.Start, so it must be something the shell can open, such as a URL.
            keyword = ClipboardHelper.GetSearchText(keyword, parameter)
            Try
                Process.Start(keyword)
            Catch ex As Exception
                ' On a start failure the error is reported and the clipboard restored, and Exit
                ' Sub skips the restore call below so it runs only once.
                OnExecuted(New ExecutedEventArgs(ex))
                RestoreClipboard()
                Exit Sub
            End Try
            RestoreClipboard()
        End If

    End Sub

    ''' <summary>
    ''' Sets ContainsItem to False while the saved item is written back; completion arrives at
    ''' RestoreClipboard_ClipboardChanged, and a failure to start the write is reported through
    ''' Executed.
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
    ''' Unhooks itself the same way as the copy callback, then raises an empty Executed event to
    ''' mark the command finished.
    ''' </summary>
    Private Sub RestoreClipboard_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        Try
            RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf RestoreClipboard_ClipboardChanged
        Catch ex As Exception
            'すでにクリップボードの監視イベントが解除されている場合は何もしません。
        Finally
            ClipboardHelper.ClipboardResident_ClipboardChanged()
        End Try
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub


    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New ClipboardWebSearchParameterControl
    End Function


    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            ' The engine menu is offered only when the command has no saved parameters; a
            ' configured command uses its stored URL and encode instead.
            If param.Keys.Count = 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Overrides Function CreateMenu(ByVal param As Dictionary(Of String, String)) As ToolStripItem()
        'メニュー項目の作成
        Dim menuItemList As New List(Of ToolStripMenuItem)
        Dim displayText As String
        Dim mnemonicIndex As Integer = 0
        ' Example: with 30 engines, items 1 to 26 get (&A) to (&Z) appended and items 27 to 30
        ' show just the engine name.
        For Each search As SearchValues In ClipboardHelper.SearchUrlValues
            displayText = search.Name
            If mnemonicIndex < mnemonics.Length Then
                displayText &= String.Format("(&{0})", mnemonics(mnemonicIndex))
                mnemonicIndex += 1
            End If
            ' Tag holds the engine name, the same kind of value Execute passes to GetSearchValue
            ' from MenuTag.
            menuItemList.Add(New ToolStripMenuItem(displayText, Nothing, AddressOf MenuItem_Click) With {.Tag = search.Name})
        Next
        menuItems = menuItemList.ToArray

        'メニューの作成
        Return menuItems
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        OnMenuSelected(New MenuSelectedEventArgs(CType(sender, ToolStripMenuItem)))
    End Sub


    ''' <summary>
    ''' Detaches the Click handlers from the items created by the last CreateMenu call.
    ''' </summary>
    Public Overrides Sub DeleteMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        For Each item As ToolStripItem In menuItems
            RemoveHandler item.Click, AddressOf MenuItem_Click
        Next
    End Sub

End Class
