' Shows the newest clipboard history entries held by ClipboardResident as a grid of clickable
' cells, and pastes the cell the user clicks. Layout runs before drawing: ActualHeight lays cells
' out for a fixed width through SetHBounds, and ActualWidth lays them out for a fixed height
' through SetVBounds. Both fill historyBounds, indexed by history position up to ToHistoryIndex,
' which DrawGadget, hit testing and separators all read with the same index. The settings read by
' LoadSetting decide which item types are visible, how many appear and how many lines each shows,
' and so set both the filtering and the cell heights. Pointer moves track the hovered index for
' highlighting and tooltips, a left click runs ClipboardHistoryPaste, and the context menu acts on
' the index captured when it opened. Load subscribes to ClipboardChanged, which clears the tooltip
' and asks the host to resize, and Close unsubscribes.
Imports System.ComponentModel
Imports Ralletor.Drawing
Imports Ralletor.Text
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Partial Public Class ClipboardHistoryGadget
    Inherits Ralletor.OneTouchKeyboard.Plugin.OneTouchGadget

    Public Sub New()
        InitializeComponent()
        AddHandler Me.Load, AddressOf ClipboardHistoryGadget_Load
    End Sub

    ''' <summary>
    ''' One shared bitmap for all instances, drawn as a 32x32 icon near the top-right corner of the
    ''' background.
    ''' </summary>
    Private Shared backImage As Bitmap = My.Resources.ClipboardHistoryGadget

    Public Overrides ReadOnly Property GadgetName() As String
        Get
            Return "クリップボードの履歴"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボードの履歴から貼り付けます。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return String.Empty
        End Get
    End Property
    Public Overrides ReadOnly Property Image() As System.Drawing.Image
        Get
            Return My.Resources.ClipboardHistoryPaste
        End Get
    End Property

    ''' <summary>
    ''' Filled by LoadSetting. When a key is missing the defaults are: text and file items shown, 10
    ''' visible items, and at most 2 lines per item.
    ''' </summary>
    Private showTextItem As Boolean
    Private showFileItem As Boolean
    Private showItemCount As Integer
    Private showLines As Integer

    ''' <summary>
    ''' Rebuilds the layout for the given width, then returns the lowest cell bottom plus one pixel.
    ''' SetHBounds must run first because the loop reads the historyBounds it produces.
    ''' </summary>
    Public Overrides Function ActualHeight(gadgetWidth As Integer) As Integer
        SetHBounds(gadgetWidth)
        Dim height As Integer = 0

        Dim clipItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        For i As Integer = 0 To Me.ToHistoryIndex
            Dim clipItem As IClipboardItem = clipItems(i)

            If IsShowItem(clipItem) = False Then
                Continue For
            End If

            ' Columns stack independently, so the height is set by whichever column reaches
            ' lowest, not by the last item.
            height = Math.Max(Me.historyBounds(i).Bottom, height)
        Next

        Return height + 1
    End Function
    ''' <summary>
    ''' Columns are filled left to right, so the last visible item lies in the rightmost column and
    ''' its right edge gives the width. With no visible item the width is 0.
    ''' </summary>
    Public Overrides Function ActualWidth(gadgetHeight As Integer) As Integer
        SetVBounds(gadgetHeight)
        Dim lastIndex As Integer = Me.LastShowIndex()

        If lastIndex = -1 Then
            Return 0
        End If

        Return Me.historyBounds(lastIndex).Right + 1
    End Function

    ''' <summary>
    ''' Removes the handler added on Load, so later history changes no longer resize or touch this
    ''' gadget.
    ''' </summary>
    Public Overrides Sub Close()
        RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
    End Sub
    Public Overrides ReadOnly Property UseSettingControl() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function CreateSettingControl() As GadgetSettingControl
        Return New ClipboardHistoryGadgetSettingControl
    End Function
    ''' <summary>
    ''' Rereads the settings and asks the host to resize, which runs the layout again with the new
    ''' filters and limits.
    ''' </summary>
    Public Overrides Sub UpdateSetting()
        LoadSetting()
        SizeChangeGadget()
    End Sub

    ''' <summary>
    ''' One entry per history index from 0 to ToHistoryIndex, with Rectangle.Empty for hidden items
    ''' so indexes line up with the resident's list. Coordinates are relative to the gadget: drawing
    ''' offsets them by rect.X/Y, and hit testing compares them with button client coordinates.
    ''' </summary>
    Private historyBounds As New List(Of Rectangle)
    ''' <summary>
    ''' Cached separator colour, recalculated only when the host's BackColor1 no longer matches
    ''' lastBackColor1.
    ''' </summary>
    Private separatorColor As Color
    Private lastBackColor1 As Color

    ''' <summary>
    ''' Draws the background and icon, then for each visible item up to ToHistoryIndex draws an
    ''' optional hover button, the item icon, the truncated text and an optional separator.
    ''' </summary>
    Public Overrides Sub DrawGadget(g As System.Drawing.Graphics, rect As System.Drawing.Rectangle)
        Dim gx As Integer = rect.X
        Dim gy As Integer = rect.Y
        GadgetHelper.DrawBackground(g, rect, Me.HostDesign.GadgetBackColor1, Me.HostDesign.GadgetBackColor2, Me.HostDesign.GadgetBorderColor)
        g.DrawImage(ClipboardHistoryGadget.backImage, rect.Right - 40, gy + 4, 32, 32)

        ' Until a layout pass has run, only the background and icon are drawn.
        If Me.historyBounds.Count = 0 Then
            Return
        End If

        ' The hover index is refreshed on every paint, so the highlight follows the pointer even
        ' when a repaint comes from elsewhere.
        Me.lastOverHistory = GetOverHistory()

        If lastBackColor1 <> Me.HostDesign.BackColor1 Then
            SetSeparatorColor()
        End If

        Dim clipItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        ' Splitting uses CRLF only. For example, "a\r\nb\r\nc" with showLines = 2 becomes
        ' "a\r\nb".
        Dim lines() As String = New String() {vbCrLf}
        Dim historyIndex As Integer = ToHistoryIndex()
        For i As Integer = 0 To historyIndex
            ' If history has grown since the last layout, the bounds list is shorter than the
            ' index, so drawing stops instead of reading past it.
            If Me.historyBounds.Count <= i Then
                Return
            End If

            Dim sb As System.Text.StringBuilder = Nothing

            Dim clipItem As IClipboardItem = clipItems(i)

            If IsShowItem(clipItem) = False Then
                Continue For
            End If

            If clipItem.ItemType = ClipboardHelper.TextItemType Then
                Dim clipTextItem As ClipboardTextItem = clipItem
                Dim text As String = clipTextItem.OriginalValue.Text
                Dim values() As String = text.Split(lines, StringSplitOptions.None)

                Dim length As Integer = Math.Min(values.Length, Me.showLines)

                sb = New System.Text.StringBuilder
                ' Lines are joined with CRLF. Together with NoWrap and LineLimit below, each kept
                ' line renders on its own row and long lines end in an ellipsis.
                For j As Integer = 1 To length
                    If j > 1 Then
                        sb.Append(vbCrLf)
                    End If

                    sb.Append(values(j - 1))
                Next
            ElseIf clipItem.ItemType = ClipboardHelper.FileItemType Then
                Dim clipFileItem As ClipboardFileItem = clipItem
                Dim filePaths As New List(Of String)
                For Each curString As String In clipFileItem.OriginalValue
                    filePaths.Add(curString)
                Next
                Dim length As Integer = Math.Min(filePaths.Count, Me.showLines)

                sb = New System.Text.StringBuilder
                For j As Integer = 1 To length
                    If j > 1 Then
                        sb.Append(vbCrLf)
                    End If

                    ' Only file names are shown, with directories dropped. The full paths appear
                    ' in the tooltip.
                    sb.Append(Path.GetFileName(filePaths(j - 1)))
                Next
            End If

            Dim rrect As Rectangle = Me.historyBounds(i)

            ' The hovered cell gets a button background and the hover text brush, and
            ' IsShowSeparator leaves its separator out.
            If i = Me.lastOverHistory Then
                GadgetHelper.DrawButton(g, New Rectangle(gx + rrect.X, gy + rrect.Y, rrect.Width, rrect.Height), Me.HostDesign.KeyHoverBackColor1, Me.HostDesign.KeyHoverBackColor2, Me.HostDesign.KeyHoverBorderColor)
            End If

            ' Centres the 16x16 icon vertically. For a 26-pixel cell the offset is 26 \ 2 - 8 = 5.
            g.DrawImage(clipItem.Image, gx + rrect.X + 4, gy + rrect.Y + (rrect.Height \ 2 - 8), 16, 16)

            ' The text starts 24 pixels in, just past the icon column, and keeps a 2-pixel right
            ' margin.
            Dim drawRect As New Rectangle(gx + rrect.X + 24, gy + rrect.Y + 5, rrect.Width - 24 - 2, rrect.Height - 8)
            Using sf As New StringFormat
                sf.Trimming = StringTrimming.EllipsisCharacter
                sf.LineAlignment = StringAlignment.Center
                sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit

                Dim brush As Brush = If(i = Me.lastOverHistory, Me.HostDesign.KeyHoverForeBrush, Me.HostDesign.GadgetForeBrush)
                g.DrawString(sb.ToString, Me.Font, brush, drawRect, sf)
            End Using

            If IsShowSeparator(i, historyIndex) Then
                Using pen As New Pen(Me.separatorColor)
                    g.DrawLine(pen, gx + rrect.X + 6, gy + rrect.Bottom, gx + rrect.Right - 7, gy + rrect.Bottom)
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when a later visible item up to toIndex has the same X, meaning it sits
    ''' below in the same column. For example, the last cell of each column gets no line. The
    ''' hovered cell also gets none.
    ''' </summary>
    Private Function IsShowSeparator(index As Integer, toIndex As Integer) As Boolean
        If index = lastOverHistory Then
            Return False
        End If

        Dim curPosition As Rectangle = historyBounds(index)
        Dim clipItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        For i As Integer = index + 1 To toIndex
            Dim itm As IClipboardItem = clipItems(i)
            If Me.IsShowItem(itm) = False Then
                Continue For
            End If

            Dim nextPosition As Rectangle = historyBounds(i)

            If curPosition.X = nextPosition.X Then
                Return True
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' A missing key falls back to its default. A stored value that Boolean.Parse or Integer.Parse
    ''' cannot read raises that parse exception.
    ''' </summary>
    Private Sub LoadSetting()
        If Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowTextItem) Then
            Me.showTextItem = Boolean.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowTextItem))
        Else
            Me.showTextItem = True
        End If
        If Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowFileItem) Then
            Me.showFileItem = Boolean.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowFileItem))
        Else
            Me.showFileItem = True
        End If
        If Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowItemCount) Then
            Me.showItemCount = Integer.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowItemCount))
        Else
            Me.showItemCount = 10
        End If
        If Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowLines) Then
            Me.showLines = Integer.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowLines))
        Else
            Me.showLines = 2
        End If
    End Sub
    ''' <summary>
    ''' Returns the history index at which the showItemCount-th visible item is reached, so hidden
    ''' items before it are included in the range. If fewer items are visible it returns the last
    ''' index, and -1 for an empty history. Example: with items text, file, text, files hidden and a
    ''' count of 2, the result is 2.
    ''' </summary>
    Private Function ToHistoryIndex() As Integer
        Dim itms As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        Dim index As Integer = -1
        Dim count As Integer = 0
        For i As Integer = 0 To itms.Count - 1
            index = i
            If IsShowItem(itms(i)) Then
                count += 1
            End If
            If count = Me.showItemCount Then
                Exit For
            End If
        Next

        Return index
    End Function
    ''' <summary>
    ''' Walks back from ToHistoryIndex to the last visible item. Returns -1 when none is visible.
    ''' </summary>
    Private Function LastShowIndex() As Integer
        Dim itms As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems

        For i As Integer = Me.ToHistoryIndex To 0 Step -1
            If IsShowItem(itms(i)) Then
                Return i
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Lays out cells for a fixed width, column by column: down a column until rowCount cells are
    ''' placed, then on to the next. Example: width 300 becomes 298. With 5 visible items,
    ''' GetColumnCount gives 2 columns, so each column is 149 wide, rowCount is 3, and the columns
    ''' hold 3 and 2 cells.
    ''' </summary>
    Private Sub SetHBounds(gadgetWidth As Integer)
        gadgetWidth -= 2
        Dim verticalValue As Integer = 1
        Dim lastLocationY As Integer = 1

        Me.historyBounds.Clear()

        Dim clipItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems
        Dim historyIndex As Integer = ToHistoryIndex()
        Dim showItems As Integer = 0
        For i As Integer = 0 To historyIndex
            Dim clipItem As IClipboardItem = clipItems(i)
            If IsShowItem(clipItem) = False Then
                Continue For
            End If

            showItems += 1
        Next

        ' GetColumnCount never returns 0 (count 0 gives 1), so the divisions below are safe even
        ' with nothing visible.
        Dim columnCount As Integer = Me.GetColumnCount(gadgetWidth, showItems)
        Dim hWidth As Integer = 0
        hWidth = gadgetWidth \ columnCount
        Dim rowCount As Integer = Math.Ceiling(showItems / columnCount)
        Dim rowIndex As Integer = 0

        Dim lines() As String = New String() {vbCrLf}
        For i As Integer = 0 To historyIndex
            Dim clipItem As IClipboardItem = clipItems(i)

            If IsShowItem(clipItem) = False Then
                Me.historyBounds.Add(Rectangle.Empty)
                Continue For
            End If

            Dim itemLinesCount As Integer = 0
            If clipItem.ItemType = ClipboardHelper.NoneItemType Then
                itemLinesCount = 1
            ElseIf clipItem.ItemType = ClipboardHelper.TextItemType Then
                Dim clipTextItem As ClipboardTextItem = clipItem
                Dim text As String = clipTextItem.OriginalValue.Text
                Dim values() As String = text.Split(lines, StringSplitOptions.None)

                itemLinesCount = Math.Min(values.Length, Me.showLines)
            ElseIf clipItem.ItemType = ClipboardHelper.FileItemType Then
                Dim clipFileItem As ClipboardFileItem = clipItem
                itemLinesCount = Math.Min(clipFileItem.OriginalValue.Count, Me.showLines)
            End If

            ' One line uses 24 pixels. Two or more lines use 16 + 11 per line, so 2 lines give 38.
            ' Then 2 pixels are added for every cell, giving 26 and 40.
            Dim hHeight As Integer = 24
            If itemLinesCount >= 2 Then
                hHeight = 16 + 11 * itemLinesCount
            End If

            hHeight += 2

            ' When a column holds rowCount cells, the next cell starts at the top of a new column
            ' hWidth to the right.
            If rowIndex >= rowCount Then
                verticalValue += hWidth
                lastLocationY = 1
                rowIndex = 0
            End If

            rowIndex += 1

            Me.historyBounds.Add(New Rectangle(verticalValue, lastLocationY, hWidth, hHeight))

            lastLocationY += hHeight
        Next
    End Sub
    ''' <summary>
    ''' At most one 142-pixel column fits per 142 pixels of width, and there is always at least one.
    ''' It returns the fewest columns that, with ceil(count / maxColumn) rows, still hold count
    ''' items. Example: width 298 with 2 items gives maxColumn 2 and 1 row per column, so 2 columns.
    ''' With 1 item it gives 1.
    ''' </summary>
    Private Function GetColumnCount(gadgetWidth As Integer, count As Integer) As Integer
        Dim maxColumn As Integer = gadgetWidth \ 142
        If maxColumn = 0 Then
            maxColumn = 1
        End If
        Dim columnCount As Integer = Math.Ceiling(count / maxColumn)
        Dim ret As Integer = maxColumn
        For i As Integer = 1 To maxColumn
            If columnCount * i >= count Then
                ret = i
                Exit For
            End If
        Next

        Return ret
    End Function
    ''' <summary>
    ''' Lays out 142-wide cells for a fixed height. Each column is filled top to bottom, and a new
    ''' column starts when the next cell would pass the height. Example: usable height 99 and three
    ''' 40-pixel cells place cells at y 1 and 41, then the third at x 143, y 1.
    ''' </summary>
    Private Sub SetVBounds(gadgetHeight As Integer)
        gadgetHeight -= 1
        Dim hWidth As Integer = 142

        Dim verticalValue As Integer = 1
        Dim lastLocationY As Integer = 1
        Dim hHeight As Integer = 0

        Me.historyBounds.Clear()
        Dim clipItems As List(Of IClipboardItem) = ClipboardResident.Instance.GetAllHistoryItems
        Dim lines() As String = New String() {vbCrLf}
        For i As Integer = 0 To ToHistoryIndex()
            Dim clipItem As IClipboardItem = clipItems(i)
            If IsShowItem(clipItem) = False Then
                Me.historyBounds.Add(Rectangle.Empty)
                Continue For
            End If

            If clipItem.ItemType = ClipboardHelper.NoneItemType Then
                hHeight = 1
            ElseIf clipItem.ItemType = ClipboardHelper.TextItemType Then
                Dim clipTextItem As ClipboardTextItem = clipItem
                Dim text As String = clipTextItem.OriginalValue.Text
                Dim values() As String = text.Split(lines, StringSplitOptions.None)
                hHeight = Math.Min(values.Length, Me.showLines)
            ElseIf clipItem.ItemType = ClipboardHelper.FileItemType Then
                Dim clipFileItem As ClipboardFileItem = clipItem
                hHeight = Math.Min(clipFileItem.OriginalValue.Count, Me.showLines)
            End If

            Dim gadgetHstHeight As Integer = 24
            If hHeight >= 2 Then
                gadgetHstHeight = 16 + 11 * hHeight

                ' Extra pixels are added for tall cells. For 10 lines: 16 + 110 = 126, plus 2,
                ' plus 1, gives 129, and 131 after the final 2.
                If hHeight = 8 Then
                    gadgetHstHeight += 1
                End If
                If hHeight >= 9 Then
                    gadgetHstHeight += 2
                End If
                If hHeight = 10 Then
                    gadgetHstHeight += 1
                End If
            End If
            gadgetHstHeight += 2

            ' No new column is started for a cell taller than the whole gadget that is already at
            ' the top of a column, so such a cell takes the current column instead of leaving an
            ' empty one.
            If gadgetHeight >= gadgetHstHeight OrElse lastLocationY <> 1 Then
                If gadgetHeight < lastLocationY + gadgetHstHeight Then
                    verticalValue += hWidth
                    lastLocationY = 1
                End If
            End If

            Me.historyBounds.Add(New Rectangle(verticalValue, lastLocationY, hWidth, gadgetHstHeight))

            lastLocationY += gadgetHstHeight
        Next
    End Sub
    ''' <summary>
    ''' Only text and file items can be visible, each governed by its setting. Any other type is
    ''' always hidden.
    ''' </summary>
    Private Function IsShowItem(clipItem As IClipboardItem) As Boolean
        Select Case clipItem.ItemType
            Case ClipboardHelper.TextItemType
                Return Me.showTextItem
            Case ClipboardHelper.FileItemType
                Return Me.showFileItem
        End Select

        Return False
    End Function

    Private lastOverHistory As Integer
    ''' <summary>
    ''' Returns -1 when some other window is under the pointer, unless the context menu is visible.
    ''' Otherwise it tests the pointer, in button client coordinates, against each cell. Hidden
    ''' cells are empty rectangles and never match.
    ''' </summary>
    Private Function GetOverHistory() As Integer
        Dim foreHwnd As IntPtr = NativeMethod.WindowFromPoint(Control.MousePosition)
        If foreHwnd <> IntPtr.Zero AndAlso foreHwnd <> btnGadget.Handle AndAlso Me.GadgetContextMenu.Visible = False Then
            Return -1
        End If
        Dim pos As Point = btnGadget.PointToClient(Control.MousePosition)

        For i As Integer = 0 To ToHistoryIndex()
            If historyBounds(i).Contains(pos) Then
                Return i
            End If
        Next

        Return -1
    End Function
    ''' <summary>
    ''' Starts from the item's CreateText. Text items use the helper's tooltip, and file items use
    ''' their own tooltip text.
    ''' </summary>
    Private Function CreateToolTipText(index As Integer) As String
        Dim clipItem As IClipboardItem = ClipboardResident.Instance.GetAllHistoryItems()(index)

        Dim ret As String = clipItem.CreateText()

        If clipItem.ItemType = ClipboardHelper.TextItemType Then
            ret = ClipboardGadgetHelper.CreateTextItemToolTip(clipItem)
        ElseIf clipItem.ItemType = ClipboardHelper.FileItemType Then
            ret = clipItem.CreateToolTipText
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Remembers the last foreground window other than the host. Clicks pass this handle to
    ''' ExecuteCommand alongside the host handle.
    ''' </summary>
    Private Sub SetForeHandle()
        Dim foreHandle As IntPtr = NativeMethodManaged.GetForegroundWindow
        If foreHandle <> Me.GetHostHandle Then
            Me.foreHandle = foreHandle
        End If
    End Sub
    Private foreHandle As IntPtr
    ''' <summary>
    ''' Compares the RGB sum with 381, about half of 765, to choose a translucent line with alpha
    ''' 64. White (765) gets a dark line, and a grey of (100,100,100), summing to 300, gets a light
    ''' one.
    ''' </summary>
    Private Sub SetSeparatorColor()
        Dim avg As Integer = CInt(Me.HostDesign.BackColor1.R) + CInt(Me.HostDesign.BackColor1.G) + CInt(Me.HostDesign.BackColor1.B)
        If avg > 381 Then
            Me.separatorColor = Color.FromArgb(64, 0, 0, 0)
        Else
            Me.separatorColor = Color.FromArgb(64, 255, 255, 255)
        End If

        Me.lastBackColor1 = Me.HostDesign.BackColor1
    End Sub

    ''' <summary>
    ''' Captures the foreground window as the pointer arrives, before the host can become
    ''' foreground.
    ''' </summary>
    Private Sub btnGadget_MouseEnter(sender As Object, e As System.EventArgs) Handles btnGadget.MouseEnter
        SetForeHandle()
        MouseEnterGadget()
    End Sub
    Private Sub btnGadget_MouseLeave(sender As Object, e As System.EventArgs) Handles btnGadget.MouseLeave
        ' Stores the exit point, so a MouseMove reported at that same point is ignored.
        Me.lastMousePosition = Me.btnGadget.PointToClient(Control.MousePosition)
        MouseLeaveGadget()
    End Sub
    Private lastMousePosition As Point
    Private Sub btnGadget_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseMove
        ' MouseMove can be raised without the pointer moving, so a repeated position returns
        ' early.
        If lastMousePosition = e.Location Then
            Return
        End If
        lastMousePosition = e.Location

        Dim overHistory As Integer = GetOverHistory()
        ' A redraw is requested only when the hovered cell changes.
        If overHistory <> Me.lastOverHistory Then
            SetForeHandle()
            RenderGadget()
        End If

        ' The tooltip is rebuilt only when the hovered index differs from the one it shows. Moving
        ' off all cells (-1) clears it.
        If Me.toolTipHistory = overHistory Then Return

        Me.tipSlotGadget.RemoveAll()
        Me.tipSlotGadget.Hide(Me.btnGadget)

        If overHistory <> -1 Then
            Dim toolTipText As String = CreateToolTipText(overHistory)
            Me.tipSlotGadget.SetToolTip(Me.btnGadget, toolTipText)
        End If

        Me.toolTipHistory = overHistory
    End Sub
    ''' <summary>
    ''' A left click on a cell pastes it. The history index goes to ClipboardHistoryPaste as a
    ''' string under MenuTag.
    ''' </summary>
    Private Sub btnGadget_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            Dim overHistory As Integer = GetOverHistory()
            If overHistory = -1 Then
                Return
            End If

            Dim cmd As CommandBase = New ClipboardHistoryPaste
            Dim dic As New Dictionary(Of String, String)
            dic.Add(ParameterKeys.MenuTag, overHistory.ToString)
            ClipboardGadgetHelper.ExecuteCommand(cmd, dic, foreHandle, GetHostHandle())
        End If
    End Sub
    ''' <summary>
    ''' Captures the index when the menu opens, so the item commands act on that entry even after
    ''' the pointer moves. Opening away from a cell hides the item commands and leaves only
    ''' 設定ToolStripMenuItem.
    ''' </summary>
    Private Sub GadgetContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GadgetContextMenu.Opening
        Me.menuHistory = GetOverHistory()

        Dim visible As Boolean = (Me.menuHistory <> -1)

        Me.実行ToolStripMenuItem.Visible = visible
        Me.ToolStripSeparator1.Visible = visible
        Me.クリップボードに設定ToolStripMenuItem.Visible = visible
        Me.削除ToolStripMenuItem.Visible = visible
        Me.ToolStripSeparator2.Visible = visible

        GadgetHelper.AllowScreenArea(Me.GadgetContextMenu)
    End Sub

    Private menuHistory As Integer
    Private Sub 実行ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 実行ToolStripMenuItem.Click
        Dim clipItem As IClipboardItem = ClipboardResident.Instance.GetAllHistoryItems()(Me.menuHistory)
        ClipboardGadgetHelper.StartClipboard(clipItem)
    End Sub

    Private Sub クリップボードに設定ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles クリップボードに設定ToolStripMenuItem.Click
        Dim clipItem As IClipboardItem = ClipboardResident.Instance.GetAllHistoryItems()(Me.menuHistory)
        ClipboardGadgetHelper.SetClipboard(clipItem)
    End Sub

    ''' <summary>
    ''' Removes the entry, then raises ClipboardChanged with a none item so listeners refresh. This
    ''' gadget responds by resetting its tooltip and resizing.
    ''' </summary>
    Private Sub 削除ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        ClipboardResident.Instance.GetAllHistoryItems.RemoveAt(Me.menuHistory)
        ClipboardResident.Instance.OnClipboardChanged(New ClipboardEventArgs(New ClipboardNoneItem))
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles 設定ToolStripMenuItem.Click
        ShowSettingGadget(Nothing)
    End Sub

    ''' <summary>
    ''' Reads the settings and follows the resident's history; Close detaches it again.
    ''' </summary>
    Private Sub ClipboardHistoryGadget_Load(sender As Object, e As System.EventArgs)
        LoadSetting()
        AddHandler ClipboardResident.Instance.ClipboardChanged, AddressOf Clipboard_ClipboardChanged
    End Sub

    ''' <summary>
    ''' History indexes may now point to different items, so the tooltip state is reset and the next
    ''' MouseMove rebuilds it.
    ''' </summary>
    Private Sub Clipboard_ClipboardChanged(sender As Object, e As ClipboardEventArgs)
        Me.toolTipHistory = -1
        Me.tipSlotGadget.RemoveAll()
        Me.tipSlotGadget.Hide(Me.btnGadget)
        SizeChangeGadget()
    End Sub
    ''' <summary>
    ''' The history index whose tooltip is currently set, or -1 for none.
    ''' </summary>
    Private toolTipHistory As Integer
End Class
