' Pastes an entry chosen from the clipboard history menu, then puts back what was on the clipboard
' before. CreateMenu lists the history with letter mnemonics and tags each item with its index.
' Execute reads that index from the MenuTag parameter, saves the current clipboard data and starts
' an asynchronous paste. Clipboard_Pasted then reports an error or timeout, or schedules a
' one-shot timer, and each of these cases ends in RestoreClipboard, whose change callback raises
' the final Executed event. The fields carry the chosen item and the saved data between these
' callbacks, so one paste must finish before the next Execute overwrites them.
Imports Ralletor.Utility
Imports YPInterop.Settings
Imports YPInterop.Windows


Public Class ClipboardHistoryPaste
    Inherits CommandBase

    ''' <summary>
    ''' History entry chosen in Execute; Clipboard_Pasted may later move it to the top of the
    ''' history.
    ''' </summary>
    Private clipboardItem As IClipboardItem
    ''' <summary>
    ''' Clipboard contents captured before the paste and written back by RestoreClipboard.
    ''' </summary>
    Private restoreClipData As IClipboardItem
    ''' <summary>
    ''' Items returned by the last CreateMenu call, kept so DeleteMenu can detach their Click
    ''' handlers.
    ''' </summary>
    Private menuItems() As ToolStripItem

    Shared ReadOnly commandImage As Bitmap = My.Resources.ClipboardHistoryPaste
    ''' <summary>
    ''' One letter per mnemonic slot; CreateMenu stops adding mnemonics once these 26 are used.
    ''' </summary>
    Shared ReadOnly mnemonics() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "履歴から貼り付け"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの履歴から貼り付けます。"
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
            Return 28
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Without a MenuTag nothing was selected, so the command reports completion at once and
    ''' touches neither the clipboard nor the history.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        If param.ContainsKey(ParameterKeys.MenuTag) = False Then
            Me.OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' Captured before the paste replaces the clipboard, so RestoreClipboard can write it back
        ' afterwards.
        Me.restoreClipData = ClipboardResident.Instance.CurrentClipboardData

        ' The tag is the position string set in CreateMenu; for example "2" selects itemList(2),
        ' the third entry.
        Dim itemIndex As Integer = Integer.Parse(param(ParameterKeys.MenuTag))
        Dim itemList As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        Me.clipboardItem = itemList(itemIndex)

        ' Text entries paste their OriginalValue; every other item type is treated as a file list
        ' whose Value is a StringCollection.
        If Me.clipboardItem.ItemType = ClipboardHelper.TextItemType Then
            Try
                Dim clipTextItem As ClipboardTextItem = Me.clipboardItem
                ' ContainsItem follows the CategoryPaste setting during the paste; if starting the
                ' paste throws, EnableContainsItem runs before the exception is rethrown to the
                ' caller.
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategoryPaste
                ClipboardHelper.PasteClipboardText(clipTextItem.OriginalValue, AddressOf Me.Clipboard_Pasted)
            Catch ex As Exception
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try
        Else
            Dim strings As Specialized.StringCollection = Me.clipboardItem.Value
            Try
                ClipboardResident.Instance.ContainsItem = ClipboardResident.Instance.CategoryPaste
                ClipboardHelper.PasteClipboardFile(strings, AddressOf Me.Clipboard_Pasted)
            Catch ex As Exception
                ClipboardResident.Instance.EnableContainsItem()
                Throw
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Paste callback: detaches itself from the data object, and the Finally block calls
    ''' DataObjectExecute_Pasted even when the cast or RemoveHandler fails.
    ''' </summary>
    Private Sub Clipboard_Pasted(ByVal sender As Object, ByVal e As ClipboardPastedEventArgs)
        Try
            Dim dataObject As ClipboardDataObject = CType(sender, ClipboardDataObject)
            RemoveHandler dataObject.Pasted, AddressOf Me.Clipboard_Pasted
        Catch ex As Exception

        Finally
            ClipboardHelper.DataObjectExecute_Pasted()
        End Try

        ' When CategoryPaste is off, the pasted entry is moved to the top of the history.
        If ClipboardResident.Instance.CategoryPaste = False Then
            ClipboardResident.Instance.MoveTopHistoryItem(Me.clipboardItem)
        End If

        ' On an error or a timeout, Executed is raised with the error before the restore starts;
        ' the restore's own callback raises Executed again with Empty when it finishes.
        If e.Exception Is Nothing = False Then
            Me.OnExecuted(New ExecutedEventArgs(e.Exception))
            Me.RestoreClipboard()

        ElseIf e.Timeout = True Then
            Me.OnExecuted(New ExecutedEventArgs(New Exception(ClipboardHelper.PasteTimeoutMessage)))
            Me.RestoreClipboard()

        Else
            ' On success the restore waits PasteInterval milliseconds on a UI timer, so the pasted
            ' data stays on the clipboard for that time before it is replaced.
            Dim timer As New Timer

            timer.Interval = ClipboardHelper.PasteInterval
            AddHandler timer.Tick, AddressOf Me.Timer_Tick
            timer.Start()
        End If
    End Sub

    ''' <summary>
    ''' The timer is unhooked, stopped and disposed on its first tick, so the restore runs only
    ''' once.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim timer As Timer = CType(sender, Timer)
        RemoveHandler timer.Tick, AddressOf Me.Timer_Tick
        timer.Stop()
        timer.Dispose()

        Me.RestoreClipboard()
    End Sub

    ''' <summary>
    ''' ContainsItem is set to False before the saved data is written back; if the copy throws,
    ''' EnableContainsItem is called and the error goes out through Executed instead of being
    ''' rethrown, because this runs from a callback.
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
    ''' Runs once the write-back changes the clipboard: it unhooks from
    ''' ClipboardResident.ClipboardChanged, always runs ClipboardResident_ClipboardChanged, and only
    ''' then reports the command complete.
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

    Public Overrides ReadOnly Property UseMenu(ByVal param As Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Lists GetMaxHistoryItems. Items 0 to 25 get the mnemonics (&amp;A) to (&amp;Z), so the first
    ''' entry becomes "text(&amp;A)" and the 27th gets none. The Tag holds the index that Execute
    ''' later reads as MenuTag.
    ''' </summary>
    Public Overloads Overrides Function CreateMenu(ByVal param As Dictionary(Of String, String)) As ToolStripItem()
        Dim parentList As List(Of IClipboardItem) = ClipboardResident.Instance.GetMaxHistoryItems
        Dim menuList As New List(Of ToolStripMenuItem)()

        Dim mnemonicIndex As Integer = 0

        For i As Integer = 0 To parentList.Count - 1
            Dim text As String = parentList(i).CreateText

            If mnemonicIndex < 26 Then
                text += String.Format("(&{0})", mnemonics(mnemonicIndex))
                mnemonicIndex += 1
            End If

            menuList.Add(New ToolStripMenuItem(text, parentList(i).Image, AddressOf Me.MenuItem_Click) With {.Tag = i.ToString, .ToolTipText = parentList(i).CreateToolTipText})
        Next

        ' An empty history yields a single disabled "(なし)" item, so the menu always has an entry;
        ' that item has no Click handler.
        If menuList.Count = 0 Then
            menuList.Add(New ToolStripMenuItem("(なし)") With {.Enabled = False})
        End If

        Me.menuItems = menuList.ToArray
        Return Me.menuItems
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.OnMenuSelected(New MenuSelectedEventArgs(CType(sender, ToolStripMenuItem)))
    End Sub

    ''' <summary>
    ''' Works on menuItems from the preceding CreateMenu call; removing a handler from the
    ''' placeholder, which never had one, has no effect.
    ''' </summary>
    Public Overrides Sub DeleteMenu(ByVal param As Dictionary(Of String, String))
        For Each item As ToolStripItem In Me.menuItems
            RemoveHandler item.Click, AddressOf Me.MenuItem_Click
        Next
    End Sub
End Class
