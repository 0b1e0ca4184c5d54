' Shows the Explorer history kept by the ExplorerResident singleton as a grid of clickable
' entries, each with an icon and a name. An entry can be opened by left click or by the context
' menu, and removed through the context menu. Settings decide which path roots are shown and how
' many entries. The layout is built in one of two ways: ActualHeight fills columns top to bottom
' for a given width, and ActualWidth wraps into new columns for a given height. Both write
' historyBounds, which DrawGadget, IsShowSeparator and GetOverHistory then read using the same
' indexes as the resident's history list. Load reads the settings and subscribes to history
' changes; Close unsubscribes.
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices
Imports System.IO
Imports Ralletor.Windows.Forms
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.CompilerServices
Public Class ExplorerHistoryGadget : Inherits OneTouchGadget

#Region "フィールド"

    ''' <summary>
    ''' Chosen once for the whole type, when the class is first used, from the same XP check that
    ''' Image uses.
    ''' </summary>
    Private Shared backImage As Bitmap = If(CommandHelper.IsWindowsXP(), My.Resources.Resources.ExplorerHistoryGadgetXP, My.Resources.Resources.ExplorerHistoryGadget7)

    '現在のバックグランドが表示しているPATHのルート、デフォルトは「全て」
    Private showPathRoot() As String
    '表示アイテムの数
    Private showItemCount As Integer
    ''' <summary>
    ''' Holds one entry for each history index from 0 to ToHistoryIndex, so entry i always describes
    ''' history item i. Filtered-out items get Rectangle.Empty, which no point can ever fall inside.
    ''' Coordinates are relative to the gadget rectangle.
    ''' </summary>
    Private historyBounds As New List(Of Rectangle)
    ''' <summary>
    ''' A cached line colour, valid only for the BackColor1 saved in lastBackColor1;
    ''' SetSeparatorColor refreshes both together.
    ''' </summary>
    Private separatorColor As Color
    Private lastBackColor1 As Color
    ''' <summary>
    ''' The hover index used at the last paint, or -1. MouseMove compares against it to decide
    ''' whether a repaint is needed.
    ''' </summary>
    Private lastOverHistory As Integer
    Private lastMousePosition As Point
    ''' <summary>
    ''' The history index whose tooltip is currently assigned, so the tooltip is only rebuilt when
    ''' the hovered item changes.
    ''' </summary>
    Private toolTipHistory As Integer
    ''' <summary>
    ''' Captured when the context menu opens, so Open and Delete act on the item under the cursor at
    ''' that moment rather than where the cursor is on click.
    ''' </summary>
    Private menuHistory As Integer
#End Region

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf ExplorerHistoryGadget_Load
    End Sub

#Region "Public Override"

    Public Overrides ReadOnly Property GadgetName() As String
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
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Image() As Drawing.Image
        Get
            If CommandHelper.IsWindowsXP() Then
                Return My.Resources.Resources.ExplorerHistoryXP
            Else
                Return My.Resources.Resources.ExplorerHistory7
            End If
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the bounds for this width, then returns the lowest bottom edge in the first column
    ''' plus one for the border. Example: 5 visible items at width 300 give 2 columns of up to 3
    ''' rows. The first column's bottoms are 27, 53 and 79, so the result is 80.
    ''' </summary>
    Public Overrides Function ActualHeight(ByVal gadgetWidth As Integer) As Integer

        SetHBounds(gadgetWidth)
        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim result As Integer = 0

        For i As Integer = 0 To ToHistoryIndex()

            If Not IsShowItem(history(i)) Then Continue For
            Dim ibound As Rectangle = historyBounds(i)
            ' SetHBounds fills the first column before any other, so every first-column item comes
            ' before the first item with a different X.
            If ibound.X = 1 Then
                '一番左側の左上に存在する場合
                result = Math.Max(historyBounds(i).Bottom, result)
            Else
                'すでに一番左側に達しているので、後に出てくる要素は必ず条件を満たせないため抜ける
                Exit For
            End If

        Next

        Return result + 1

    End Function

    ''' <summary>
    ''' Rebuilds the bounds for this height, then returns the right edge of the last visible item
    ''' plus one. When no item is visible, LastShowIndex gives -1 and the width is 0.
    ''' </summary>
    Public Overrides Function ActualWidth(ByVal gadgetHeight As Integer) As Integer

        SetVBounds(gadgetHeight)

        Dim showIndex As Integer = LastShowIndex()

        If showIndex = -1 Then Return 0

        Return historyBounds(showIndex).Right + 1

    End Function

    Public Overrides Sub Close()
        RemoveHandler ExplorerResident.Instance.ExplorerHistoryChanged, AddressOf Explorer_ExplorerHistoryChanged
    End Sub

    Public Overrides ReadOnly Property UseSettingControl As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateSettingControl() As GadgetSettingControl
        Return New ExplorerHistoryGadgetSettingControl()
    End Function

    ''' <summary>
    ''' Reloads first so that the resize that follows lays out using the new filter and item count.
    ''' </summary>
    Public Overrides Sub UpdateSetting()
        LoadSetting()
        SizeChangeGadget()
    End Sub

    ''' <summary>
    ''' Uses the bounds from the most recent ActualHeight or ActualWidth call; this method never
    ''' rebuilds them.
    ''' </summary>
    Public Overrides Sub DrawGadget(ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.Rectangle)

        Dim x As Integer = rect.X
        Dim y As Integer = rect.Y

        GadgetHelper.DrawBackground(g, rect, HostDesign.GadgetBackColor1, HostDesign.GadgetBackColor2, HostDesign.GadgetBorderColor)
        g.DrawImage(backImage, rect.Right - 40, y + 4, 32, 32)

        'historyBoundのクリアは最下部のSetHBoundsで使用しているため行ってはいけない。
        If historyBounds.Count = 0 Then Return

        ' The hover index is recomputed on every paint so the highlight always matches the current
        ' cursor. MouseMove relies on this stored value.
        lastOverHistory = GetOverHistory()
        If lastBackColor1 <> HostDesign.BackColor1 Then SetSeparatorColor()

        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim lastIndex As Integer = ToHistoryIndex()

        For i As Integer = 0 To lastIndex
            Dim hi As ExplorerHistoryItem = history(i)
            If Not IsShowItem(hi) Then Continue For
            Dim ibound As Rectangle = historyBounds(i)

            If i = lastOverHistory Then
                'マウスオーバー中のアイテム
                GadgetHelper.DrawButton(g, New Rectangle(x + ibound.X, y + ibound.Y, ibound.Width, ibound.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
            End If

            Dim img As Bitmap = Nothing
            ' Real directories get their icon from the path. Anything else is resolved to a PIDL,
            ' which this code releases itself, except when it equals the desktop item's Pidl.
            If Directory.Exists(hi.Path) Then
                'Directoryの場合は直接画像を取得する
                img = NativeMethodManaged.GetSmallIconBitmap(hi.Path)
            Else
                'Directoryではない場合(特殊フォルダ)の場合、Pidlから取得する場合は自力でPidlの解放を行う
                Dim pidl As IntPtr = ExplorerHelper.GetPidl(hi.Path)
                img = NativeMethodManaged.GetSmallIconBitmap(pidl)
                If pidl <> IntPtr.Zero AndAlso ShellItem.GetDeskTop.Pidl <> pidl Then
                    Marshal.FreeCoTaskMem(pidl)
                End If
            End If

            If img IsNot Nothing Then
                ' The icon is 16x16, 4 px from the left and vertically centred: with a 26 px row,
                ' the top offset is 13 - 8 = 5.
                g.DrawImage(img, x + ibound.X + 4, y + ibound.Y + ((ibound.Height \ 2) - 8), 16, 16)
                img.Dispose()
            End If
            ' The text area starts after the icon, 24 px in. With width - 26 and height - 8, a 142
            ' px column leaves 116 x 18 for the name, which is cut with an ellipsis on a single
            ' line.
            Dim ibounds As New Rectangle(x + ibound.X + 24, y + ibound.Y + 5, ibound.Width - 26, ibound.Height - 8)
            Using sf As New StringFormat()
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.LineAlignment = StringAlignment.Center
                sf.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoWrap
                Dim fontColor As SolidBrush = If(i = lastOverHistory, HostDesign.KeyHoverForeBrush, HostDesign.GadgetForeBrush)
                g.DrawString(hi.Name, Me.Font, fontColor, ibounds, sf)
            End Using

            ' A line is drawn under an item only when a later visible item shares its column and
            ' the item itself is not hovered. The last item in each column and the highlighted
            ' button therefore have no line.
            If IsShowSeparator(i, lastIndex) Then
                Using p As New Pen(separatorColor)
                    g.DrawLine(p, x + ibound.X + 6, y + ibound.Bottom, x + ibound.Right - 7, y + ibound.Bottom)
                End Using
            End If

        Next

    End Sub

#End Region

#Region "Private Method"

    ''' <summary>
    ''' Scans the visible items after index, up to toIndex, and stops at the first one with the same
    ''' X, meaning the same column.
    ''' </summary>
    Private Function IsShowSeparator(ByVal index As Integer, ByVal toIndex As Integer) As Boolean

        If index = lastOverHistory Then Return False

        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim ibound As Rectangle = historyBounds(index)

        For i As Integer = index + 1 To toIndex
            If Not IsShowItem(history(i)) Then Continue For
            Dim inext As Rectangle = historyBounds(i)
            If ibound.X = inext.X Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' ShowPathRoot is a comma-separated list of roots; without it, every item is shown.
    ''' ShowItemCount is read with Integer.Parse, which throws on text that is not a number; without
    ''' it, the count is 10.
    ''' </summary>
    Private Sub LoadSetting()

        If Setting.ContainsKey(ExplorerHistoryGadgetSettingKey.ShowPathRoot) Then
            showPathRoot = Setting(ExplorerHistoryGadgetSettingKey.ShowPathRoot).Split(","c)
        Else
            showPathRoot = New String() {"全て"}
        End If

        If Setting.ContainsKey(ExplorerHistoryGadgetSettingKey.ShowItemCount) Then
            showItemCount = Integer.Parse(Setting(ExplorerHistoryGadgetSettingKey.ShowItemCount))
        Else
            showItemCount = 10
        End If

    End Sub

    ''' <summary>
    ''' Matches an item's root exactly against the configured list, e.g. "C:\Users" gives "C:\".
    ''' Paths starting with ":" or "{", paths with an empty root and paths that GetPathRoot rejects
    ''' all count as the special-folder root.
    ''' </summary>
    Private Function IsShowItem(ByVal history As ExplorerHistoryItem) As Boolean

        If showPathRoot.Contains("全て") Then Return True

        Dim pathRoot As String = String.Empty
        If history.Path.StartsWith(":") _
            OrElse history.Path.StartsWith("{") Then
            pathRoot = "特殊フォルダ"
        Else
            Try
                pathRoot = System.IO.Path.GetPathRoot(history.Path)
                If pathRoot = String.Empty Then pathRoot = "特殊フォルダ"
            Catch ex As Exception
                pathRoot = "特殊フォルダ"
            End Try
        End If

        Return showPathRoot.Contains(pathRoot)

    End Function

    ''' <summary>
    ''' Returns the history index at which the visible count reaches showItemCount, or the last
    ''' index when fewer items qualify; an empty history gives -1. Example: with a count of 2 and
    ''' items [shown, hidden, shown, shown], the result is 2.
    ''' </summary>
    Private Function ToHistoryIndex() As Integer

        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim toIndex As Integer = -1
        Dim count As Integer = 0

        For i As Integer = 0 To history.Count - 1
            toIndex = i
            If IsShowItem(history(i)) Then count += 1
            If count = Me.showItemCount Then Exit For
        Next

        Return toIndex


    End Function

    ''' <summary>
    ''' Walks back from ToHistoryIndex to find the last item that passes the filter.
    ''' </summary>
    Private Function LastShowIndex() As Integer

        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim toIndex As Integer = ToHistoryIndex()

        For i As Integer = toIndex To 0 Step -1
            If IsShowItem(history(i)) Then Return i
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Two pixels are taken off for the borders. Rows per column are ceil(visible / columns), and
    ''' items fill each column before moving right. Example: 5 items at width 300 give 298 px, 2
    ''' columns of 149 px and 3 rows. The items land at (1,1), (1,27), (1,53), (150,1) and (150,27).
    ''' </summary>
    Private Sub SetHBounds(ByVal gadgetWidth As Integer)

        gadgetWidth -= 2

        Dim x As Integer = 1
        Dim y As Integer = 1

        historyBounds.Clear()
        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim toIndex As Integer = ToHistoryIndex()
        Dim useCount As Integer = GetShowItemCount()

        Dim COLUMN_COUNT As Integer = GetColumnCount(gadgetWidth, useCount)
        Dim COLUMN_WIDTH As Integer = 0
        COLUMN_WIDTH = gadgetWidth \ COLUMN_COUNT
        Dim ROW_HEIGHT As Integer = 26

        ' When nothing is visible, GetColumnCount returns 1, so the division is safe and ROW_COUNT
        ' is 0.
        Dim ROW_COUNT As Integer = CInt(Math.Ceiling(useCount / COLUMN_COUNT))
        Dim printCount As Integer = 0

        For i As Integer = 0 To toIndex
            If Not IsShowItem(history(i)) Then
                historyBounds.Add(Rectangle.Empty)
                Continue For
            End If

            If printCount >= ROW_COUNT Then
                '次の列に移動
                x += COLUMN_WIDTH
                y = 1
                printCount = 0
            End If
            printCount += 1
            historyBounds.Add(New Rectangle(x, y, COLUMN_WIDTH, ROW_HEIGHT))
            y += ROW_HEIGHT
        Next

    End Sub

    Private Function GetShowItemCount() As Integer

        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim toIndex As Integer = ToHistoryIndex()
        Dim showCount As Integer = 0

        For i As Integer = 0 To toIndex
            Dim item As ExplorerHistoryItem = history(i)
            If IsShowItem(item) Then showCount += 1
        Next

        Return showCount

    End Function

    ''' <summary>
    ''' Allows as many columns as fit at 142 px each, with at least one. It then picks the fewest
    ''' columns that still hold every item at the row count of that maximum. Example: 4 items with
    ''' room for 3 columns give 2 rows, so 2 columns are enough.
    ''' </summary>
    Private Function GetColumnCount(ByVal gadgetWidth As Integer, ByVal count As Integer) As Integer

        Dim MIN_COLUMN_WIDTH As Integer = 142
        Dim MAX_COLUMN As Integer = gadgetWidth \ MIN_COLUMN_WIDTH

        If MAX_COLUMN = 0 Then MAX_COLUMN = 1

        Dim MAX_ROW As Integer = CInt(Math.Ceiling(count / MAX_COLUMN))
        Dim COLUMN_COUNT As Integer = MAX_COLUMN

        For j As Integer = 1 To MAX_COLUMN
            If MAX_ROW * j >= count Then
                COLUMN_COUNT = j
                Exit For
            End If
        Next

        Return COLUMN_COUNT

    End Function

    ''' <summary>
    ''' Columns are a fixed 142 px wide. A new column starts when the next row would end below
    ''' height - 1. Example: at height 80, rows start at 1, 27 and 53, where 53 + 26 = 79 still
    ''' fits, and the fourth item moves to x = 143.
    ''' </summary>
    Private Sub SetVBounds(ByVal gadgetHeight As Integer)

        gadgetHeight -= 1

        Dim COLUMN_WIDTH As Integer = 142
        Dim ROW_HEIGHT As Integer
        Dim x As Integer = 1
        Dim y As Integer = 1

        historyBounds.Clear()
        Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
        Dim toIndex As Integer = ToHistoryIndex()

        For i As Integer = 0 To toIndex
            If Not IsShowItem(history(i)) Then
                historyBounds.Add(Rectangle.Empty)
                Continue For
            End If

            ROW_HEIGHT = 26

            ' Without this branch, a gadget shorter than one row would move every item to a new
            ' column.
            If gadgetHeight < ROW_HEIGHT AndAlso y = 1 Then
                '単独のアイテムの高さがGadgetよりも大きい場合は仕方が無いので表示する
            ElseIf gadgetHeight < y + ROW_HEIGHT Then
                '次のアイテムは収まらないため、次の列に移動
                x += COLUMN_WIDTH
                y = 1
            End If

            historyBounds.Add(New Rectangle(x, y, COLUMN_WIDTH, ROW_HEIGHT))
            y += ROW_HEIGHT
        Next

    End Sub

    ''' <summary>
    ''' Returns -1 when the cursor is over some other window. While the context menu is showing, the
    ''' menu covers the gadget, so the hit test still runs against the item underneath.
    ''' </summary>
    Private Function GetOverHistory() As Integer

        Dim overControl As IntPtr = NativeMethod.WindowFromPoint(MousePosition)

        If overControl <> IntPtr.Zero AndAlso overControl <> Me.btnGadget.Handle AndAlso Not GadgetContextMenu.Visible Then
            Return -1
        End If

        Dim p As Point = Me.btnGadget.PointToClient(MousePosition)
        For i As Integer = 0 To ToHistoryIndex()
            If historyBounds(i).Contains(p) Then Return i
        Next

        Return -1

    End Function

    Private Sub SetSeparatorColor()

        ' The threshold is half of the maximum channel sum of 765. A light background gets a
        ' translucent black line; a dark background gets a translucent white one.
        If CInt(HostDesign.BackColor1.R) + CInt(HostDesign.BackColor1.G) + CInt(HostDesign.BackColor1.B) > 381 Then
            separatorColor = Color.FromArgb(64, 0, 0, 0)
        Else
            separatorColor = Color.FromArgb(64, 255, 255, 255)
        End If
        lastBackColor1 = HostDesign.BackColor1

    End Sub

