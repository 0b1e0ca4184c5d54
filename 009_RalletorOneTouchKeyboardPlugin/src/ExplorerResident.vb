' Keeps a most-recent-first history of Explorer folders for a resident that has a menu entry and a
' settings page. Run creates the history list and the watcher form, then applies settings through
' UpdateSetting, which starts or stops the watch and trims the list. Each PathChanged event from
' the watcher moves the reported item to the front and raises ExplorerHistoryChanged. Shutdown
' writes the history into the setting dictionary before disposing the watcher, and Run reads it
' back only when saving is enabled.
Imports System.Diagnostics.CodeAnalysis
Imports Ralletor.Runtime.InteropServices

Public Class ExplorerResident
    Inherits ResidentBase
    Implements IDisposable

    ''' <summary>
    ''' This is the hard cap on stored history. The user-set maxItemCount only limits what
    ''' GetMaxHistoryItems returns, so up to 99 items are kept and saved.
    ''' </summary>
    Private ReadOnly inMaxItemCount As Integer = 99

    ''' <summary>
    ''' オブジェクトの単一インスタンスへの参照を返します
    ''' </summary>
    Public Shared ReadOnly Property Instance() As ExplorerResident
        Get
            Return _instance
        End Get
    End Property

    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim root As New ToolStripMenuItem(Name)

        Dim setting As New ToolStripMenuItem("設定(&S)", My.Resources.Setting)
        root.DropDownItems.Add(setting)
        AddHandler setting.Click, AddressOf ShowSettingForm

        Return root
    End Function
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property
    ''' <summary>
    ''' UpdateSetting trims historyItems and configures watcherForm, so both must exist before it
    ''' runs. LoadHistoryItem then replaces the list, and it reads from the dictionary that
    ''' UpdateSetting stored.
    ''' </summary>
    Public Overrides Sub Run(ByVal setting As Dictionary(Of String, String))
        '履歴をアイテムは設定のロードより先に初期化しておく
        historyItems = New List(Of ExplorerHistoryItem)

        'エクスプローラーパス変更の様子を見るためのフォーム
        watcherForm = New ExplorerWatcherForm
        AddHandler watcherForm.PathChanged, AddressOf ExplorerWatcherForm_PathChanged

        UpdateSetting(setting)

        If saveHistory Then
            LoadHistoryItem()
        Else
            ' When saving is off, the Save entry is dropped, so the next UpdateSetting falls back
            ' to the False default.
            Me.setting.Remove(ExplorerResidentSettingKey.Save)
        End If
    End Sub
    Public Overrides Sub Shutdown(ByVal setting As Dictionary(Of String, String))
        SaveHistoryItem()
        Dispose()
    End Sub
    ''' <summary>
    ''' Missing keys fall back to defaults: 20 items, no saving, end-only watch on and path-change
    ''' watch off. A value that Integer.Parse or Boolean.Parse cannot read throws. The caller's
    ''' dictionary is kept by reference, so later writes go into it.
    ''' </summary>
    Public Overrides Sub UpdateSetting(ByVal setting As Dictionary(Of String, String))
        Me.setting = setting

        If Me.setting.ContainsKey(ExplorerResidentSettingKey.MaxItemCount) Then
            maxItemCount = Integer.Parse(Me.setting.Item(ExplorerResidentSettingKey.MaxItemCount))
        Else
            maxItemCount = 20
        End If

        If Me.setting.ContainsKey(ExplorerResidentSettingKey.Save) Then
            saveHistory = Boolean.Parse(Me.setting.Item(ExplorerResidentSettingKey.Save))
        Else
            saveHistory = False
        End If

        If Me.setting.ContainsKey(ExplorerResidentSettingKey.EndOnly) Then
            watcherForm.EndOnly = Boolean.Parse(Me.setting.Item(ExplorerResidentSettingKey.EndOnly))
        Else
            watcherForm.EndOnly = True
        End If

        If Me.setting.ContainsKey(ExplorerResidentSettingKey.PathChange) Then
            watcherForm.PathChange = Boolean.Parse(Me.setting.Item(ExplorerResidentSettingKey.PathChange))
        Else
            watcherForm.PathChange = False
        End If

        ' When neither watch key exists, EndOnly is also written back, so the setting records the
        ' mode in use.
        If Not Me.setting.ContainsKey(ExplorerResidentSettingKey.EndOnly) AndAlso _
            Not Me.setting.ContainsKey(ExplorerResidentSettingKey.PathChange) Then
            watcherForm.EndOnly = True
            Me.setting.Item(ExplorerResidentSettingKey.EndOnly) = Boolean.TrueString
        End If

        If watcherForm.EndOnly OrElse watcherForm.PathChange Then
            watcherForm.RegisterExplorerWatch()
        Else
            watcherForm.UnregisterExplorerWatch()
        End If

        RemoveInMaxOverHistoryItems(inMaxItemCount)
        OnExplorerHistoryChanged(EventArgs.Empty)
    End Sub

   Public Overrides Function CreateDefaultSetting() As System.Collections.Generic.Dictionary(Of String, String)
        Dim setting As New Dictionary(Of String, String)

        setting.Item(ExplorerResidentSettingKey.EndOnly) = Boolean.TrueString
        setting.Item(ExplorerResidentSettingKey.PathChange) = Boolean.FalseString
        setting.Item(ExplorerResidentSettingKey.MaxItemCount) = "20"
        setting.Item(ExplorerResidentSettingKey.Save) = Boolean.FalseString

        Return setting
    End Function

    Private Sub ShowSettingForm(ByVal sender As Object, ByVal e As EventArgs)
        ShowSetting(Me, New ExplorerResidentSettingControl)
    End Sub

    Friend Function GetAllHistoryItems() As List(Of ExplorerHistoryItem)
        Return historyItems
    End Function
    ''' <summary>
    ''' Returns the live list itself when it is within the limit, and otherwise a trimmed copy. With
    ''' 25 items and a limit of 20, removeCount is 5 and index 20 is removed five times, leaving the
    ''' first 20.
    ''' </summary>
    Friend Function GetMaxHistoryItems() As List(Of ExplorerHistoryItem)
        If historyItems.Count <= maxItemCount Then
            Return historyItems
        End If

        Dim items As List(Of ExplorerHistoryItem) = New List(Of ExplorerHistoryItem)(historyItems)

        Dim removeCount As Integer = items.Count - maxItemCount
        For i As Integer = 1 To removeCount
            items.RemoveAt(maxItemCount)
        Next i

        Return items
    End Function
    ''' <summary>
    ''' Keeps the first count items by removing at index count repeatedly, since each removal shifts
    ''' the next surplus item into that index.
    ''' </summary>
    Private Sub RemoveInMaxOverHistoryItems(ByVal count As Integer)
        Dim removeCount As Integer = historyItems.Count - count
        If removeCount <= 0 Then
            Return
        End If

        For i As Integer = 1 To removeCount
            historyItems.RemoveAt(count)
        Next
    End Sub

    ''' <summary>
    ''' The HistoryItems entry is always written, as an empty list when saving is off, so a later
    ''' start finds the key.
    ''' </summary>
    Private Sub SaveHistoryItem()
        If saveHistory Then
            RemoveInMaxOverHistoryItems(inMaxItemCount)
        Else
            historyItems.Clear()
        End If
        setting.Item(ExplorerResidentSettingKey.HistoryItems) = CommandHelper.ToBase64(historyItems)
    End Sub
    ''' <summary>
    ''' Replaces the list created in Run with the deserialized one. The HistoryItems entry must
    ''' already be in the setting.
    ''' </summary>
    Private Sub LoadHistoryItem()
        historyItems = CommandHelper.FromBase64(Of List(Of ExplorerHistoryItem))(setting.Item(ExplorerResidentSettingKey.HistoryItems))
    End Sub

    Public Function IsExplorerHandle(ByVal h As IntPtr) As Boolean
        Return watcherForm.IsExplorerHandle(h)
    End Function

    Public Event ExplorerHistoryChanged As EventHandler(Of EventArgs)
    Friend Sub OnExplorerHistoryChanged(ByVal e As EventArgs)
        RaiseEvent ExplorerHistoryChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Search-result views are skipped by their path text. With history A, B, C and B reported
    ''' again, B is removed and reinserted, giving B, A, C. The tail beyond 99 items is then
    ''' dropped.
    ''' </summary>
    Private Sub ExplorerWatcherForm_PathChanged(ByVal sender As Object, ByVal e As PathChangedEventArgs)
        If e.Item.Path = "検索結果" Then
            Return
        End If
        If e.Item.Path.IndexOf("検索場所:", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return
        End If
        If e.Item.Path.IndexOf("search-ms:", StringComparison.OrdinalIgnoreCase) >= 0 Then
            Return
        End If

        Dim index As Integer = historyItems.IndexOf(e.Item)
        If index >= 0 Then
            historyItems.RemoveAt(index)
        End If
        historyItems.Insert(0, e.Item)
        RemoveInMaxOverHistoryItems(inMaxItemCount)
        OnExplorerHistoryChanged(EventArgs.Empty)
    End Sub

#Region " IDisposable Support "
    Private Shared _instance As New ExplorerResident
    Private maxItemCount As Integer

    Private watcherForm As ExplorerWatcherForm
    Private setting As Dictionary(Of String, String)

    Private saveHistory As Boolean
    Private historyItems As List(Of ExplorerHistoryItem)
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue is set even when disposing is False, so a later Dispose(True) will not
        ' dispose the watcher.
        If Not Me.disposedValue Then
            If disposing Then
                watcherForm.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 上の Dispose(ByVal disposing As Boolean) にクリーンアップ コードを入れてください。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
