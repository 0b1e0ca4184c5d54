' Shows the desktop's top-level windows as a grid of buttons inside a one-touch keyboard gadget,
' so a window can be brought forward by a click, by the mouse wheel, or managed from a context
' menu. Load subscribes to the WindowResident list and marking events and runs UpdateSetting,
' which reads the per-screen filters and item cap, builds showWindowList, and asks for a resize.
' The host's ActualHeight or ActualWidth call rebuilds windowBounds, whose index i is the button
' rectangle for showWindowList(i). DrawGadget, the mouse handlers and the context menu all read
' both lists through that shared index, and Close removes the handlers that Load added.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class WindowListGadget
    Inherits OneTouchGadget

    ''' <summary>
    ''' One flag per screen index 0 to 5; UpdateWindowList drops windows on screens whose flag is
    ''' False, and LoadSetting resets any flag without a saved value to True.
    ''' </summary>
    Private showScreen() As Boolean = {True, True, True, True, True, True}
    ''' <summary>
    ''' Upper limit on the number of buttons; it stays 0 until LoadSetting runs, so ToHistoryIndex
    ''' returns -1 and nothing is laid out before then.
    ''' </summary>
    Private showItemCount As Integer
    ''' <summary>
    ''' Button rectangles in btnGadget client coordinates, rebuilt by SetHBounds or SetVBounds;
    ''' entry i belongs to showWindowList(i).
    ''' </summary>
    Private windowBounds As New List(Of Rectangle)
    ''' <summary>
    ''' Filtered window list in WindowResident order; UpdateWindowList replaces the whole list
    ''' instead of editing it.
    ''' </summary>
    Private showWindowList As New List(Of WindowListItem)
    ''' <summary>
    ''' Index of the hovered button at the last draw, or -1; MouseMove compares against it to decide
    ''' whether to repaint.
    ''' </summary>
    Private lastOverWindow As Integer
    ''' <summary>
    ''' Last pointer position seen, in btnGadget client coordinates, used to drop MouseMove events
    ''' that did not move.
    ''' </summary>
    Private lastMousePosition As Point
    ''' <summary>
    ''' Index of the button whose tooltip is currently set, or -1 when none is set.
    ''' </summary>
    Private toolTipWindow As Integer
    ''' <summary>
    ''' Handle captured when the context menu opens, and the target of every window command in that
    ''' menu; it is Zero when the menu opened away from any button.
    ''' </summary>
    Private menuWindow As IntPtr

    Public Sub New()
        InitializeComponent()
        ' Subscribing to WindowResident and loading settings wait for Load, in
        ' WindowListGadget_Load.
        AddHandler Load, AddressOf WindowListGadget_Load
    End Sub

#Region " プロパティ "

    ''' <summary>ガジェット名を取得します。</summary>
    Public Overrides ReadOnly Property GadgetName() As String
        Get
            Return "ウィンドウ リスト"
        End Get
    End Property

    ''' <summary>ガジェットの説明を取得します。</summary>
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "ウィンドウ リストの中からウィンドウをアクティブにします。" & vbCrLf & "マウス ホイールでもウィンドウを切り替えられます。"
        End Get
    End Property

    ''' <summary>カテゴリ名を取得します。</summary>
    Public Overrides ReadOnly Property Category() As String
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>ガジェットのイメージを取得します。</summary>
    Public Overrides ReadOnly Property Image() As System.Drawing.Image
        Get
            Return My.Resources.WindowListGadget
        End Get
    End Property

#End Region

