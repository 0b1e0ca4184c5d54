' Offers recent explorer folders held by ExplorerResident as a drop-down menu and opens the one
' chosen. CreateMenu builds one item per history entry, stores its path in Tag, and wires each
' item to MenuItem_Click, which raises OnMenuSelected with the clicked item. Execute opens
' whatever path arrives under ParameterKeys.MenuTag. The built items are kept in menuItems so
' DeleteMenu can detach the same handlers, which means CreateMenu must run before DeleteMenu.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO

Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class ExplorerHistory
    Inherits CommandBase

#Region "メンバー"
    Private Shared ReadOnly commandImage As Bitmap = If( _
        CommandHelper.IsWindowsXP(), My.Resources.ExplorerHistoryXP, My.Resources.ExplorerHistory7)

    ''' <summary>
    ''' Access-key letters; only the first 26 history entries get one.
    ''' </summary>
    Private Shared ReadOnly mnemonics As String() = { _
        "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", _
        "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
    ''' <summary>
    ''' Set by CreateMenu and read by DeleteMenu; it stays Nothing until the first CreateMenu call.
    ''' </summary>
    Private menuItems As ToolStripItem()
#End Region

#Region "プロパティ"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "エクスプローラーの履歴"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "履歴からエクスプローラーを表示します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "エクスプローラー"
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return ExplorerHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Select Case True
                Case CommandHelper.IsWindowsXP()
                    Return 7
                Case Else
                    Return 8
            End Select
        End Get
    End Property
#End Region

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' パスの取得
        If Not param.ContainsKey(ParameterKeys.MenuTag) Then
            ' With no MenuTag there is nothing to open, but the executed notification is still
            ' raised.
            OnExecuted(ExecutedEventArgs.Empty)
            Exit Sub
        End If

        Dim path As String = param.Item(ParameterKeys.MenuTag)

        ' The path goes straight to Process.Start with no ActivateBlock, so folder and non-folder
        ' entries alike open through the shell.
        System.Diagnostics.Process.Start(path)

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

#Region "メニュー"
    Public Overrides ReadOnly Property UseMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Windows.Forms.ToolStripItem()
        ' 履歴アイテムの取得
        Dim items As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetMaxHistoryItems()

        ' ニーモニックの作成
        Dim menus As List(Of ToolStripMenuItem) = New List(Of ToolStripMenuItem)()

        ' Counts only the items that received a mnemonic and stops at 26: entry 1 gets "(&A)",
        ' entry 26 gets "(&Z)", and entry 27 and later keep their bare names.
        Dim count As Integer = 0
        For Each item As ExplorerHistoryItem In items
            ' ニーモニックの付与
            Dim text As String = item.Name
            If count < 26 Then
                text += String.Format("(&{0})", mnemonics(count))
                count += 1
            End If

            Dim toolTipText As String = item.ToolTip

            ' Paths that Directory.Exists accepts get a ToolStripDelayImageMenuItem built from the
            ' path; any other path gets its icon now, from a PIDL.
            If Directory.Exists(item.Path) Then
                menus.Add(New ToolStripDelayImageMenuItem(text, item.Path, AddressOf MenuItem_Click) With { _
                    .Tag = item.Path, _
                    .ToolTipText = toolTipText _
                    })
            Else
                ' PIDLの取得
                Dim pidl As IntPtr = ExplorerHelper.GetPidl(item.Path)

                ' The small icon bitmap is made while the PIDL is still held; the PIDL is released
                ' only after this call.
                menus.Add(New ToolStripMenuItem(text, NativeMethodManaged.GetSmallIconBitmap(pidl), AddressOf MenuItem_Click) With { _
                    .Tag = item.Path, _
                    .ToolTipText = toolTipText _
                    })

                ' PIDLの破棄
                If ((pidl <> IntPtr.Zero) AndAlso (ShellItem.GetDeskTop().Pidl <> pidl)) Then
                    ' Freed only when it is non-zero and is not the desktop ShellItem's own PIDL,
                    ' which is left alone.
                    System.Runtime.InteropServices.Marshal.FreeCoTaskMem(pidl)
                End If
            End If
        Next

        ' An empty history still yields one disabled "(なし)" item, so the menu is never blank; that
        ' item has no Click handler.
        If menus.Count = 0 Then
            menus.Add(New ToolStripMenuItem("(なし)") With { _
                .Enabled = False _
                })
        End If

        ' Stored so that DeleteMenu removes exactly the handlers added in this call.
        Me.menuItems = menus.ToArray()
        Return Me.menuItems
    End Function

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' DirectCast holds because every wired item went into a List(Of ToolStripMenuItem) and so
        ' is, or derives from, ToolStripMenuItem.
        OnMenuSelected(New MenuSelectedEventArgs(DirectCast(sender, ToolStripMenuItem)))
    End Sub


    ''' <summary>
    ''' Requires an earlier CreateMenu call: while menuItems is still Nothing, the For Each throws.
    ''' Removing the handler from the disabled placeholder, which never had it, does nothing.
    ''' </summary>
    Public Overrides Sub DeleteMenu(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' イベントハンドラの削除
        For Each menuItem As ToolStripItem In Me.menuItems
            RemoveHandler menuItem.Click, AddressOf MenuItem_Click
        Next
    End Sub
#End Region

End Class
