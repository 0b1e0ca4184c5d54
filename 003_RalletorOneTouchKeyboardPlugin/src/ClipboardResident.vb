' Keeps a clipboard history and ten slot items for a resident plugin by placing a window in the
' Windows clipboard viewer chain. The nested watcher form forwards chain messages and posts a
' notification for each clipboard change. The outer handler then reads the text (with its CSV,
' HTML and RTF forms) or a file drop list, moves any equal entry to the front of historyItems,
' trims the list, and starts a 100 ms timer whose tick raises ClipboardChanged. Run must come
' first, because it creates the list, the timer and the watcher and loads saved data from the
' setting dictionary. Shutdown writes history and slots back into that dictionary as Base64
' strings and then disposes the watcher.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' クリップボードアイテムの変更を監視するクラスです。
''' </summary>
Public Class ClipboardResident
    Inherits ResidentBase
    Implements IDisposable

    ''' <summary>
    ''' クリップボードの履歴最大数です。
    ''' </summary>
    Private ReadOnly inMaxItemCount As Integer = 49

    ''' <summary>
    ''' 設定情報
    ''' </summary>
    Private setting As Dictionary(Of String, String)

    ''' <summary>
    ''' 履歴にテキストアイテムを含むか否かを指します。
    ''' </summary>
    Private containsTextItem As Boolean

    ''' <summary>
    ''' 履歴にファイルアイテムを含むか否かを指します。
    ''' </summary>
    Private containsFileItem As Boolean

    ''' <summary>
    ''' セット編集するか否かを指します。
    ''' </summary>
    Private containsCategorySetEdit As Boolean

    ''' <summary>
    ''' 選択中アイテムを表示するか否かを指します。
    ''' </summary>
    Private containsCategorySelection As Boolean

    ''' <summary>
    ''' 貼り付けするか否かを指します。
    ''' </summary>
    Private containsCategoryPaste As Boolean = True

    ''' <summary>
    ''' クリップボードの履歴最大数です。
    ''' </summary>
    Private maxItemCount As Integer

    ''' <summary>
    ''' 履歴を保存するか否かを指します。
    ''' </summary>
    Private saveHistory As Boolean

    ''' <summary>
    ''' スロットアイテムを保存するか否かを指します。
    ''' </summary>
    Private saveSlot As Boolean

    ''' <summary>
    ''' Newest entry first: each capture inserts at index 0 and trimming removes from the end. The
    ''' list is created in Run, so every method that reads or trims it needs Run to have been
    ''' called.
    ''' </summary>
    Private historyItems As List(Of IClipboardItem)

    ''' <summary>
    ''' Holds back the ClipboardChanged event by 100 ms after a capture, and its Tag carries the
    ''' ClipboardEventArgs that the tick will raise.
    ''' </summary>
    Private WithEvents clipboardChangedTimer As Timer

    ''' <summary>
    ''' Shared instance created when the type is first used; the public constructor still lets other
    ''' code create separate instances.
    ''' </summary>
    Private Shared _instance As New ClipboardResident

    Public Shared ReadOnly Property Instance As ClipboardResident
        Get
            Return _instance
        End Get
    End Property

    ''' <summary>
    ''' コンストラクタです。
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' 設定画面表示用のメニュー項目を作成します。
    ''' </summary>
    Public Overrides Function MenuItem() As ToolStripItem
        ' The root item is labelled with Name and holds one settings entry, whose Click handler
        ' opens the setting control through ShowSettingForm.
        Dim toolStripItem As ToolStripMenuItem = New ToolStripMenuItem(Name)

        Dim txtMenuTypeText As ToolStripMenuItem = New ToolStripMenuItem("設定(&S)", Global.Ralletor.OneTouchKeyboard.Plugin.My.Resources.Setting)
        toolStripItem.DropDownItems.Add(txtMenuTypeText)
        AddHandler txtMenuTypeText.Click, AddressOf ShowSettingForm

        Return toolStripItem
    End Function

    ''' <summary>
    ''' プラグイン機能名称です(日本語2フォント以内)。
    ''' </summary>
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "クリップボード"
        End Get
    End Property

    ''' <summary>
    ''' 機能実行時にコールされ、上常駐プロセスを開始します。
    ''' </summary>
    Public Overrides Sub Run(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' The list and the timer are created here rather than in the constructor, so history and
        ' debounce state start empty on every Run.
        historyItems = New List(Of IClipboardItem)
        clipboardChangedTimer = New Timer
        clipboardChangedTimer.Enabled = False
        clipboardChangedTimer.Interval = 100

        ' Lets the first capture go into history; captures skip history while this is False.
        Me.ContainsItem = True

        ' Applied before the watcher exists, so the type filters and maxItemCount are set before
        ' any capture. UpdateSetting also filters historyItems, which is why the list is created
        ' first.
        UpdateSetting(setting)

        watcherForm = New ClipboardWatcherForm()
        AddHandler watcherForm.ClipboardChanged, AddressOf ClipboardWatcherForm_ClipboardChanged
        ' Joining the chain makes Windows send WM_DRAWCLIPBOARD, so the current clipboard content
        ' is captured through the posted handler and not inside this call.
        watcherForm.SetClipboardViewer()

        If Me.saveHistory Then
            ' Replaces the empty list with the stored history; the stored entry is then reset to
            ' an empty serialized list, so the dictionary does not hold the history again until
            ' SaveHistoryItem writes it at Shutdown.
            LoadHistoryItem()

            Me.setting(ClipboardResidentSettingKey.HistoryItems) = CommandHelper.ToBase64(New List(Of IClipboardItem))
        Else
            ' With saving off, the stored history entry is removed so that no earlier history
            ' stays in the settings.
            Me.setting.Remove(ClipboardResidentSettingKey.HistoryItems)
        End If

        If Me.saveSlot Then
            If setting.ContainsKey(ClipboardResidentSettingKey.SlotItems) Then
                ' Slots are loaded only when a stored entry exists; otherwise the ten
                ' ClipboardNoneItem defaults of _SlotItems stay. The stored entry is then reset to
                ' ten serialized none items until SaveSlotItems runs.
                LoadSlotItems()

                Me.setting(ClipboardResidentSettingKey.SlotItems) = CommandHelper.ToBase64(New IClipboardItem() {New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem})
            End If
        End If
    End Sub

    ''' <summary>
    ''' 常駐プロセスを停止します。
    ''' </summary>
    Public Overrides Sub Shutdown(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' Both saves must run before Dispose. They write into Me.setting, which is the dictionary
        ' last passed to Run or UpdateSetting, not the argument of this call.
        SaveHistoryItem()
        SaveSlotItems()

        Dispose()
    End Sub

    ''' <summary>
    ''' 常駐プロセスの設定を更新します。
    ''' </summary>
    Public Overrides Sub UpdateSetting(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' Keeps a reference to the caller's dictionary, not a copy, so later saves are seen by
        ' whoever owns it.
        Me.setting = setting

        ' Each flag that is missing from the dictionary defaults to True; a value that
        ' Boolean.Parse rejects throws out of UpdateSetting.
        If Me.setting.ContainsKey(ClipboardResidentSettingKey.TextItem) Then
            containsTextItem = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.TextItem))
        Else
            containsTextItem = True
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.FileItem) Then
            containsFileItem = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.FileItem))
        Else
            containsFileItem = True
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.CategorySetEdit) Then
            containsCategorySetEdit = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.CategorySetEdit))
        Else
            containsCategorySetEdit = True
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.CategorySelection) Then
            containsCategorySelection = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.CategorySelection))
        Else
            containsCategorySelection = True
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.CategoryPaste) Then
            containsCategoryPaste = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.CategoryPaste))
        Else
            containsCategoryPaste = True
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.MaxItemCount) Then
            ' Clamped to the hard cap: "100" gives 49, "30" gives 30, and a missing key gives 20.
            Dim itemCount As Integer = Integer.Parse(Me.setting(ClipboardResidentSettingKey.MaxItemCount))
            If itemCount > inMaxItemCount Then
                itemCount = inMaxItemCount
            End If

            maxItemCount = itemCount
        Else
            maxItemCount = 20
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.Save) Then
            ' History and slot saving default to False. CreateDefaultSetting writes no SlotSave
            ' key, so slots are not saved unless the key is set elsewhere.
            saveHistory = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.Save))
        Else
            saveHistory = False
        End If

        If Me.setting.ContainsKey(ClipboardResidentSettingKey.SlotSave) Then
            saveSlot = Boolean.Parse(Me.setting(ClipboardResidentSettingKey.SlotSave))
        Else
            saveSlot = False
        End If

        ' Trims to inMaxItemCount, not maxItemCount. With maxItemCount 20 and 35 entries, all 35
        ' stay and GetMaxHistoryItems returns the first 20, so raising the setting later shows the
        ' older entries again.
        RemoveTypeOutHistoryItems()
        RemoveInMaxOverHistoryItems(inMaxItemCount)

        ' Raised directly and not through the timer, with an empty item, so listeners can refresh
        ' after the settings change.
        OnClipboardChanged(New ClipboardEventArgs(New ClipboardNoneItem))
    End Sub

    ''' <summary>
    ''' 常駐プロセスのデフォルト設定情報を作成して返します。
    ''' </summary>
    Public Overrides Function CreateDefaultSetting() As System.Collections.Generic.Dictionary(Of String, String)
        ' Matches the fallbacks in UpdateSetting, so applying these defaults and applying an empty
        ' dictionary give the same flags.
        Dim setting = New Dictionary(Of String, String)

        setting(ClipboardResidentSettingKey.TextItem) = Boolean.TrueString
        setting(ClipboardResidentSettingKey.FileItem) = Boolean.TrueString

        setting(ClipboardResidentSettingKey.CategorySetEdit) = Boolean.TrueString
        setting(ClipboardResidentSettingKey.CategorySelection) = Boolean.TrueString
        setting(ClipboardResidentSettingKey.CategoryPaste) = Boolean.TrueString

        setting(ClipboardResidentSettingKey.MaxItemCount) = "20"
        setting(ClipboardResidentSettingKey.Save) = Boolean.FalseString

        Return setting
    End Function


    ''' <summary>
    ''' 現在アクティブかを指します。
    ''' </summary>
    Private _ContainsItem As Boolean
    ''' <summary>
    ''' When set to False, the next captured change updates CurrentClipboardData without entering
    ''' history; the timer tick that reports that change sets it back to True through
    ''' EnableContainsItem.
    ''' </summary>
    Public Property ContainsItem() As Boolean
        Get
            Return _ContainsItem
        End Get

        Set(ByVal value As Boolean)
            _ContainsItem = value
        End Set
    End Property

    ''' <summary>
    ''' クリップボードの最新アイテムです。
    ''' </summary>
    Private _CurrentClipboardData As IClipboardItem = New ClipboardNoneItem
    ''' <summary>
    ''' Updated on every capture, even when the item is kept out of history by ContainsItem or by
    ''' the type flags. It becomes a ClipboardNoneItem when the clipboard holds neither usable text
    ''' nor files.
    ''' </summary>
    Public ReadOnly Property CurrentClipboardData() As IClipboardItem
        Get
            Return _CurrentClipboardData
        End Get
    End Property

    ''' <summary>
    ''' セットを編集するか否かを指します。
    ''' </summary>
    Public ReadOnly Property CategorySetEdit() As Boolean
        Get
            Return containsCategorySetEdit
        End Get
    End Property

    ''' <summary>
    ''' 選択中アイテムを表示するか否かを指します。
    ''' </summary>
    Public ReadOnly Property CategorySelection() As Boolean
        Get
            Return containsCategorySelection
        End Get
    End Property

    ''' <summary>
    ''' 貼り付けを表示するか否かを指します。
    ''' </summary>
    Public ReadOnly Property CategoryPaste() As Boolean
        Get
            Return containsCategoryPaste
        End Get
    End Property


    ''' <summary>
    ''' 選択中のアイテムを受け取ります
    ''' </summary>
    Private _SlotItems As IClipboardItem() = New IClipboardItem() {New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem, New ClipboardNoneItem}
    ''' <summary>
    ''' Returns the array itself, so callers assign slots in place and SaveSlotItems sees those
    ''' assignments. LoadSlotItems swaps in a new array, so a reference taken earlier no longer
    ''' points at the live slots.
    ''' </summary>
    Public ReadOnly Property SlotItems() As IClipboardItem()
        Get
            Return _SlotItems
        End Get
    End Property

    ''' <summary>
    ''' アイテムを追加するようにします。
    ''' </summary>
    Public Sub EnableContainsItem()
        ' Called by the timer tick after each reported change.
        ContainsItem = True
    End Sub


    ''' <summary>
    ''' 設定画面を表示します。
    ''' </summary>
    Private Sub ShowSettingForm(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' ShowSetting comes from ResidentBase and receives this resident together with a new
        ' settings control.
        ShowSetting(Me, New ClipboardResidentSettingControl)
    End Sub

    ''' <summary>
    ''' クリップボードの履歴を取得します。
    ''' </summary>
    Public Function GetAllHistoryItems() As List(Of IClipboardItem)
        ' Returns the live list, which holds up to inMaxItemCount entries, so changes made by
        ' callers change the history itself.
        Return historyItems
    End Function

    ''' <summary>
    ''' クリップボードの履歴を最大数まで取得します。
    ''' </summary>
    Public Function GetMaxHistoryItems() As List(Of IClipboardItem)
        ' When the history fits, the live list is returned; otherwise a trimmed copy is returned.
        ' With 30 entries and maxItemCount 20, the copy loses index 20 ten times, which leaves
        ' entries 0 to 19.
        If historyItems.Count <= maxItemCount Then
            Return historyItems
        End If

        Dim hs As List(Of IClipboardItem) = New List(Of IClipboardItem)(historyItems)
        For i As Integer = 1 To hs.Count - maxItemCount
            hs.RemoveAt(maxItemCount)
        Next

        Return hs
    End Function

    ''' <summary>
    ''' 項目を履歴の先頭に移動します。
    ''' </summary>
    Public Sub MoveTopHistoryItem(ByVal item As IClipboardItem)
        ' Finds an equal entry by content and puts the passed object in its place at the front. An
        ' item with no equal entry is ignored, and an item already at index 0 leaves the list
        ' unchanged.
        If item.ItemType = ClipboardHelper.TextItemType Then
            Dim index As Integer = IndexOfText(item)
            If index <> -1 Then
                If index = 0 Then
                    Return
                ElseIf index >= 1 Then
                    historyItems.RemoveAt(index)
                End If
                historyItems.Insert(0, item)
            End If
        ElseIf item.ItemType = ClipboardHelper.FileItemType Then
            Dim index As Integer = IndexOfFile(item)
            If index <> -1 Then
                If index = 0 Then
                    Return
                ElseIf index >= 1 Then
                    historyItems.RemoveAt(index)
                End If
                historyItems.Insert(0, item)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 履歴の格納最大数を超えた履歴を削除します。
    ''' </summary>
    Private Sub RemoveInMaxOverHistoryItems(ByVal count As Integer)
        ' Applies the type filters before counting, then keeps the first count entries. With 52
        ' entries and count 49, removeCount is 3 and index 49 is removed three times.
        If Not containsTextItem Then
            historyItems.RemoveAll(Function(p) p.ItemType = ClipboardHelper.TextItemType)
        End If

        If Not containsFileItem Then
            historyItems.RemoveAll(Function(p) p.ItemType = ClipboardHelper.FileItemType)
        End If

        Dim removeCount As Integer = historyItems.Count - count
        If removeCount <= 0 Then
            Return
        End If

        For i As Integer = 1 To removeCount
            historyItems.RemoveAt(count)
        Next
    End Sub

    ''' <summary>
    ''' 履歴に含めない種類のアイテムを削除します。
    ''' </summary>
    Private Sub RemoveTypeOutHistoryItems()
        ' Used when settings change so that a type turned off disappears from the existing history
        ' at once.
        If Not containsTextItem Then
            historyItems.RemoveAll(Function(p) p.ItemType = ClipboardHelper.TextItemType)
        End If

        If Not containsFileItem Then
            historyItems.RemoveAll(Function(p) p.ItemType = ClipboardHelper.FileItemType)
        End If
    End Sub


    ''' <summary>
    ''' 上常駐プロセス内の履歴情報を保存します。
    ''' </summary>
    Private Sub SaveHistoryItem()
        ' Drops text items whose combined UTF-8 size of text, CSV, HTML and RTF is over 20 KB
        ' (20480 bytes); file items are not measured. The items are collected first and removed
        ' afterwards, because a list cannot change during For Each.
        If saveHistory Then
            Dim removeItems As List(Of IClipboardItem) = New List(Of IClipboardItem)
            For Each historyItem In historyItems
                If historyItem.ItemType = ClipboardHelper.TextItemType Then
                    Dim textItem As ClipboardTextItem = DirectCast(historyItem, ClipboardTextItem)

                    Dim byteSize As Long = 0

                    byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Text)
                    If textItem.OriginalValue.ContainsCsv Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Csv)
                    End If
                    If textItem.OriginalValue.ContainsHtml Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Html)
                    End If
                    If textItem.OriginalValue.ContainsRtf Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Rtf)
                    End If

                    If byteSize > 20 * 1024 Then
                        removeItems.Add(historyItem)
                    End If
                End If
            Next

            For Each removeItem In removeItems
                historyItems.Remove(removeItem)
            Next

            ' The saved history may be longer than what is shown: maxItemCount 20 keeps 40
            ' entries, and maxItemCount 30 is capped at 49.
            RemoveInMaxOverHistoryItems(Math.Min(maxItemCount + 20, inMaxItemCount))
        Else
            ' With saving off, the live history is also cleared, not just left out of the saved
            ' data.
            historyItems.Clear()
        End If

        ' Written in both cases, so turning saving off stores an empty list.
        setting(ClipboardResidentSettingKey.HistoryItems) = CommandHelper.ToBase64(historyItems)
    End Sub

    ''' <summary>
    ''' 上常駐プロセス内に履歴情報を読み込みます。
    ''' </summary>
    Private Sub LoadHistoryItem()
        ' Replaces the list object, so a list obtained earlier from GetAllHistoryItems or
        ' GetMaxHistoryItems is no longer the live history.
        historyItems = CommandHelper.FromBase64(Of List(Of IClipboardItem))(setting(ClipboardResidentSettingKey.HistoryItems))
    End Sub


    ''' <summary>
    ''' スロットアイテムを保存します。
    ''' </summary>
    Private Sub SaveSlotItems()
        ' Uses the same 20 KB rule as the history, but the HTML case also counts the length of
        ' HtmlStream. An oversized slot becomes a ClipboardNoneItem instead of being removed, so
        ' every slot keeps its position in the array.
        If saveSlot Then
            Dim removeIndexes As List(Of Integer) = New List(Of Integer)
            For i As Integer = 0 To SlotItems.Length - 1
                Dim item As IClipboardItem = SlotItems(i)
                If item.ItemType = ClipboardHelper.TextItemType Then
                    Dim textItem As ClipboardTextItem = DirectCast(item, ClipboardTextItem)

                    Dim byteSize As Long = 0

                    byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Text)
                    If textItem.OriginalValue.ContainsCsv Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Csv)
                    End If
                    If textItem.OriginalValue.ContainsHtml Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Html)
                        byteSize += textItem.OriginalValue.HtmlStream.Length
                    End If
                    If textItem.OriginalValue.ContainsRtf Then
                        byteSize += System.Text.Encoding.UTF8.GetByteCount(textItem.OriginalValue.Rtf)
                    End If

                    If byteSize > 20 * 1024 Then
                        removeIndexes.Add(i)
                    End If
                End If
            Next

            For Each removeIndex As Integer In removeIndexes
                SlotItems(removeIndex) = New ClipboardNoneItem
            Next
        Else
            ' With slot saving off, every slot is emptied in memory before the empty set is
            ' written.
            For i As Integer = 0 To SlotItems.Length - 1
                SlotItems(i) = New ClipboardNoneItem
            Next
        End If

        setting(ClipboardResidentSettingKey.SlotItems) = CommandHelper.ToBase64(SlotItems)
    End Sub

    ''' <summary>
    ''' スロットアイテムを読み込みます
    ''' </summary>
    Private Sub LoadSlotItems()
        ' The array length follows the stored data instead of being fixed at ten.
        _SlotItems = CommandHelper.FromBase64(Of IClipboardItem())(setting(ClipboardResidentSettingKey.SlotItems))
    End Sub


    ''' <summary>
    ''' 選択中アイテムが変更されると発生します
    ''' </summary>
    Public Event ClipboardSlotChanged As EventHandler(Of ClipboardEventArgs)

    ''' <summary>
    ''' ClipboardSlotChangedイベントを発生させます
    ''' </summary>
    Friend Sub OnClipboardSlotChanged(ByVal e As ClipboardEventArgs)
        ' Nothing in this class calls this method; it raises the event for code in the same
        ' assembly.
        RaiseEvent ClipboardSlotChanged(Me, e)
    End Sub

    ''' <summary>
    ''' クリップボードのアイテムが変更されると発生します。
    ''' </summary>
    Public Event ClipboardChanged As EventHandler(Of ClipboardEventArgs)

    ''' <summary>
    ''' ClipboardChangedイベントを発生させます。
    ''' </summary>
    Friend Sub OnClipboardChanged(ByVal e As ClipboardEventArgs)
        ' Raised from UpdateSetting with an empty item, and from the timer tick with the captured
        ' item or the exception.
        RaiseEvent ClipboardChanged(Me, e)
    End Sub


    ''' <summary>
    ''' クリップボードの監視用フォーム
    ''' </summary>
    Private watcherForm As ClipboardWatcherForm
    ''' <summary>
    ''' A Form is used for its window handle, which receives the clipboard chain messages
    ''' WM_DRAWCLIPBOARD and WM_CHANGECBCHAIN.
    ''' </summary>
    Private Class ClipboardWatcherForm
        Inherits Form

        Public Event ClipboardChanged As EventHandler

        Protected Sub OnClipboardChanged()
            RaiseEvent ClipboardChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' True while the window leaves and rejoins the chain, so the notification caused by
        ''' rejoining is not reported as a change.
        ''' </summary>
        Private rechaining As Boolean

        ''' <summary>
        ''' The window that follows this one in the chain; each chain message is passed on to it.
        ''' </summary>
        Private nextViewerHandle As IntPtr

        Private isViewerRegistered As Boolean

        ''' <summary>
        ''' Returns the window at the head of the viewer chain, which the rechain check compares
        ''' with this window.
        ''' </summary>
        <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Private Shared Function GetClipboardViewer() As System.IntPtr
        End Function

        Private WithEvents rechainTimer As Timer

        ''' <summary>
        ''' The timer starts in the constructor, so the 60-second rechain checks begin as soon as
        ''' the watcher is created, before SetClipboardViewer is called.
        ''' </summary>
        Public Sub New()
            rechainTimer = New Timer
            rechainTimer.Enabled = False
            rechainTimer.Interval = 60000

            rechainTimer.Start()
        End Sub

        ''' <summary>
        ''' クリップボードビューアに登録
        ''' </summary>
        Public Sub SetClipboardViewer()
            ' Reading Me.Handle creates the window if it does not exist yet. The return value is
            ' the previous head of the chain, which now follows this window, or zero when the
            ' chain was empty.
            nextViewerHandle = NativeMethod.SetClipboardViewer(Me.Handle)
            isViewerRegistered = True
            Return
        End Sub

        ''' <summary>
        ''' クリップボードビューアから登録解除
        ''' </summary>
        Public Sub CloseClipboardViewer()
            ' The flag stops a second call from unlinking again, for example from Dispose after a
            ' rechain.
            If isViewerRegistered Then
                NativeMethod.ChangeClipboardChain(Me.Handle, nextViewerHandle)
                nextViewerHandle = IntPtr.Zero
                isViewerRegistered = False
            End If
            Return
        End Sub

        ''' <summary>
        ''' Windows メッセージを捕捉し、クリップボードのイベントを処理
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            ' The message is forwarded first so that later viewers are not starved. A zero handle,
            ' or one equal to this window, is skipped so that a message cannot loop back here.
            If m.Msg = NativeMethod.WM_DRAWCLIPBOARD Then
                If Me.nextViewerHandle <> IntPtr.Zero AndAlso Me.nextViewerHandle <> Me.Handle Then
                    NativeMethod.SendMessage(Me.nextViewerHandle, m.Msg, m.WParam, m.LParam)
                End If

                If Not rechaining Then
                    ' BeginInvoke posts the handler to run after this message returns, so the
                    ' clipboard is read outside the notification. While rechaining is set, the
                    ' WM_DRAWCLIPBOARD that Windows sends to a window joining the chain is
                    ' forwarded but not reported as a change.
                    Me.BeginInvoke(New MethodInvoker(AddressOf OnClipboardChanged))
                End If
            End If

            If m.Msg = NativeMethod.WM_CHANGECBCHAIN Then
                ' wParam is the window leaving the chain and lParam is the window that followed
                ' it. If the leaving window is the next one, its successor takes its place;
                ' otherwise the message is passed along.
                If m.WParam = Me.nextViewerHandle Then
                    nextViewerHandle = m.LParam
                ElseIf Me.nextViewerHandle <> IntPtr.Zero AndAlso Me.nextViewerHandle <> Me.Handle Then
                    NativeMethod.SendMessage(nextViewerHandle, m.Msg, m.WParam, m.LParam)
                End If
            End If

            ' The base WndProc still handles every message, including the clipboard ones handled
            ' above.
            MyBase.WndProc(m)

            Return
        End Sub

        ''' <summary>
        ''' リソースの破棄
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                ' The window leaves the chain before it is destroyed, so the windows before and
                ' after it are linked again.
                CloseClipboardViewer()
                If rechainTimer IsNot Nothing Then
                    rechainTimer.Dispose()
                End If
            End If

            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Every 60 seconds, if this window is no longer the first in the clipboard viewer
        ''' chain, it leaves and rejoins so that it is first again. Failures while rejoining are
        ''' ignored, and rechaining is cleared either way.
        ''' </summary>
        Private Sub rechainTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rechainTimer.Tick
            ' CloseClipboardViewer followed by SetClipboardViewer puts this window back at the
            ' head, because a joining window becomes the first viewer.
            Dim nowViewer As IntPtr = GetClipboardViewer()
            If nowViewer <> Me.Handle Then
                rechaining = True

                Try
                    CloseClipboardViewer()
                    SetClipboardViewer()
                Catch ex As Exception

                End Try

                rechaining = False
            End If
        End Sub
    End Class


    ''' <summary>
    ''' Text is checked first, so a file list is considered only when the clipboard holds no text.
    ''' Empty text and an empty file list produce no item and fall through to the none item.
    ''' </summary>
    Private Sub ClipboardWatcherForm_ClipboardChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As IClipboardItem = Nothing

        Try
            If Clipboard.ContainsText Then
                Dim text As String = Clipboard.GetText
                If text <> String.Empty Then
                    ' Clipboard.GetText returns an empty string for a format that is absent, so a
                    ' missing CSV or RTF form is stored as an empty string.
                    Dim csv As String = Clipboard.GetText(TextDataFormat.CommaSeparatedValue)

                    Dim html As String = String.Empty
                    Dim htmlStream As System.IO.MemoryStream = Nothing
                    If Clipboard.GetDataObject.GetDataPresent("Html Format") Then
                        Try
                            ' HTML is read as a stream and decoded as UTF-8; when the data is not
                            ' a MemoryStream, or reading it fails, html stays empty.
                            htmlStream = TryCast(Clipboard.GetData("Html Format"), System.IO.MemoryStream)
                            If htmlStream IsNot Nothing Then
                                html = System.Text.Encoding.UTF8.GetString(htmlStream.ToArray)
                            End If
                        Catch ex As Exception
                            '読み込めないとき
                        End Try
                    End If

                    Dim rtf As String = Clipboard.GetText(TextDataFormat.Rtf)
                    item = New ClipboardTextItem(text, csv, html, htmlStream, rtf)

                    If ContainsItem AndAlso containsTextItem Then
                        ' An equal earlier entry is removed before the insert, so copying the same
                        ' text again moves it to the front instead of duplicating it.
                        Dim index As Integer = IndexOfText(item)
                        If index >= 0 Then
                            historyItems.RemoveAt(index)
                        End If

                        historyItems.Insert(0, item)

                        ' Trims to the hard cap, not maxItemCount, after each insert, so the
                        ' history never grows past 49 entries.
                        RemoveInMaxOverHistoryItems(inMaxItemCount)
                    End If
                    _CurrentClipboardData = item
                End If
            ElseIf Clipboard.ContainsFileDropList AndAlso item Is Nothing Then
                Dim fileDropList As System.Collections.Specialized.StringCollection = Clipboard.GetFileDropList
                If fileDropList.Count <> 0 Then
                    item = New ClipboardFileItem(fileDropList)

                    If ContainsItem AndAlso containsFileItem Then
                        ' File lists are compared by count and membership, so they are found
                        ' regardless of the order of their paths.
                        Dim index As Integer = IndexOfFile(item)
                        If index >= 0 Then
                            historyItems.RemoveAt(index)
                        End If

                        historyItems.Insert(0, item)

                        RemoveInMaxOverHistoryItems(inMaxItemCount)
                    End If
                    _CurrentClipboardData = item
                End If
            End If

            If item Is Nothing Then
                item = New ClipboardNoneItem
                _CurrentClipboardData = item
            End If

            ' Only the first change in a 100 ms window sets Tag. Later changes in that window
            ' still update history and CurrentClipboardData, but their event arguments are not
            ' reported.
            If Not clipboardChangedTimer.Enabled Then
                clipboardChangedTimer.Start()

                clipboardChangedTimer.Tag = New ClipboardEventArgs(item)
            End If
        Catch ex As Exception
            ' An exception from reading the clipboard is passed to listeners inside the event
            ' arguments instead of propagating out of the handler.
            If Not clipboardChangedTimer.Enabled Then
                clipboardChangedTimer.Start()

                clipboardChangedTimer.Tag = New ClipboardEventArgs(ex)
            End If
        End Try
    End Sub

    Private Sub clipboardChangedTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles clipboardChangedTimer.Tick
        ' The timer is stopped first, so each start produces one event, and the next change can
        ' start it again.
        clipboardChangedTimer.Stop()

        EnableContainsItem()

        OnClipboardChanged(clipboardChangedTimer.Tag)
    End Sub


    ''' <summary>
    ''' Returns the index of the first text entry that is equal by EqualsTextItem, or -1 when there
    ''' is none.
    ''' </summary>
    Private Function IndexOfText(ByVal textItem As ClipboardTextItem) As Integer
        For i As Integer = 0 To historyItems.Count - 1
            If historyItems(i).ItemType = ClipboardHelper.TextItemType Then
                Dim item As ClipboardTextItem = DirectCast(historyItems(i), ClipboardTextItem)

                If EqualsTextItem(item, textItem) Then
                    Return i
                End If
            End If
        Next

        Return -1
    End Function

    Private Function EqualsTextItem(ByVal item1 As ClipboardTextItem, ByVal item2 As ClipboardTextItem) As Boolean
        ' HTML is not compared, so two copies that differ only in their HTML form count as the
        ' same entry.
        If item1.OriginalValue.Text = item2.OriginalValue.Text AndAlso _
            item1.OriginalValue.Csv = item2.OriginalValue.Csv AndAlso _
            item1.OriginalValue.Rtf = item2.OriginalValue.Rtf Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Matches when the counts are equal and every path of the history entry is in the new list, so
    ''' {a, b} matches {b, a}. Returns -1 when no entry matches.
    ''' </summary>
    Private Function IndexOfFile(ByVal fileItem As ClipboardFileItem) As Integer
        For i As Integer = 0 To historyItems.Count - 1
            If historyItems(i).ItemType = ClipboardHelper.FileItemType Then
                Dim item As ClipboardFileItem = DirectCast(historyItems(i), ClipboardFileItem)

                If item.OriginalValue.Count = fileItem.OriginalValue.Count Then
                    Dim isSameCount As Boolean = False
                    For Each str As String In item.OriginalValue
                        isSameCount = fileItem.OriginalValue.Contains(str)
                        If Not isSameCount Then
                            Exit For
                        End If
                    Next

                    If isSameCount Then
                        Return i
                    End If
                End If
            End If
        Next

        Return -1
    End Function


    ''' <summary>
    ''' Set after the first call, so calling Dispose again does not dispose the watcher again.
    ''' </summary>
    Private disposedValue As Boolean = False

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disposing the watcher makes it leave the viewer chain and disposes its rechain
                ' timer.
                watcherForm.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Finalization is suppressed because Dispose has already released the watcher.
        GC.SuppressFinalize(Me)
    End Sub
End Class