#Region " ガジェット イベント "

    ''' <summary>
    ''' Lays the buttons out in columns for the given width and returns the bottom of the first
    ''' column. Example: 5 windows at width 300 give 2 columns of 150 px and 3 rows, so items 0 to 2
    ''' sit at y 0, 26 and 52, and the result is 78.
    ''' </summary>
    Public Overrides Function ActualHeight(ByVal gadgetWidth As Integer) As Integer
        SetHBounds(gadgetWidth)

        Dim maxHeight As Integer = 0

        For i As Integer = 0 To ToHistoryIndex()
            ' Columns fill top to bottom before moving right, so the first item with a nonzero X
            ' starts column two and the first column's last bottom is the tallest. With no items
            ' the loop does not run and 0 is returned.
            If windowBounds(i).X <> 0 Then Exit For
            maxHeight = Math.Max(windowBounds(i).Bottom, maxHeight)
        Next

        Return maxHeight
    End Function

    Public Overrides Function ActualWidth(ByVal gadgetHeight As Integer) As Integer
        SetVBounds(gadgetHeight)
        ' In the vertical layout columns advance left to right, so the last item's right edge is
        ' the total width. When the list is empty the index is -1 and the width is 0.
        Dim i As Integer = ToHistoryIndex()
        If i = -1 Then Return 0
        Return windowBounds(i).Right
    End Function

    ''' <summary>ガジェットを閉じます。</summary>
    Public Overrides Sub Close()
        ' Detaches from the WindowResident singleton, whose events would otherwise keep calling
        ' into this gadget after it is closed.
        RemoveHandler WindowResident.Instance.WindowListChanged, AddressOf Window_WindowListChanged
        RemoveHandler WindowResident.Instance.WindowMarkingChanged, AddressOf Window_WindowMarkingChanged
    End Sub

    Public Overrides ReadOnly Property UseSettingControl() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>設定コントロール オブジェクトを作成します。</summary>
    Public Overrides Function CreateSettingControl() As GadgetSettingControl
        Return New WindowListGadgetSettingControl()
    End Function

    ''' <summary>設定に変更がかかったとき呼ばれます。</summary>
    Public Overrides Sub UpdateSetting()
        ' Settings must load first because UpdateWindowList filters on showScreen and the layout
        ' caps on showItemCount; SizeChangeGadget runs last, on the rebuilt list.
        LoadSetting()
        UpdateWindowList()
        SizeChangeGadget()
    End Sub

    ''' <summary>ガジェットを描画します。</summary>
    Public Overrides Sub DrawGadget(ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.Rectangle)
        ' The loop below indexes windowBounds and showWindowList together, so the layout must come
        ' from the current list.
        If windowBounds.Count = 0 Then Exit Sub

        ' Refreshed here so MouseMove's comparison uses the index that was actually painted.
        lastOverWindow = GetOverWindow()

        Dim markDiff As Integer
        Dim markOrders As List(Of IntPtr) = WindowResident.Instance.MarkWindowList
        ' When any window is marked, every title moves 3 px right, leaving room for the mark glyph
        ' and its number.
        markDiff = If(markOrders.Count = 0, 0, 3)

        Dim offset As New Point(rect.X, rect.Y)
        For i As Integer = 0 To ToHistoryIndex()
            Dim windowHandle As IntPtr = showWindowList(i).Handle
            Dim window = windowBounds(i)

            ' Hovered buttons use the hover gradient, the active window uses the same colours with
            ' the gradient reversed, and all others use the normal key colours.
            If i = lastOverWindow Then
                GadgetHelper.DrawButton(g, New Rectangle(offset.X + window.X, offset.Y + window.Y, window.Width, window.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
            ElseIf NativeMethodManaged.IsActiveWindow(windowHandle) Then
                GadgetHelper.DrawButton(g, New Rectangle(offset.X + window.X, offset.Y + window.Y, window.Width, window.Height), HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBorderColor)
            Else
                GadgetHelper.DrawButton(g, New Rectangle(offset.X + window.X, offset.Y + window.Y, window.Width, window.Height), HostDesign.KeyBackColor1, HostDesign.KeyBackColor2, HostDesign.KeyBorderColor)
            End If

            Dim icon As Bitmap = showWindowList(i).Bitmap
            If icon IsNot Nothing Then
                ' 16x16 icon inset 4 px; on a 26 px row the top offset is 26 \ 2 - 8 = 5, which
                ' centres it.
                g.DrawImage(icon, offset.X + window.X + 4, offset.Y + window.Y + (window.Height \ 2 - 8), 16, 16)
            End If

            ' FindIndex returns -1 for an unmarked window, so markOrder is 0 then, otherwise the
            ' 1-based position in MarkWindowList.
            Dim markOrder As Integer = markOrders.FindIndex(Function(p) p = windowHandle) + 1
            If markOrder <> 0 Then
                ' The 5x7 mark image sits at x+22, and the order number is drawn just below it at
                ' y+11 in an 8 pt font.
                g.DrawImage(My.Resources.MarkGadget, offset.X + window.X + 22, offset.Y + window.Y + 4, 5, 7)
                Using markFont As New Font(Me.Font.FontFamily, 8, FontStyle.Regular)
                    Dim brush As Brush = If(i = lastOverWindow OrElse NativeMethodManaged.IsActiveWindow(windowHandle), HostDesign.KeyHoverForeBrush, HostDesign.KeyForeBrush)
                    g.DrawString(markOrder.ToString(), markFont, brush, offset.X + window.X + 20, offset.Y + window.Y + 4 + 7)
                End Using
            End If

            ' Text starts after the 24 px icon column plus markDiff, with a 4 px inset at top and
            ' bottom; a 150 px button with no marks leaves 126 px for the title.
            Dim rectWindowText As New Rectangle(offset.X + window.X + 24 + markDiff, offset.Y + window.Y + 4, window.Width - 24 - markDiff, window.Height - 8)
            Using format As New StringFormat()
                format.Trimming = StringTrimming.EllipsisCharacter
                format.LineAlignment = StringAlignment.Center
                format.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit

                Dim brush As Brush = If(i = lastOverWindow OrElse NativeMethodManaged.IsActiveWindow(windowHandle), HostDesign.KeyHoverForeBrush, HostDesign.KeyForeBrush)
                ' The title is read from the window on every paint, so renames show without
                ' rebuilding the list.
                g.DrawString(NativeMethodManaged.GetWindowText(windowHandle), Me.Font, brush, rectWindowText, format)
            End Using
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Keys are the ShowScreen prefix joined with the index 0 to 5; a malformed saved value makes
    ''' Boolean.Parse or Integer.Parse throw.
    ''' </summary>
    Private Sub LoadSetting()
        'Window list gadget
        For i As Integer = 0 To 5
            If Setting.ContainsKey(WindowListGadgetSettingKey.ShowScreen & i.ToString()) Then
                showScreen(i) = Boolean.Parse(Setting.Item(WindowListGadgetSettingKey.ShowScreen & i.ToString()))
            Else
                showScreen(i) = True
            End If
        Next

        If Setting.ContainsKey(WindowListGadgetSettingKey.ShowItemCount) Then
            showItemCount = Integer.Parse(Setting.Item(WindowListGadgetSettingKey.ShowItemCount))
        Else
            showItemCount = 10
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds showWindowList from WindowResident.Instance.WindowList, keeping that list's order,
    ''' passing each Key to IndexOfScreen and using each Value as the window handle.
    ''' </summary>
    Private Sub UpdateWindowList()
        Dim windowList = WindowResident.Instance.WindowList
        Dim temporaryList As New List(Of WindowListItem)

        For Each pair In windowList
            Dim screenNo As Integer = WindowHelper.IndexOfScreen(pair.Key)
            ' Screens outside 0 to 5 are skipped because showScreen has only six entries.
            If screenNo = -1 OrElse 5 < screenNo Then Continue For
            If Not showScreen(screenNo) Then Continue For

            'アイコンを取得
            Dim icon As Bitmap = Nothing

            'アイコンを利用、またはアイコンを取得
            Dim iconDefined As Boolean = False
            ' An icon from the previous list is reused for the same handle, so icons are extracted
            ' only for newly seen windows; a window cached with no icon keeps Nothing.
            For Each window In showWindowList
                If window.Handle = pair.Value Then
                    icon = window.Bitmap
                    iconDefined = True
                End If
            Next

            If Not iconDefined Then
                icon = NativeMethodManaged.GetSmallIconBitmapFromHandle(pair.Value)
            End If

            'リストに追加
            temporaryList.Add(New WindowListItem(pair.Value, icon))
        Next

        ' Windows that left WindowResident's list drop out here.
        showWindowList = temporaryList
    End Sub

    ''' <summary>実際に表示するウィンドウの数を求めます。</summary>
    Private Function ToHistoryIndex() As Integer
        ' Last index to show, never above showItemCount - 1; 15 windows with a cap of 10 give 9,
        ' and an empty list gives -1.
        Return Math.Min(showWindowList.Count, showItemCount) - 1
    End Function

    ''' <summary>指定された幅にウィンドウを収める場合の子ウィンドウの位置を取得します。(複数列)</summary>
    Private Sub SetHBounds(ByVal gadgetWidth As Integer)
        ' Column-major layout: each column takes rowCount items of 26 px before x moves one column
        ' width to the right.
        Dim x As Integer = 0
        Dim y As Integer = 0

        Dim i As Integer = ToHistoryIndex()
        Dim itemCount As Integer = i + 1
        Dim colCount As Integer = GetColumnCount(gadgetWidth, itemCount)

        Dim itemWidth As Integer = 0
        ' Width is split evenly between columns and the remainder is unused; 300 px over 2 columns
        ' gives 150 px each.
        itemWidth = gadgetWidth \ colCount
        Dim itemHeight As Integer = 26

        Dim rowCount As Integer = Convert.ToInt32(Math.Ceiling(itemCount / colCount))
        Dim rowIncrement As Integer = 0

        windowBounds.Clear()
        For j As Integer = 0 To i
            ' Once a column holds rowCount items, the next item starts a new column at the top.
            If rowIncrement >= rowCount Then
                x += itemWidth
                y = 0
                rowIncrement = 0
            End If

            rowIncrement += 1
            windowBounds.Add(New Rectangle(x, y, itemWidth, itemHeight))
            y += itemHeight
        Next
    End Sub

    ''' <summary>
    ''' Starts from as many 142 px columns as fit, at least 1, then takes the smallest column count
    ''' that still holds every item with the same row count. Example: 4 fit and 5 items give
    ''' rowCount 2, and 3 columns (6 &gt;= 5) avoid an empty fourth column.
    ''' </summary>
    Private Function GetColumnCount(ByVal gadgetWidth As Integer, ByVal count As Integer) As Integer
        Dim colCount As Integer = gadgetWidth \ 142
        If colCount = 0 Then colCount = 1

        Dim rowCount As Integer = Convert.ToInt32(Math.Ceiling(count / colCount))

        Dim newColCount As Integer = colCount
        For i As Integer = 1 To colCount
            If rowCount * i >= count Then
                newColCount = i
                Exit For
            End If
        Next

        Return newColCount
    End Function

    Private Sub SetVBounds(ByVal gadgetHeight As Integer)
        ' Vertical layout uses fixed 142 px wide, 24 px high buttons and wraps to a new column
        ' when the next one would pass the gadget height.
        Dim itemWidth As Integer = 142
        Dim x As Integer = 0
        Dim y As Integer = 0

        windowBounds.Clear()

        For i As Integer = 0 To ToHistoryIndex()
            Dim itemHeight As Integer = 24

            ' This guard stops the very first item from wrapping when gadgetHeight is below 24;
            ' column one is still used, and each later item then gets its own column.
            If gadgetHeight >= itemHeight OrElse y <> 0 Then
                If gadgetHeight < y + itemHeight Then
                    x += itemWidth
                    y = 0
                End If
            End If

            windowBounds.Add(New Rectangle(x, y, itemWidth, itemHeight))
            y += itemHeight
        Next
    End Sub

    ''' <summary>指定された座標を含むウィンドウを取得します。</summary>
    Private Function GetOverWindow() As Integer
        ' When another window covers the pointer, nothing counts as hovered. The check is skipped
        ' while the context menu is open, so the menu itself does not clear the hover.
        If Not GadgetContextMenu.Visible Then
            Dim overWindow As IntPtr = NativeMethod.WindowFromPoint(MousePosition)
            If overWindow <> IntPtr.Zero AndAlso overWindow <> btnGadget.Handle AndAlso Not GadgetContextMenu.Visible Then
                Return -1
            End If
        End If

        ' windowBounds is in btnGadget client coordinates, so the screen position is converted
        ' before hit-testing.
        Dim p As Point = btnGadget.PointToClient(MousePosition)
        For i As Integer = 0 To ToHistoryIndex()
            If windowBounds(i).Contains(p) Then
                Return i
            End If
        Next

        Return -1
    End Function

    Private Sub ActiveWindow(ByVal h As IntPtr)
        ' A minimized window is restored before being brought to the foreground.
        If NativeMethodManaged.IsMinimized(h) Then
            'ウィンドウを復元してアクティブにする
            NativeMethod.ShowWindow(h, NativeMethod.SW.RESTORE)
            NativeMethodManaged.SetForegroundWindow(h)
        Else
            NativeMethodManaged.SetForegroundWindow(h)
        End If
    End Sub

#Region " マウス イベント "

    Private Sub btnGadget_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGadget.MouseEnter
        ' Focus is taken only while the host is active; WinForms delivers MouseWheel to the
        ' focused control, so btnGadget needs focus for the wheel handler.
        If IsHostActivated() Then btnGadget.Focus()
        MouseEnterGadget()
    End Sub

    Private Sub btnGadget_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGadget.MouseLeave
        ' Storing the position on leave means a MouseMove reported at the same point after
        ' re-entry is ignored.
        lastMousePosition = btnGadget.PointToClient(MousePosition)
        MouseLeaveGadget()
    End Sub

    Private Sub btnGadget_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseMove
        If lastMousePosition = e.Location Then Exit Sub
        lastMousePosition = e.Location

        'マウス カーソルの下にあるウィンドウを取得
        Dim overWindow As Integer = GetOverWindow()

        ' Repaints only when the hovered button changes; DrawGadget then updates lastOverWindow.
        If overWindow <> lastOverWindow Then
            RenderGadget()
        End If

        ' The tooltip is rebuilt only when the pointer moves onto a different button or off all of
        ' them.
        If overWindow = toolTipWindow Then Exit Sub

        'ツールチップを隠す
        tipGadget.RemoveAll()
        tipGadget.Hide(btnGadget)

        'ツールチップを表示
        If overWindow <> -1 Then
            Dim windowText As String = NativeMethodManaged.GetWindowText(showWindowList(overWindow).Handle)
            tipGadget.SetToolTip(btnGadget, windowText)
        End If

        'ツールチップを表示しているウィンドウを記憶
        toolTipWindow = overWindow
    End Sub

    ''' <summary>
    ''' Activation happens on left-button release; any exception from the native calls is shown as a
    ''' 5-second warning balloon.
    ''' </summary>
    Private Sub btnGadget_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseUp
        If e.Button = MouseButtons.Left Then 'ウィンドウをアクティブにする
            Try

                Dim overWindow As Integer = GetOverWindow()
                If overWindow = -1 Then Exit Sub

                ActiveWindow(showWindowList(overWindow).Handle)
            Catch ex As Exception
                BalloonTip.Show(5000, "ウィンドウをアクティブにできませんでした。", ex.Message & vbCrLf & "ワンタッチ キーボードのフックが有効になっていない可能性があります。", ToolTipIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Wheel up activates the last entry of showWindowList. Wheel down takes the first two windows
    ''' that are not topmost: if the first is not active it is activated, otherwise it is sent to
    ''' the bottom and the second is activated.
    ''' </summary>
    Private Sub btnGadget_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseWheel
        Try

            If e.Delta > 0 Then
                '上 (手前に表示)
                If showWindowList.Count < 2 Then Exit Sub

                'ウィンドウをアクティブにする
                ActiveWindow(showWindowList(showWindowList.Count - 1).Handle)

            ElseIf e.Delta < 0 Then
                '下 (奥に表示)
                If showWindowList.Count < 2 Then Exit Sub

                '上から2番目のウィンドウと最前面のウィンドウを入れ替える
                Dim underWindowHandle As IntPtr = IntPtr.Zero
                Dim topWindowHandle As IntPtr = IntPtr.Zero
                For Each window In showWindowList
                    If NativeMethodManaged.IsTopMost(window.Handle) Then
                        Continue For
                    ElseIf underWindowHandle = IntPtr.Zero Then
                        underWindowHandle = window.Handle
                    Else
                        topWindowHandle = window.Handle
                        Exit For
                    End If
                Next

                ' Fewer than two windows that are not topmost leaves nothing to swap.
                If underWindowHandle = IntPtr.Zero OrElse topWindowHandle = IntPtr.Zero Then Exit Sub

                If underWindowHandle <> IntPtr.Zero AndAlso Not NativeMethodManaged.IsActiveWindow(underWindowHandle) Then
                    ActiveWindow(underWindowHandle)
                    Exit Sub
                End If

                If underWindowHandle = IntPtr.Zero Then Exit Sub

                ' HWND_BOTTOM with NOMOVE and NOSIZE changes only the z-order.
                NativeMethod.SetWindowPos(underWindowHandle, NativeMethod.HWND_BOTTOM, 0, 0, 0, 0, NativeMethod.SWP.NOMOVE Or NativeMethod.SWP.NOSIZE)
                ActiveWindow(topWindowHandle)
            Else
                Exit Sub
            End If

            ' The resident list is refreshed first because UpdateWindowList copies from it; a zero
            ' delta already exited, so this runs only after a switch.
            WindowResident.Instance.UpdateWindowList()
            UpdateWindowList()
            tipGadget.RemoveAll()
            tipGadget.Hide(btnGadget)
            ' Resetting to -1 makes the next MouseMove set the tooltip again for whatever button
            ' is under the pointer.
            toolTipWindow = -1
        Catch ex As Exception
            BalloonTip.Show(5000, "ウィンドウをアクティブにできませんでした。", ex.Message & vbCrLf & "ワンタッチ キーボードのフックが有効になっていない可能性があります。", ToolTipIcon.Warning)
        End Try
    End Sub

#End Region

#Region " GadgetContextMenu イベント "

    ''' <summary>
    ''' Captures the hovered window for the menu commands and cancels the menu when that handle is
    ''' no longer a window; with no button under the pointer, only the items not hidden here stay
    ''' visible.
    ''' </summary>
    Private Sub GadgetContextMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GadgetContextMenu.Opening
        'マウス カーソルの下にウィンドウが存在する場合それを取得
        Dim overWindow As Integer = GetOverWindow()
        menuWindow = If(overWindow = -1, IntPtr.Zero, showWindowList(overWindow).Handle)

        'ウィンドウが存在したが、それがウィンドウであることを確認できなかった場合
        If menuWindow <> IntPtr.Zero AndAlso NativeMethod.IsWindow(menuWindow) = 0 Then
            e.Cancel = True
            Exit Sub
        End If

        'ウィンドウが存在しない場合は表示しない
        Dim menuVisible As Boolean = If(menuWindow = IntPtr.Zero, False, True)
        アクティブToolStripMenuItem.Visible = menuVisible
        最小化ToolStripMenuItem.Visible = menuVisible
        最大化ToolStripMenuItem.Visible = menuVisible
        常に手前に表示するToolStripMenuItem.Visible = menuVisible
        次のモニターに移動ToolStripMenuItem.Visible = False
        前のモニターに移動ToolStripMenuItem.Visible = False
        ToolStripSeparator1.Visible = menuVisible
        閉じるToolStripMenuItem.Visible = menuVisible
        ToolStripSeparator2.Visible = menuVisible

        If menuVisible Then
            'コマンドの有効状態を設定する
            最小化ToolStripMenuItem.Enabled = NativeMethodManaged.CanMinimize(menuWindow)
            ' Minimize is enabled only when the window allows it and is not already minimized;
            ' Maximize follows the same rule below.
            If 最小化ToolStripMenuItem.Enabled Then
                最小化ToolStripMenuItem.Enabled = Not NativeMethodManaged.IsMinimized(menuWindow)
            End If

            最大化ToolStripMenuItem.Enabled = NativeMethodManaged.CanMaximize(menuWindow)
            If 最大化ToolStripMenuItem.Enabled Then
                最大化ToolStripMenuItem.Enabled = Not NativeMethodManaged.IsMaximized(menuWindow)
            End If

            常に手前に表示するToolStripMenuItem.Checked = NativeMethodManaged.IsTopMost(menuWindow)

            'モニターが複数存在する場合のみ表示
            次のモニターに移動ToolStripMenuItem.Visible = Screen.AllScreens.Count >= 2
            前のモニターに移動ToolStripMenuItem.Visible = Screen.AllScreens.Count >= 2
        End If

        GadgetHelper.AllowScreenArea(GadgetContextMenu)
    End Sub

    Private Sub アクティブToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アクティブToolStripMenuItem.Click
        ActiveWindow(menuWindow)
    End Sub

    ''' <summary>
    ''' When the window is neither maximized nor minimized, its current bounds are stored in its
    ''' WindowInfo, unless IsModifiedBounds returns True for them; the window is then minimized.
    ''' </summary>
    Private Sub 最小化ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最小化ToolStripMenuItem.Click
        If Not NativeMethodManaged.IsMaximized(menuWindow) AndAlso Not NativeMethodManaged.IsMinimized(menuWindow) Then
            Dim info As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(menuWindow)
            Dim windowRect As Rectangle = NativeMethodManaged.GetWindowBounds(menuWindow)
            If Not info.IsModifiedBounds(windowRect) Then info.Bounds = windowRect
        End If
        NativeMethod.ShowWindow(menuWindow, NativeMethod.SW.MINIMIZE)
    End Sub

    Private Sub 最大化ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最大化ToolStripMenuItem.Click
        If Not NativeMethodManaged.IsMaximized(menuWindow) AndAlso Not NativeMethodManaged.IsMinimized(menuWindow) Then
            Dim info As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(menuWindow)
            Dim windowRect As Rectangle = NativeMethodManaged.GetWindowBounds(menuWindow)
            If Not info.IsModifiedBounds(windowRect) Then info.Bounds = windowRect
        End If
        NativeMethod.ShowWindow(menuWindow, NativeMethod.SW.MAXIMIZE)
    End Sub

    ''' <summary>
    ''' Toggles the topmost state, and the check mark is refreshed on the next Opening.
    ''' </summary>
    Private Sub 常に手前に表示するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 常に手前に表示するToolStripMenuItem.Click
        If NativeMethodManaged.IsTopMost(menuWindow) Then
            NativeMethodManaged.SetTopMost(menuWindow, False)
        Else
            NativeMethodManaged.SetTopMost(menuWindow, True)
        End If
    End Sub

    Private Sub 次のモニターに移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 次のモニターに移動ToolStripMenuItem.Click
        Dim currentScreen As Screen = Screen.FromHandle(menuWindow)
        Dim nextScreen As Screen = WindowHelper.NextScreen(currentScreen)
        ' Nothing is moved when NextScreen returns the window's current screen.
        If currentScreen Is nextScreen Then Exit Sub
        WindowHelper.MoveWindowToScreen(menuWindow, currentScreen, nextScreen)
    End Sub

    Private Sub 前のモニターに移動ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前のモニターに移動ToolStripMenuItem.Click
        Dim currentScreen As Screen = Screen.FromHandle(menuWindow)
        Dim prevScreen As Screen = WindowHelper.PrevScreen(currentScreen)
        If currentScreen Is prevScreen Then Exit Sub
        WindowHelper.MoveWindowToScreen(menuWindow, currentScreen, prevScreen)
    End Sub

    Private Sub 閉じるToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 閉じるToolStripMenuItem.Click
        ' WM_CLOSE is posted, not sent, so this returns at once and the window itself decides
        ' whether to close.
        NativeMethod.PostMessage(menuWindow, NativeMethod.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ToolStripMenuItem.Click
        ShowSettingGadget(Nothing)
    End Sub

#End Region

#Region " Window イベント "

    ''' <summary>設定を読み込み、ウィンドウ リストとマークの変更を受け取ります。</summary>
    Private Sub WindowListGadget_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Handlers attach before UpdateSetting so list changes raised during or after the first
        ' load are received; Close removes them.
        AddHandler WindowResident.Instance.WindowListChanged, AddressOf Window_WindowListChanged
        AddHandler WindowResident.Instance.WindowMarkingChanged, AddressOf Window_WindowMarkingChanged
        UpdateSetting()
    End Sub

    ''' <summary>ウィンドウ リストが変更されたイベントを処理します。</summary>
    Private Sub Window_WindowListChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A list change needs a rebuild and a resize, while a marking change below only resizes,
        ' since the list is unchanged.
        UpdateWindowList()
        SizeChangeGadget()
    End Sub

    ''' <summary>マーキングが変更されたイベントを処理します。</summary>
    Private Sub Window_WindowMarkingChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        SizeChangeGadget()
    End Sub

#End Region

#Region " WindowListItem 構造体 "

    ''' <summary>
    ''' One displayed window: its handle and the cached small icon, which UpdateWindowList reuses
    ''' across rebuilds.
    ''' </summary>
    Private Structure WindowListItem
        Public Handle As IntPtr
        Public Bitmap As Bitmap

        Public Sub New(ByVal windowHandle As IntPtr, ByVal iconBitmap As Bitmap)
            Me.Handle = windowHandle
            Me.Bitmap = iconBitmap
        End Sub
    End Structure

#End Region

End Class
