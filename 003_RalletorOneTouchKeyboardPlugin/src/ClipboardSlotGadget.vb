' Shows ten numbered clipboard slots from ClipboardResident.Instance.SlotItems, hides the slots
' turned off in the settings, and lets the user paste from a slot or copy into it with one click.
' The host first calls ActualHeight or ActualWidth, and these fill slotBounds. DrawGadget and
' GetOverSlot both read slotBounds, so a layout pass has to run before drawing or hit-testing
' gives meaningful results. The pointer position becomes a SlotData: the slot number, and whether
' the pointer is over the paste area or over the 24-pixel copy button on the right. That value
' drives the hover drawing, the tooltips and the command run on a left click. A change to any slot
' makes the gadget ask for a new size, because slot heights depend on content.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports Ralletor.Runtime.InteropServices

Public Class ClipboardSlotGadget
    Inherits OneTouchGadget

    ''' <summary>
    ''' Shared by all instances and drawn as a 32x32 icon near the top-right corner of the gadget.
    ''' </summary>
    Private Shared backImage As Bitmap = My.Resources.ClipboardSlotGadget
    ''' <summary>
    ''' Indexed by slot number. Each image is both the whole-slot icon of an empty slot and the
    ''' copy-button icon of a filled slot under the pointer.
    ''' </summary>
    Private Shared slotCopyImages() As Bitmap = New Bitmap() {My.Resources.ClipboardSlot0Copy, _
                                                              My.Resources.ClipboardSlot1Copy, _
                                                              My.Resources.ClipboardSlot2Copy, _
                                                              My.Resources.ClipboardSlot3Copy, _
                                                              My.Resources.ClipboardSlot4Copy, _
                                                              My.Resources.ClipboardSlot5Copy, _
                                                              My.Resources.ClipboardSlot6Copy, _
                                                              My.Resources.ClipboardSlot7Copy, _
                                                              My.Resources.ClipboardSlot8Copy, _
                                                              My.Resources.ClipboardSlot9Copy}
    ''' <summary>
    ''' One flag per slot number, 0 to 9. LoadSetting overwrites it, and both layout methods and
    ''' every drawing loop skip slots set to False.
    ''' </summary>
    Private showSlot() As Boolean = New Boolean(9) {True, True, True, True, True, True, True, True, True, True}
    ''' <summary>
    ''' Maximum number of preview lines per slot. It stays 0 until LoadSetting runs, which defaults
    ''' it to 2. GetSlotHeight and DrawGadget both use it, so a slot's height matches the lines
    ''' drawn in it.
    ''' </summary>
    Private showLines As Integer
    ''' <summary>
    ''' Slot rectangles measured from the gadget's top-left corner, rebuilt by SetHSlotBounds or
    ''' SetVSlotBounds. Hidden slots hold Rectangle.Empty, whose Contains is always False, so
    ''' GetOverSlot never hits them.
    ''' </summary>
    Private slotBounds() As Rectangle = New Rectangle(9) _
        {Rectangle.Empty, Rectangle.Empty, Rectangle.Empty, Rectangle.Empty, Rectangle.Empty, _
         Rectangle.Empty, Rectangle.Empty, Rectangle.Empty, Rectangle.Empty, Rectangle.Empty}
    Private separatorColor As Color
    ''' <summary>
    ''' Holds the BackColor1 that separatorColor was last computed from, so DrawGadget recomputes
    ''' the color only when the host's background changes.
    ''' </summary>
    Private lastBackColor1 As Color
    ''' <summary>
    ''' Last foreground window seen that is not the host window. Commands run on a click are sent to
    ''' this window.
    ''' </summary>
    Private foreHandle As IntPtr
    ''' <summary>
    ''' Hover state taken at the start of the last DrawGadget call. It decides which slot gets
    ''' button highlights and which slot gets no separator.
    ''' </summary>
    Private lastOverSlot As SlotData
    ''' <summary>
    ''' Lets MouseMove ignore events that report the same position again.
    ''' </summary>
    Private lastMousePosition As Point
    ''' <summary>
    ''' The hover state the current tooltip text was built for. The tooltip is rebuilt only when the
    ''' hover state moves away from it.
    ''' </summary>
    Private toolTipSlot As SlotData
    ''' <summary>
    ''' Slot captured when the context menu opens, so the menu items still act on it after the
    ''' pointer moves onto the menu.
    ''' </summary>
    Private menuSlot As SlotData

    ''' <summary>
    ''' One dictionary shared by every instance and passed to each command this gadget executes.
    ''' </summary>
    Private Shared tempParam As New Dictionary(Of String, String)

    Public Sub New()
        InitializeComponent()
        ' The handler is attached at Load rather than here, and the slot-changed subscription made
        ' there is removed again in Close.
        AddHandler Me.Load, AddressOf ClipboardSlotGadget_Load
    End Sub

#Region "プロパティ"
    Public Overrides ReadOnly Property GadgetName() As String
        Get
            Return "クリップボード スロット"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "クリップボード スロットの内容を貼り付けます。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Overrides ReadOnly Property Image() As Image
        Get
            Return My.Resources.ClipboardSlot0Paste
        End Get
    End Property

    ''' <summary>
    ''' Lays out the slots for the given width, then returns the lowest visible slot bottom plus 1
    ''' for the bottom border. Example: one column with two one-line slots of 26 pixels each spans y
    ''' 1 to 53, so the result is 54. With no visible slots the result is 1. As a side effect this
    ''' replaces slotBounds, which the next draw then uses.
    ''' </summary>
    Public Overrides Function ActualHeight(ByVal gadgetWidth As Integer) As Integer
        SetHSlotBounds(gadgetWidth)
        Dim gadgetHeight As Integer = 0
        For i As Integer = 0 To 9
            If showSlot(i) = False Then
                Continue For
            End If
            gadgetHeight = Math.Max(slotBounds(i).Bottom, gadgetHeight)
        Next
        Return gadgetHeight + 1
    End Function

    ''' <summary>
    ''' Lays out the slots for the given height. SetVSlotBounds fills columns in slot order, so the
    ''' last visible slot always sits in the rightmost column and its right edge plus 1 is the
    ''' width. Example: height 100 with ten one-line slots puts three slots per column, and slot 9
    ''' alone in the fourth column at x 427, so the result is 570. With no visible slots the result
    ''' is 0.
    ''' </summary>
    Public Overrides Function ActualWidth(ByVal gadgetHeight As Integer) As Integer
        SetVSlotBounds(gadgetHeight)
        Dim index As Integer = LastShowSlotNo()
        If index = -1 Then
            Return 0
        End If

        Dim gadgetWidth As Integer = slotBounds(index).Right + 1
        Return gadgetWidth
    End Function

    Public Overrides Sub Close()
        ' Undoes the AddHandler from Load. Without it the resident singleton would keep calling
        ' this gadget after it is closed.
        RemoveHandler ClipboardResident.Instance.ClipboardSlotChanged, AddressOf Clipboard_ClipboardSlotChanged
    End Sub

    Public Overrides ReadOnly Property UseSettingControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateSettingControl() As GadgetSettingControl
        Return New ClipboardSlotGadgetSettingControl
    End Function

    Public Overrides Sub UpdateSetting()
        LoadSetting()

        ' Visibility or line-count changes alter the layout, so the gadget asks for a new size
        ' instead of only repainting.
        SizeChangeGadget()
    End Sub

    Public Overrides Sub DrawGadget(ByVal g As System.Drawing.Graphics, _
                                    ByVal rect As Rectangle)
        ' Hover state is refreshed first, so the highlight and the separator logic below match the
        ' pointer at the moment of drawing.
        lastOverSlot = GetOverSlot()

        If lastBackColor1 <> HostDesign.BackColor1 Then
            SetSeparatorColor()
        End If

        Dim x As Integer = rect.X
        Dim y As Integer = rect.Y

        GadgetHelper.DrawBackground(g, rect, HostDesign.GadgetBackColor1, HostDesign.GadgetBackColor2, HostDesign.GadgetBorderColor)

        g.DrawImage(backImage, rect.Right - 40, y + 4, 32, 32)

        ' Text is split on CRLF only, the same separator GetSlotHeight uses, so the line count
        ' drawn matches the height reserved.
        Dim slotText() As String = New String() {vbCrLf}
        For i As Integer = 0 To 9
            If showSlot(i) = False Then
                Continue For
            End If

            Dim strText As StringBuilder = Nothing

            Dim slotBound As Rectangle = slotBounds(i)
            Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(i)

            ' An empty slot is one copy button as a whole: highlighted when under the pointer,
            ' with its 16x16 icon centered by subtracting 8 from half the width and half the
            ' height.
            If item.ItemType = ClipboardHelper.NoneItemType Then
                If i = lastOverSlot.SlotNo Then
                    GadgetHelper.DrawButton(g, New Rectangle(x + slotBound.X, y + slotBound.Y, slotBound.Width, slotBound.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
                End If

                g.DrawImage(slotCopyImages(i), x + slotBound.X + (slotBound.Width \ 2 - 8), y + slotBound.Y + (slotBound.Height \ 2 - 8), 16, 16)
            ElseIf item.ItemType = ClipboardHelper.TextItemType Then
                Dim textItem As ClipboardTextItem = CType(item, ClipboardTextItem)
                Dim value As String = textItem.OriginalValue.Text
                ' Only the first showLines lines are kept and joined with CRLF. Example: with
                ' showLines 2, "a", "b" and "c" on three lines give "a" and "b" on two lines.
                Dim lines() As String = value.Split(slotText, StringSplitOptions.None)
                Dim count As Integer = Math.Min(lines.Length, showLines)
                strText = New StringBuilder
                For j As Integer = 1 To count
                    If j > 1 Then
                        strText.Append(vbCrLf)
                    End If
                    strText.Append(lines(j - 1))
                Next
            ElseIf item.ItemType = ClipboardHelper.FileItemType Then
                Dim fileItem As ClipboardFileItem = CType(item, ClipboardFileItem)
                Dim filePaths As New List(Of String)
                ' Only file names are shown, without their folders, one per line, up to showLines
                ' names.
                For Each file As String In fileItem.OriginalValue
                    filePaths.Add(file)
                Next
                Dim count As Integer = Math.Min(filePaths.Count, showLines)
                strText = New StringBuilder
                For j As Integer = 1 To count
                    If j > 1 Then
                        strText.Append(vbCrLf)
                    End If
                    strText.Append(Path.GetFileName(filePaths(j - 1)))
                Next
            End If

            ' Item types other than text and file leave strText as Nothing, so such a slot draws
            ' only its separator.
            If strText IsNot Nothing Then
                ' A filled slot under the pointer is split into a paste area and a copy button in
                ' its right 24 pixels. The part under the pointer gets the hover colors and the
                ' other part gets the normal key colors.
                If i = lastOverSlot.SlotNo Then
                    If lastOverSlot.OverPaste = True Then
                        GadgetHelper.DrawButton(g, New Rectangle(x + slotBound.X, y + slotBound.Y, slotBound.Width - 24, slotBound.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
                        GadgetHelper.DrawButton(g, New Rectangle(x + slotBound.Right - 24, y + slotBound.Y, 24, slotBound.Height), HostDesign.KeyBackColor1, HostDesign.KeyBackColor2, HostDesign.KeyBorderColor)
                    Else
                        GadgetHelper.DrawButton(g, New Rectangle(x + slotBound.X, y + slotBound.Y, slotBound.Width - 24, slotBound.Height), HostDesign.KeyBackColor1, HostDesign.KeyBackColor2, HostDesign.KeyBorderColor)
                        GadgetHelper.DrawButton(g, New Rectangle(x + slotBound.Right - 24, y + slotBound.Y, 24, slotBound.Height), HostDesign.KeyHoverBackColor1, HostDesign.KeyHoverBackColor2, HostDesign.KeyHoverBorderColor)
                    End If

                    g.DrawImage(slotCopyImages(i), x + slotBound.Right - 20, y + slotBound.Y + (slotBound.Height \ 2 - 8), 16, 16)
                End If

                g.DrawImage(item.Image, x + slotBound.X + 4, y + slotBound.Y + (slotBound.Height \ 2 - 8), 16, 16)

                ' Text starts 24 pixels in, after the item icon. With a 142-pixel slot it is 114
                ' pixels wide normally and 94 pixels wide while hovered, when the copy button
                ' takes 24 more.
                Dim textBound As Rectangle
                If i = lastOverSlot.SlotNo Then
                    textBound = New Rectangle(x + slotBound.X + 24, y + slotBound.Y + 5, slotBound.Width - 24 - 24, slotBound.Height - 8)
                Else
                    textBound = New Rectangle(x + slotBound.X + 24, y + slotBound.Y + 5, slotBound.Width - 28, slotBound.Height - 8)
                End If

                Using sf As New StringFormat
                    sf.Trimming = StringTrimming.EllipsisCharacter
                    sf.LineAlignment = StringAlignment.Center
                    ' NoWrap keeps each CRLF line on a single row cut off with an ellipsis, and
                    ' LineLimit stops a row that only partly fits from being drawn.
                    sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit

                    Dim brush As SolidBrush = Nothing
                    ' The paste-area hover colors apply to the text only when the pointer is over
                    ' the paste area, not over the copy button.
                    If i = lastOverSlot.SlotNo AndAlso lastOverSlot.OverPaste = True Then
                        brush = HostDesign.KeyHoverForeBrush
                    Else
                        brush = HostDesign.GadgetForeBrush
                    End If

                    g.DrawString(strText.ToString, Me.Font, brush, textBound, sf)
                End Using
            End If

            ' The line is drawn on the slot's bottom edge, inset 6 pixels at the left and 7 at the
            ' right.
            If IsShowSeparator(i) Then
                Using p As New Pen(separatorColor)
                    g.DrawLine(p, x + slotBound.X + 6, y + slotBound.Bottom, x + slotBound.Right - 7, y + slotBound.Bottom)
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True only when some later visible slot starts at the same X. Because both layouts
    ''' fill each column top to bottom, that slot is below this one, so the last slot of each column
    ''' gets no separator. The slot under the pointer never gets one.
    ''' </summary>
    Private Function IsShowSeparator(ByVal index As Integer) As Boolean
        If index = lastOverSlot.SlotNo Then
            Return False
        End If

        Dim slotBound = slotBounds(index)
        For i As Integer = index + 1 To 9
            If showSlot(i) = False Then
                Continue For
            End If

            Dim slotBound2 = slotBounds(i)
            If slotBound.X = slotBound2.X Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Keys are ShowSlot followed by the slot number, for example ShowSlot plus "3". A missing key
    ''' means the slot is shown, and a missing line count means 2. Stored values must parse as
    ''' Boolean and Integer, or Parse throws.
    ''' </summary>
    Private Sub LoadSetting()
        For i As Integer = 0 To 9
            If Setting.ContainsKey(ClipboardSlotGadgetSettingKey.ShowSlot & i) Then
                showSlot(i) = Boolean.Parse(Setting(ClipboardSlotGadgetSettingKey.ShowSlot & i))
            Else
                showSlot(i) = True
            End If
        Next

        If Setting.ContainsKey(ClipboardSlotGadgetSettingKey.ShowLines) Then
            showLines = Integer.Parse(Setting(ClipboardSlotGadgetSettingKey.ShowLines))
        Else
            showLines = 2
        End If
    End Sub
#End Region

#Region "スロット"
    ''' <summary>
    ''' At most width \ 142 columns, and at least 1. It then returns the fewest columns that still
    ''' hold every slot when each column takes ceiling(count / maximum columns) slots. Example:
    ''' width 600 and 5 slots give a maximum of 4 columns at 2 slots each, and 3 columns already
    ''' hold 6 slots, so the result is 3. A count of 0 gives 1.
    ''' </summary>
    Private Function GetColumnCount(ByVal gadgetWidth As Integer, ByVal count As Integer) As Integer
        Dim columnCount As Integer = gadgetWidth \ 142
        If columnCount = 0 Then
            columnCount = 1
        End If
        Dim columnHeight As Integer = Convert.ToInt32(Math.Ceiling(count / columnCount))
        Dim lastColumnCount As Integer = columnCount
        For i As Integer = 1 To columnCount
            If columnHeight * i >= count Then
                lastColumnCount = i
                Exit For
            End If
        Next

        Return lastColumnCount
    End Function

    ''' <summary>
    ''' Height of a slot as the history gadget sizes its entries: 24 pixels for one line,
    ''' 16 + 11 per line for more, plus 2. An empty slot counts as one line.
    ''' </summary>
    Private Function GetSlotHeight(ByVal slotNo As Integer) As Integer
        Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(slotNo)
        Dim lineCount As Integer = 1
        If item.ItemType = ClipboardHelper.TextItemType Then
            ' Uses the same CRLF split and showLines cap as DrawGadget. Example: a five-line text
            ' with showLines 3 gives 16 + 33 + 2 = 51 pixels, while a one-line item or an empty
            ' slot gives 26.
            lineCount = Math.Min(DirectCast(item, ClipboardTextItem).OriginalValue.Text.Split(New String() {vbCrLf}, StringSplitOptions.None).Length, showLines)
        ElseIf item.ItemType = ClipboardHelper.FileItemType Then
            lineCount = Math.Min(DirectCast(item, ClipboardFileItem).OriginalValue.Count, showLines)
        End If

        Dim height As Integer = 24
        If lineCount >= 2 Then
            height = 16 + 11 * lineCount
        End If
        Return height + 2
    End Function

    ''' <summary>
    ''' For a given width: visible slots fill GetColumnCount columns of equal width top to bottom,
    ''' then left to right, starting 1 pixel in. Hidden slots get Rectangle.Empty.
    ''' </summary>
    Private Sub SetHSlotBounds(ByVal gadgetWidth As Integer)
        ' Removes one pixel of border on each side before the space is divided into columns.
        gadgetWidth -= 2
        Dim count As Integer = 0
        For i As Integer = 0 To 9
            If showSlot(i) Then
                count += 1
            End If
        Next

        Dim columnCount As Integer = GetColumnCount(gadgetWidth, count)
        Dim columnWidth As Integer = gadgetWidth \ columnCount
        ' Every column takes rowCount slots except possibly the last. Example: 5 slots in 3
        ' columns give rowCount 2, so the columns hold 2, 2 and 1 slots. Column heights can still
        ' differ, because slot heights depend on content.
        Dim rowCount As Integer = Convert.ToInt32(Math.Ceiling(count / columnCount))
        Dim x As Integer = 1
        Dim y As Integer = 1
        Dim rowIndex As Integer = 0
        For i As Integer = 0 To 9
            If showSlot(i) = False Then
                slotBounds(i) = Rectangle.Empty
                Continue For
            End If

            If rowIndex >= rowCount Then
                x += columnWidth
                y = 1
                rowIndex = 0
            End If
            rowIndex += 1

            Dim height As Integer = GetSlotHeight(i)
            slotBounds(i) = New Rectangle(x, y, columnWidth, height)
            y += height
        Next
    End Sub

    ''' <summary>
    ''' For a given height: visible slots fill 142-pixel columns top to bottom and start a new column
    ''' when the next slot would pass the bottom. Hidden slots get Rectangle.Empty.
    ''' </summary>
    Private Sub SetVSlotBounds(ByVal gadgetHeight As Integer)
        ' Reserves the bottom border pixel.
        gadgetHeight -= 1
        Dim x As Integer = 1
        Dim y As Integer = 1
        For i As Integer = 0 To 9
            If showSlot(i) = False Then
                slotBounds(i) = Rectangle.Empty
                Continue For
            End If

            Dim height As Integer = GetSlotHeight(i)
            ' The y > 1 test gives every column at least one slot, even a slot taller than the
            ' gadget. Without it such a slot would keep moving to new empty columns.
            If y > 1 AndAlso gadgetHeight < y + height Then
                x += 142
                y = 1
            End If

            slotBounds(i) = New Rectangle(x, y, 142, height)
            y += height
        Next
    End Sub

    ''' <summary>
    ''' Returns -1 when every slot is hidden. ActualWidth relies on that value.
    ''' </summary>
    Private Function LastShowSlotNo() As Integer
        For i As Integer = 9 To 0 Step -1
            If showSlot(i) = True Then
                Return i
            End If
        Next

        Return -1
    End Function

    Private Function GetOverSlot() As SlotData
        ' This local hides the field of the same name; the field is not changed here.
        Dim foreHandle As IntPtr = NativeMethod.WindowFromPoint(Control.MousePosition)
        ' Reports no slot when another window lies under the pointer, except while the context
        ' menu is open. A zero handle falls through to the hit test.
        If foreHandle <> IntPtr.Zero AndAlso foreHandle <> btnGadget.Handle AndAlso GadgetContextMenu.Visible = False Then
            Return SlotData.Empty
        End If

        ' Hit-tests in btnGadget client coordinates, the same origin slotBounds uses. An empty
        ' slot always means copy. A filled slot means paste unless the pointer is within its right
        ' 24 pixels, where the copy button is drawn.
        Dim p As Point = btnGadget.PointToClient(Control.MousePosition)
        For i As Integer = 0 To 9
            If slotBounds(i).Contains(p) Then
                Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(i)
                If item.ItemType = ClipboardHelper.NoneItemType Then
                    Return New SlotData(i, False)
                Else
                    If p.X < slotBounds(i).Right - 24 Then
                        Return New SlotData(i, True)
                    Else
                        Return New SlotData(i, False)
                    End If
                End If
            End If
        Next
        Return SlotData.Empty

    End Function
#End Region

#Region "ToolTip"
    Private Function CreateToolTipCopyText(ByVal slotNo As Integer) As String
        Return String.Concat("クリップ ", slotNo.ToString, " にコピー")
    End Function

    ''' <summary>
    ''' The heading alone is returned when the item's text is empty. Text items get the helper's
    ''' preview, file items their own tooltip text, and any other type keeps its CreateText result
    ''' below the heading.
    ''' </summary>
    Private Function CreateToolTipPasteText(ByVal slotNo As Integer) As String
        Dim slotItem As IClipboardItem = ClipboardResident.Instance.SlotItems(slotNo)
        Dim itemText As String = slotItem.CreateText()

        If itemText = String.Empty Then
            Return String.Concat("クリップ ", slotNo.ToString, " を貼り付け")
        End If

        If slotItem.ItemType = ClipboardHelper.TextItemType Then
            itemText = ClipboardGadgetHelper.CreateTextItemToolTip(DirectCast(slotItem, ClipboardTextItem))
        ElseIf slotItem.ItemType = ClipboardHelper.FileItemType Then
            itemText = slotItem.CreateToolTipText()
        End If
        Return String.Concat("クリップ ", slotNo.ToString, " を貼り付け" & vbCrLf, itemText)
    End Function
#End Region

#Region "クリップボードに送るコマンド作成"
    Private Sub SetForeHandle()
        ' The host window is skipped, so foreHandle keeps the last other application that was in
        ' front, and commands are sent there.
        Dim newHandle As IntPtr = NativeMethodManaged.GetForegroundWindow
        If newHandle <> GetHostHandle() Then
            foreHandle = newHandle
        End If
    End Sub

    Private Sub SetSeparatorColor()
        ' The RGB sum runs from 0 to 765. Above 381 the background counts as light and gets a
        ' translucent black line, otherwise a translucent white one. Example: white, at 765, gives
        ' black with alpha 64.
        Dim v As Integer = Convert.ToInt32(HostDesign.BackColor1.R) + Convert.ToInt32(HostDesign.BackColor1.G) + Convert.ToInt32(HostDesign.BackColor1.B)
        If v > 381 Then
            separatorColor = Color.FromArgb(64, 0, 0, 0)
        Else
            separatorColor = Color.FromArgb(64, 255, 255, 255)
        End If
        lastBackColor1 = HostDesign.BackColor1
    End Sub
#End Region

#Region "コントロール、メニューイベント"
    ''' <summary>
    ''' Hover state value. SlotNo -1 means no slot, and OverPaste True means the paste area rather
    ''' than the copy button. The = and &lt;&gt; operators compare both fields, so a move between
    ''' the two areas of one slot counts as a change.
    ''' </summary>
    Private Structure SlotData
        Implements IEquatable(Of SlotData)

        Public Sub New(ByVal slotNo As Integer, ByVal overPaste As Boolean)
            _SlotNo = slotNo
            _OverPaste = overPaste
        End Sub

        Private _SlotNo As Integer
        Public ReadOnly Property SlotNo() As Integer
            Get
                Return _SlotNo
            End Get
        End Property

        Private _OverPaste As Boolean
        Public ReadOnly Property OverPaste() As Boolean
            Get
                Return _OverPaste
            End Get
        End Property

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            'nullかは、==でチェックする
            If obj Is Nothing Then
                Return False
            End If
            '同じ型かどうかチェックする
            If Me.GetType Is obj.GetType Then
                Return Me.IEquals(CType(obj, SlotData))
            Else
                Return False
            End If
        End Function

        Public Overloads Function IEquals(ByVal other As SlotData) As Boolean Implements System.IEquatable(Of SlotData).Equals
            If Me.SlotNo <> other.SlotNo Then
                Return False
            End If

            If Me.OverPaste <> other.OverPaste Then
                Return False
            End If

            Return True
        End Function

        ''' <summary>
        ''' Returned whenever the pointer is over no usable slot. Callers check SlotNo = -1 to
        ''' detect it.
        ''' </summary>
        Public Shared ReadOnly Empty As New SlotData(-1, False)

        Public Shared Operator =(ByVal left As SlotData, ByVal right As SlotData) As Boolean
            Return left.IEquals(right)
        End Operator

        Public Shared Operator <>(ByVal left As SlotData, ByVal right As SlotData) As Boolean
            Return Not left.IEquals(right)
        End Operator
    End Structure

    Private Sub btnGadget_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGadget.MouseEnter
        ' Records the target window as soon as the pointer enters, before any click.
        SetForeHandle()

        MouseEnterGadget()
    End Sub

    Private Sub btnGadget_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGadget.MouseLeave
        ' Storing the position here lets MouseMove drop a first event at that same point when the
        ' pointer comes back.
        lastMousePosition = btnGadget.PointToClient(Control.MousePosition)

        MouseLeaveGadget()
    End Sub

    Private Sub btnGadget_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseMove
        If lastMousePosition = e.Location Then
            Exit Sub
        End If

        lastMousePosition = e.Location

        Dim newSlot As SlotData = GetOverSlot()
        ' Redraws only when the hover state changes. DrawGadget then takes the new state into
        ' lastOverSlot.
        If newSlot <> lastOverSlot Then
            SetForeHandle()
            RenderGadget()
        End If

        If newSlot = toolTipSlot Then
            Exit Sub
        End If

        ' Any old tooltip is cleared before the new one is set. In the no-slot state it stays
        ' cleared, and toolTipSlot still records that state so this does not repeat.
        tipSlotGadget.RemoveAll()
        tipSlotGadget.Hide(btnGadget)
        If newSlot.SlotNo <> -1 Then
            If newSlot.OverPaste Then
                Dim toolTip As String = CreateToolTipPasteText(newSlot.SlotNo)
                tipSlotGadget.SetToolTip(btnGadget, toolTip)
            Else
                Dim toolTip As String = CreateToolTipCopyText(newSlot.SlotNo)
                tipSlotGadget.SetToolTip(btnGadget, toolTip)
            End If
        End If

        toolTipSlot = newSlot
    End Sub

    Private Sub btnGadget_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnGadget.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' The slot is resolved again at release, so releasing outside every slot does nothing.
            Dim slot As SlotData = GetOverSlot()
            If slot.SlotNo = -1 Then
                Exit Sub
            End If

            Dim cmd As CommandBase = CreateSlotCommand(slot)
            ' The command is run against the window recorded in foreHandle, with the host handle
            ' passed alongside it.
            ClipboardGadgetHelper.ExecuteCommand(cmd, tempParam, foreHandle, GetHostHandle())
        End If
    End Sub

    ''' <summary>
    ''' Maps the slot number and area to one of twenty command classes. It returns Nothing only for
    ''' a slot number outside 0 to 9, which GetOverSlot never produces.
    ''' </summary>
    Private Function CreateSlotCommand(ByVal sd As SlotData) As CommandBase
        If sd.OverPaste Then
            Select Case sd.SlotNo
                Case 0
                    Return New ClipboardSlot0Paste
                Case 1
                    Return New ClipboardSlot1Paste
                Case 2
                    Return New ClipboardSlot2Paste
                Case 3
                    Return New ClipboardSlot3Paste
                Case 4
                    Return New ClipboardSlot4Paste
                Case 5
                    Return New ClipboardSlot5Paste
                Case 6
                    Return New ClipboardSlot6Paste
                Case 7
                    Return New ClipboardSlot7Paste
                Case 8
                    Return New ClipboardSlot8Paste
                Case 9
                    Return New ClipboardSlot9Paste
            End Select
        Else
            Select Case sd.SlotNo
                Case 0
                    Return New ClipboardSlot0Copy
                Case 1
                    Return New ClipboardSlot1Copy
                Case 2
                    Return New ClipboardSlot2Copy
                Case 3
                    Return New ClipboardSlot3Copy
                Case 4
                    Return New ClipboardSlot4Copy
                Case 5
                    Return New ClipboardSlot5Copy
                Case 6
                    Return New ClipboardSlot6Copy
                Case 7
                    Return New ClipboardSlot7Copy
                Case 8
                    Return New ClipboardSlot8Copy
                Case 9
                    Return New ClipboardSlot9Copy
            End Select
        End If

        Return Nothing
    End Function

    Private Sub GadgetContextMenu_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GadgetContextMenu.Opening
        ' The slot under the pointer is frozen here for the menu item handlers.
        menuSlot = GetOverSlot()

        Dim count As Integer
        ' count only serves as a flag: 1 when a slot with content is under the pointer.
        If menuSlot.SlotNo = -1 OrElse _
            ClipboardResident.Instance.SlotItems(menuSlot.SlotNo).ItemType = ClipboardHelper.NoneItemType Then
            count = 0
        Else
            count = 1
        End If
        Dim myVisible As Boolean = count <> 0

        ' Item-specific entries are hidden for no slot or an empty slot. The settings entry is not
        ' touched and stays available. These handlers can index SlotItems with menuSlot only
        ' because these entries are hidden in those cases.
        Me.実行ToolStripMenuItem.Visible = myVisible
        Me.ToolStripSeparator1.Visible = myVisible
        Me.クリップボードに設定ToolStripMenuItem.Visible = myVisible
        Me.削除ToolStripMenuItem.Visible = myVisible
        Me.ToolStripSeparator2.Visible = myVisible

        GadgetHelper.AllowScreenArea(Me.GadgetContextMenu)
    End Sub

    Private Sub 実行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 実行ToolStripMenuItem.Click
        Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(menuSlot.SlotNo)

        ClipboardGadgetHelper.StartClipboard(item)
    End Sub

    Private Sub クリップボードに設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles クリップボードに設定ToolStripMenuItem.Click
        Dim item As IClipboardItem = ClipboardResident.Instance.SlotItems(menuSlot.SlotNo)
        ClipboardGadgetHelper.SetClipboard(item)
    End Sub

    Private Sub 削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 削除ToolStripMenuItem.Click
        ' Replacing the item with ClipboardNoneItem empties the slot. Raising the resident's event
        ' makes every subscribed gadget, this one included, resize for the new slot height.
        Dim item As IClipboardItem = New ClipboardNoneItem
        ClipboardResident.Instance.SlotItems(menuSlot.SlotNo) = item
        ClipboardResident.Instance.OnClipboardSlotChanged(New ClipboardEventArgs(item))
    End Sub

    Private Sub 設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 設定ToolStripMenuItem.Click
        ShowSettingGadget(Nothing)
    End Sub

    ''' <summary>
    ''' Reads the settings and follows the resident's slots; Close detaches it again.
    ''' </summary>
    Private Sub ClipboardSlotGadget_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadSetting()
        AddHandler ClipboardResident.Instance.ClipboardSlotChanged, AddressOf Clipboard_ClipboardSlotChanged
    End Sub

    ''' <summary>
    ''' New slot content can change line counts and so slot heights, which is why this requests a
    ''' size change rather than just a redraw.
    ''' </summary>
    Private Sub Clipboard_ClipboardSlotChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
        SizeChangeGadget()
    End Sub
#End Region

End Class