#End Region

#Region "イベント"

    Private Sub btnGadget_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnGadget.MouseEnter

        MouseEnterGadget()

    End Sub

    Private Sub btnGadget_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnGadget.MouseLeave

        ' The leave position is stored so that a MouseMove reported at the same point afterwards
        ' is ignored by the check below.
        lastMousePosition = Me.btnGadget.PointToClient(MousePosition)
        MouseLeaveGadget()

    End Sub

    Private Sub btnGadget_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles btnGadget.MouseMove

        If lastMousePosition = e.Location Then Return

        lastMousePosition = e.Location

        Dim hIndex As Integer = GetOverHistory()

        ' Repaints only when the hovered item differs from the one last painted; DrawGadget then
        ' stores the new index.
        If hIndex <> lastOverHistory Then RenderGadget()

        If hIndex = toolTipHistory Then Return

        tipGadget.RemoveAll()
        tipGadget.Hide(Me.btnGadget)
        If hIndex <> -1 Then
            Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
            Dim tooltip As String = history(hIndex).ToolTip
            tipGadget.SetToolTip(Me.btnGadget, tooltip)
        End If

        toolTipHistory = hIndex

    End Sub

    Private Sub btnGadget_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles btnGadget.MouseUp

        If e.Button = MouseButtons.Left Then

            Dim hIndex As Integer = GetOverHistory()
            If hIndex = -1 Then Return

            Try
                Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
                ' Path is handed to the shell as it is. Any failure, such as a folder that no
                ' longer exists, appears as a warning balloon instead of propagating.
                Process.Start(history(hIndex).Path)
            Catch ex As Exception
                BalloonTip.Show(5000, "コマンドの実行を完了できませんでした。", ex.Message, ToolTipIcon.Warning)
            End Try

        End If

    End Sub

    Private Sub GadgetContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
    Handles GadgetContextMenu.Opening

        menuHistory = GetOverHistory()
        ' Open, Delete and their separators are hidden when the menu was not opened over an item,
        ' leaving Settings visible.
        Dim visible As Boolean = menuHistory <> -1
        開くToolStripMenuItem.Visible = visible
        ToolStripSeparator1.Visible = visible
        削除ToolStripMenuItem.Visible = visible
        ToolStripSeparator2.Visible = visible

        GadgetHelper.AllowScreenArea(GadgetContextMenu)

    End Sub

    Private Sub 開くToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles 開くToolStripMenuItem.Click

        Try
            Dim history As List(Of ExplorerHistoryItem) = ExplorerResident.Instance.GetAllHistoryItems
            Process.Start(history(menuHistory).Path)
        Catch ex As Exception
            BalloonTip.Show(5000, "コマンドの実行を完了できませんでした。", ex.Message, ToolTipIcon.Warning)
        End Try

    End Sub

    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles 削除ToolStripMenuItem.Click

        ' Removes the item directly from the resident's shared list by its full-list index, then
        ' raises the change event so every subscriber, including this gadget, resizes.
        ExplorerResident.Instance.GetAllHistoryItems.RemoveAt(menuHistory)
        ExplorerResident.Instance.OnExplorerHistoryChanged(EventArgs.Empty)

    End Sub

    Private Sub 設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles 設定ToolStripMenuItem.Click

        Me.ShowSettingGadget(Nothing)

    End Sub

    ''' <summary>
    ''' Reads the settings and follows the resident's history; Close detaches it again.
    ''' </summary>
    Private Sub ExplorerHistoryGadget_Load(ByVal sender As Object, ByVal e As System.EventArgs)

        LoadSetting()
        AddHandler ExplorerResident.Instance.ExplorerHistoryChanged, AddressOf Explorer_ExplorerHistoryChanged

    End Sub

    Private Sub Explorer_ExplorerHistoryChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Resizes rather than only repainting, because the number of items, and so the layout, may
        ' have changed.
        SizeChangeGadget()

    End Sub

#End Region

End Class
