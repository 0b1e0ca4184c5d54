' Computes and applies window positions across one or more monitors: half- and quarter-screen
' rectangles inside a screen's working area, centring, moving a window to another screen with its
' offset kept, and pulling off-screen rectangles back into view. Most arrange routines come in
' pairs: a screen-only overload gives the full snap rectangle, and a handle overload keeps a
' non-resizable window's own size and only aligns the relevant edges. Screens are identified by
' comparing their Bounds rectangles, and next/previous order follows Screen.AllScreens. The shared
' windows list is cleared and refilled by an EnumWindows pass each time the command-target query
' runs.
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports System.Runtime.InteropServices

''' <summary>
''' Holds only Shared members; the private constructor below means the class is never instantiated.
''' </summary>
Friend NotInheritable Class WindowHelper

    ''' <summary>
    ''' Holds only a file name string; no member shown here reads it.
    ''' </summary>
    Public Shared ReadOnly IconPackName As String = "WindowIconPack.dll"

    ' Window/Window Switcher.lnkへのパス
    Public Shared ReadOnly WindowSwitcherPath As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft\Internet Explorer\Quick Launch\Window Switcher.lnk")

    ''' <summary>
    ''' Shared buffer filled by the EnumWindows callback, pairing each visible top-level window with
    ''' the screen Screen.FromHandle reports for it; the command-target query clears it before each
    ''' enumeration.
    ''' </summary>
    Private Shared windows As New List(Of KeyValuePair(Of Screen, IntPtr))

#Region "プライベートコンストラクタ"

    Private Sub New()

    End Sub

#End Region

#Region "Arrange Window"

#Region "Left"

    Public Shared Function GetLeftPosition(ByVal scr As Screen) As Rectangle
        ' Integer division truncates, so with an odd working-area width such as 1921 the left half
        ' is 960 wide and one pixel column is left uncovered.
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y, scr.WorkingArea.Width \ 2, scr.WorkingArea.Height)
    End Function

    Public Shared Function GetLeftPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        ' A resizable window gets the full half-screen rectangle; otherwise its current size and
        ' vertical position are kept and only its left edge is aligned to the working area.
        If CanSizeChange(handle) Then
            Return GetLeftPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' X comes from the working area, while Y, width and height come from the window itself, so
        ' a fixed-size window only slides horizontally.
        Return New Rectangle(scr.WorkingArea.X, bounds.Y, bounds.Width, bounds.Height)
    End Function

    Public Shared Sub ShowLeftPosition(ByVal handle As IntPtr, ByVal scr As System.Windows.Forms.Screen)
        Dim bounds As Rectangle = WindowHelper.GetLeftPosition(scr, handle)
        ' Computes the target through the handle overload, so resizable and fixed-size windows are
        ' both handled before the bounds are applied.
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(handle, bounds)
    End Sub

#End Region

#Region "Right"

    Public Shared Function GetRightPosition(ByVal scr As Screen) As Rectangle
        ' With a working area at X 0 and width 1920, this gives X 960 and width 960, so the right
        ' edge lands exactly on 1920.
        Return New Rectangle(scr.WorkingArea.X + scr.WorkingArea.Width \ 2, scr.WorkingArea.Y, scr.WorkingArea.Width \ 2, scr.WorkingArea.Height)
    End Function

    Public Shared Function GetRightPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetRightPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Right-aligns a fixed-size window: with Right 1920 and a 500-wide window, X becomes 1420
        ' and Y is unchanged.
        Return New Rectangle(scr.WorkingArea.Right - bounds.Width, bounds.Y, bounds.Width, bounds.Height)
    End Function

    Public Shared Sub ShowRightPosition(ByVal handle As IntPtr, ByVal scr As System.Windows.Forms.Screen)
        Dim bounds As Rectangle = WindowHelper.GetRightPosition(scr, handle)
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(handle, bounds)
    End Sub

#End Region

#Region "Top"

    Public Shared Function GetTopPosition(ByVal scr As Screen) As Rectangle
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y, scr.WorkingArea.Width, scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetTopPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetTopPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Only Y is snapped to the working-area top; a fixed-size window keeps its X, width and
        ' height.
        Return New Rectangle(bounds.X, scr.WorkingArea.Y, bounds.Width, bounds.Height)
    End Function

    Public Shared Sub ShowTopPosition(ByVal handle As IntPtr, ByVal scr As System.Windows.Forms.Screen)
        Dim bounds As Rectangle = WindowHelper.GetTopPosition(scr, handle)
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(handle, bounds)
    End Sub

#End Region

#Region "Bottom"

    Public Shared Function GetBottomPosition(ByVal scr As Screen) As Rectangle
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y + scr.WorkingArea.Height \ 2, scr.WorkingArea.Width, scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetBottomPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetBottomPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Bottom-aligns a fixed-size window by subtracting its height from the working-area
        ' Bottom, keeping its X.
        Return New Rectangle(bounds.X, scr.WorkingArea.Bottom - bounds.Height, bounds.Width, bounds.Height)
    End Function

    Public Shared Sub ShowBottomPosition(ByVal handle As IntPtr, ByVal scr As System.Windows.Forms.Screen)
        Dim bounds As Rectangle = WindowHelper.GetBottomPosition(scr, handle)
        Ralletor.Runtime.InteropServices.NativeMethodManaged.ShowWindowRestoreBounds(handle, bounds)
    End Sub

#End Region

#Region "TopLeft"

    Public Shared Function GetTopLeftPosition(ByVal scr As Screen) As Rectangle
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y, scr.WorkingArea.Width \ 2, scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetTopLeftPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetTopLeftPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Fixed-size windows are pinned to the working-area corner at their own size instead of
        ' being stretched to the quarter.
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y, bounds.Width, bounds.Height)
    End Function

#End Region

#Region "TopRight"

    Public Shared Function GetTopRightPosition(ByVal scr As Screen) As Rectangle
        Return New Rectangle(scr.WorkingArea.X + scr.WorkingArea.Width \ 2, scr.WorkingArea.Y, scr.WorkingArea.Width \ 2, scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetTopRightPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetTopRightPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Aligns the window's right edge with the working-area Right and its top with the
        ' working-area top.
        Return New Rectangle(scr.WorkingArea.Right - bounds.Width, scr.WorkingArea.Y, bounds.Width, bounds.Height)
    End Function

#End Region

#Region "BottomLeft"

    Public Shared Function GetBottomLeftPosition(ByVal scr As Screen) As Rectangle
        Return _
            New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Y + scr.WorkingArea.Height \ 2, scr.WorkingArea.Width \ 2, _
                          scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetBottomLeftPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetBottomLeftPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Left edge and bottom edge of the working area are matched, keeping the window's own
        ' width and height.
        Return New Rectangle(scr.WorkingArea.X, scr.WorkingArea.Bottom - bounds.Height, bounds.Width, bounds.Height)
    End Function

#End Region

#Region "BottomRight"

    Public Shared Function GetBottomRightPosition(ByVal scr As Screen) As Rectangle
        Return _
            New Rectangle(scr.WorkingArea.X + scr.WorkingArea.Width \ 2, scr.WorkingArea.Y + scr.WorkingArea.Height \ 2, _
                          scr.WorkingArea.Width \ 2, scr.WorkingArea.Height \ 2)
    End Function

    Public Shared Function GetBottomRightPosition(ByVal scr As Screen, ByVal handle As IntPtr) As Rectangle
        If CanSizeChange(handle) Then
            Return GetBottomRightPosition(scr)
        End If
        Dim bounds As Rectangle = GetWindowBounds(handle)
        ' Both right and bottom edges meet the working area's corner; the window keeps its own
        ' size.
        Return _
            New Rectangle(scr.WorkingArea.Right - bounds.Width, scr.WorkingArea.Bottom - bounds.Height, bounds.Width, _
                          bounds.Height)
    End Function

#End Region

#End Region

#Region "Center"

    ''' <summary>
    ''' Takes the rectangle by value, so the clamping below changes only the local copy that is
    ''' returned.
    ''' </summary>
    Public Shared Function GetCenterPosition(ByVal bounds As Rectangle, ByVal scr As Screen) As Rectangle
        ' Clamps an oversized window to the working area first, so the centring offsets below are
        ' never negative.
        If bounds.Width > scr.WorkingArea.Width Then
            bounds.Width = scr.WorkingArea.Width
        End If
        If bounds.Height > scr.WorkingArea.Height Then
            bounds.Height = scr.WorkingArea.Height
        End If
        ' With a 1920x1040 working area at the origin and an 800x600 window, X becomes 560 and Y
        ' becomes 220.
        bounds.X = scr.WorkingArea.X + (scr.WorkingArea.Width - bounds.Width) \ 2
        bounds.Y = scr.WorkingArea.Y + (scr.WorkingArea.Height - bounds.Height) \ 2
        Return bounds
    End Function

#End Region

#Region "Next/Prev"

    ''' <summary>
    ''' Matches by Bounds, so a screen counts as the same here when its rectangle is equal; returns
    ''' -1 when no screen in AllScreens matches.
    ''' </summary>
    Public Shared Function IndexOfScreen(ByVal scr As Screen) As Int32
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            If scr.Bounds = Screen.AllScreens(i).Bounds Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Shared Function NextScreen(ByVal scr As Screen) As Screen
        Dim index As Int32 = IndexOfScreen(scr)
        ' Wraps from the last screen to the first; an unmatched screen gives index -1, so index +
        ' 1 also selects screen 0.
        If index = Screen.AllScreens.Length - 1 Then
            Return Screen.AllScreens(0)
        End If
        Return Screen.AllScreens(index + 1)
    End Function

    Public Shared Function PrevScreen(ByVal scr As Screen) As Screen
        Dim index As Int32 = IndexOfScreen(scr)
        ' Wraps from the first screen to the last, and an unmatched screen (-1) also falls into
        ' this branch.
        If index <= 0 Then
            Return Screen.AllScreens(Screen.AllScreens.Length - 1)
        End If
        Return Screen.AllScreens(index - 1)
    End Function

#End Region

#Region "Index"

    ''' <summary>
    ''' Returns Nothing for any index outside 0 to AllScreens.Length - 1 instead of throwing, so
    ''' callers must test for Nothing.
    ''' </summary>
    Public Shared Function ScreenFromIndex(ByVal index As Int32) As Screen
        If index < 0 Then
            Return Nothing
        End If
        If Screen.AllScreens.Length <= index Then
            Return Nothing
        End If
        Return Screen.AllScreens(index)
    End Function

#End Region

#Region "Move"

    Public Shared Function GetMoveBounds(ByVal bounds As Rectangle, ByVal srcScreen As Screen, ByVal destScreen As Screen) As Rectangle
        ' Keeps the window's offset from the working-area origin: a window at X 100 on a source
        ' area starting at 0 lands at X 2020 when the destination area starts at 1920.
        Dim moveBounds As Rectangle = New Rectangle( _
            destScreen.WorkingArea.X + (bounds.X - srcScreen.WorkingArea.X), _
            destScreen.WorkingArea.Y + (bounds.Y - srcScreen.WorkingArea.Y), _
            bounds.Width, bounds.Height)

        ' Only applies when the translated X lies past the destination's right edge, as when the
        ' source screen is wider; the window is right-aligned, then pushed back to the left edge
        ' if it is wider than the screen.
        If moveBounds.X > destScreen.WorkingArea.Right Then
            moveBounds.X = destScreen.WorkingArea.Right - moveBounds.Width
            If moveBounds.X < destScreen.WorkingArea.X Then
                moveBounds.X = destScreen.WorkingArea.X
            End If
        End If
        ' Same correction vertically for a destination shorter than the source: bottom-align, then
        ' clamp to the top when the window is taller than the working area.
        If moveBounds.Y > destScreen.WorkingArea.Bottom Then
            moveBounds.Y = destScreen.WorkingArea.Bottom - moveBounds.Height
            If moveBounds.Y < destScreen.WorkingArea.Y Then
                moveBounds.Y = destScreen.WorkingArea.Y
            End If
        End If

        Return moveBounds
    End Function

    ''' <summary>
    ''' Uses the working area of the screen holding most of the rectangle; each side is tested 50
    ''' pixels inward, and a side is pulled back only when that probe point is on no screen at all,
    ''' so windows spanning adjacent monitors stay put.
    ''' </summary>
    Public Shared Function OutOfScreenToScreen(ByVal rect As Rectangle) As Rectangle
        '現在の画面を調べる
        Dim workingArea As Rectangle = Screen.FromRectangle(rect).WorkingArea
        '画面に含まれているかを調べる範囲(ピクセル単位)
        Dim range As Int32 = 50
        ' Rectangle is a value type, so dRect is a working copy and the caller's rectangle is
        ' unchanged.
        Dim dRect As Rectangle = rect

        Dim distance As Int32
        ' Left edge nearly past the right of the working area: with Right 1920, Left 1900 and
        ' width 400, the probe is at X 1950; if no screen contains it, distance is 380 and Left
        ' becomes 1520.
        If dRect.Left + range > workingArea.Right AndAlso _
            Not Screen.AllScreens.Any( _
                Function(scr As Screen) _
                    scr.Bounds.Contains(New Point(dRect.Left + range, dRect.Top + dRect.Height \ 2)) = True) Then
            distance = dRect.Right - workingArea.Right
            dRect.Location = New Point(dRect.Left - distance, dRect.Top)
        End If
        ' Mirror case for a window that has slid off to the left: the shift moves its left edge
        ' exactly onto the working-area left.
        If dRect.Right - range < workingArea.Left AndAlso _
            Not Screen.AllScreens.Any( _
                Function(scr As Screen) _
                    scr.Bounds.Contains(New Point(dRect.Right - range, dRect.Top + dRect.Height \ 2)) = True) Then
            distance = dRect.Left - workingArea.Left
            dRect.Location = New Point(dRect.Left - distance, dRect.Top)
        End If
        ' Vertical counterpart: the window is raised until its bottom meets the working-area
        ' bottom.
        If dRect.Top + range > workingArea.Bottom AndAlso _
            Not Screen.AllScreens.Any( _
                Function(scr As Screen) _
                    scr.Bounds.Contains(New Point(dRect.Left + dRect.Width \ 2, dRect.Top + range)) = True) Then
            distance = dRect.Bottom - workingArea.Bottom
            dRect.Location = New Point(dRect.Left, dRect.Top - distance)
        End If
        ' Window is almost entirely above the working area: its top is moved down to the
        ' working-area top.
        If dRect.Bottom - range < workingArea.Top AndAlso _
            Not Screen.AllScreens.Any( _
                Function(scr As Screen) _
                    scr.Bounds.Contains(New Point(dRect.Left + dRect.Width \ 2, dRect.Bottom - range)) = True) Then
            distance = dRect.Top - workingArea.Top
            dRect.Location = New Point(dRect.Left, dRect.Top - distance)
        End If

        ' Final guard so the title bar is never above the top of the whole virtual desktop, even
        ' after the adjustments above.
        Dim virtScreen As Rectangle = SystemInformation.VirtualScreen
        If dRect.Y < virtScreen.Y Then
            dRect.Y = virtScreen.Y
        End If

        Return dRect
    End Function

    ''' <summary>
    ''' Records the show state first because the restore-bounds move below would otherwise lose
    ''' whether the window was maximized or minimized.
    ''' </summary>
    Public Shared Sub MoveWindowToScreen(ByVal handle As IntPtr, ByVal srcScreen As Screen, ByVal destScreen As Screen)

        Dim showCmd As SW
        If IsMaximized(handle) Then
            showCmd = SW.SW_MAXIMIZE
        ElseIf IsMinimized(handle) Then
            showCmd = SW.SW_MINIMIZE
        Else
            showCmd = SW.SW_NORMAL
        End If
        ' Works on the restored (normal) rectangle, so a maximized or minimized window keeps its
        ' normal-size position relative to the new screen.
        Dim restoreBounds As Rectangle = GetWindowRestoreBounds(handle)

        Dim bounds As Rectangle = GetMoveBounds(restoreBounds, srcScreen, destScreen)


        ' A minimized window stays minimized: only its restore rectangle is rewritten, with
        ' SW_SHOWNA passed along.
        If showCmd = SW.SW_MINIMIZE Then
            SetWindowRestoreBounds(handle, bounds, SW.SW_SHOWNA)
        Else
            ShowWindowRestoreBounds(handle, bounds)

            '' WINDOWPLACEMENT構造体を取得
            Dim wp As Ralletor.Runtime.InteropServices.NativeMethod.WINDOWPLACEMENT = GetWindowPlacement(handle)
            ' Re-applies the original show command through SetWindowPlacement after the window has
            ' been placed on the destination screen, so a maximized window becomes maximized
            ' there; flags is cleared to 0 before the call.
            wp.flags = 0
            wp.showCmd = showCmd
            Ralletor.Runtime.InteropServices.NativeMethod.SetWindowPlacement(handle, wp)
        End If

        ' Afterwards the pre-move restore rectangle is stored on this handle's entry, unless
        ' IsModifiedBounds reports it as modified.
        Dim wi As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
        If wi.IsModifiedBounds(restoreBounds) = False Then
            wi.Bounds = restoreBounds
        End If

    End Sub

#End Region

#Region "Position"

    ''' <summary>
    ''' Checks whether bounds already match the left snap; fixed-size windows are compared only on
    ''' X, matching what GetLeftPosition produces for them.
    ''' </summary>
    Public Shared Function IsLeftPosition(ByVal handle As IntPtr, ByVal bounds As Rectangle, ByVal leftBounds As Rectangle) As Boolean
        Dim sizeChangeable As Boolean = Ralletor.Runtime.InteropServices.NativeMethodManaged.CanSizeChange(handle)
        If bounds.X <> leftBounds.X Then
            Return False
        End If
        If sizeChangeable Then
            If bounds.Y <> leftBounds.Y Then
                Return False
            End If
            If bounds.Height <> leftBounds.Height Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Function IsRightPosition(ByVal handle As IntPtr, ByVal bounds As Rectangle, ByVal rightBounds As Rectangle) As Boolean
        Dim sizeChangeable As Boolean = Ralletor.Runtime.InteropServices.NativeMethodManaged.CanSizeChange(handle)
        ' Compared on the right edge rather than X, because a fixed-size window is right-aligned
        ' with its own width.
        If bounds.Right <> rightBounds.Right Then
            Return False
        End If
        If sizeChangeable Then
            If bounds.Y <> rightBounds.Y Then
                Return False
            End If
            If bounds.Height <> rightBounds.Height Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Function IsTopPosition(ByVal handle As IntPtr, ByVal bounds As Rectangle, ByVal topBounds As Rectangle) As Boolean
        Dim sizeChangeable As Boolean = Ralletor.Runtime.InteropServices.NativeMethodManaged.CanSizeChange(handle)
        ' Fixed-size windows only have their Y snapped by GetTopPosition, so only Y is compared
        ' for them.
        If bounds.Y <> topBounds.Y Then
            Return False
        End If
        If sizeChangeable Then
            If bounds.X <> topBounds.X Then
                Return False
            End If
            If bounds.Width <> topBounds.Width Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Function IsBottomPosition(ByVal handle As IntPtr, ByVal bounds As Rectangle, ByVal bottomBounds As Rectangle) As Boolean
        Dim sizeChangeable As Boolean = Ralletor.Runtime.InteropServices.NativeMethodManaged.CanSizeChange(handle)
        ' Uses Bottom, since GetBottomPosition aligns the bottom edge for fixed-size windows.
        If bounds.Bottom <> bottomBounds.Bottom Then
            Return False
        End If
        If sizeChangeable Then
            If bounds.X <> bottomBounds.X Then
                Return False
            End If
            If bounds.Width <> bottomBounds.Width Then
                Return False
            End If
        End If
        Return True
    End Function

#End Region

#Region "ウィンドウ"

    ''' <summary>
    ''' Returns IntPtr.Zero both when there is no foreground window and when it cannot be resized,
    ''' so callers treat Zero as nothing to act on.
    ''' </summary>
    Public Shared Function GetSizeChangeableForegroundWindow() As IntPtr
        Dim handle As IntPtr = GetForegroundWindow()
        If handle = IntPtr.Zero Then
            Return IntPtr.Zero
        End If

        If CanSizeChange(handle) = False Then
            Return IntPtr.Zero
        End If
        Return handle
    End Function

    Public Shared Function GetNextWindow(ByVal handle As IntPtr) As IntPtr

        Dim next_handle As IntPtr = GetNextTopWindow(handle)

        Return next_handle

    End Function

    ''' <summary>
    ''' Walks down the order returned by GetNextTopWindow, recursing until it finds a window on the
    ''' same screen as scr (matched by Bounds) or reaches Zero.
    ''' </summary>
    Public Shared Function GetNextWindow(ByVal handle As IntPtr, ByVal scr As Screen) As IntPtr

        Dim next_handle As IntPtr = GetNextTopWindow(handle)

        If next_handle = IntPtr.Zero Then
            Return next_handle
        End If

        Dim next_screen As Screen = Screen.FromHandle(next_handle)
        If next_screen.Bounds = scr.Bounds Then
            Return next_handle
        End If

        Return GetNextWindow(next_handle, scr)

    End Function

    ''' <summary>
    ''' Prefers a screen whose full Bounds contain the point; Screen.FromPoint is only used as a
    ''' fallback and returns the nearest screen for points outside all monitors.
    ''' </summary>
    Public Shared Function GetScreenFromPoint(ByVal point As Point) As Screen
        For Each s As Screen In Screen.AllScreens
            If s.Bounds.Contains(point) Then
                Return s
            End If
        Next
        Return Screen.FromPoint(point)
    End Function

    Public Shared Sub ShowWindowRestore(ByVal handle As IntPtr)
        ' Normal windows are left untouched; only minimized or maximized ones are sent SW_RESTORE.
        If IsMinimized(handle) OrElse IsMaximized(handle) Then
            Ralletor.Runtime.InteropServices.NativeMethod.ShowWindow(handle, SW.SW_RESTORE)
        End If
    End Sub

    Public Shared Function GetBoundsShowWindowRestore(ByVal handle As IntPtr) As Rectangle
        ' Restores first so the bounds read afterwards are the normal-state rectangle rather than
        ' the maximized or minimized one.
        ShowWindowRestore(handle)
        Return GetWindowBounds(handle)
    End Function

    Public Shared Function IsChildWindow(ByVal handle As IntPtr) As Boolean
        Const WS_CHILD As Int64 = &H40000000
        ' Reads the style through GetWindowLongPtr and widens it to Int64 so the WS_CHILD bit test
        ' works with both 32- and 64-bit pointers.
        Dim styles As Int64 = GetWindowLongPtr(handle, WindowLongs.GWL_STYLE).ToInt64
        Return (styles And WS_CHILD) <> 0
    End Function

    Public Shared Function GetTargetWindowsForCommandAll(ByVal target As String, ByVal currentScreen As Screen) As List(Of IntPtr)

        ' The shared list must be emptied before enumeration, otherwise windows from an earlier
        ' query would be returned again.
        windows.Clear()

        EnumWindows(AddressOf GetTargetWindowsForCommandAllCallback, 0)

        ' 現在のスクリーンを更新
        Dim CurrentBounds As Rectangle = If(currentScreen Is Nothing, Rectangle.Empty, currentScreen.Bounds)

        Dim result As New List(Of IntPtr)

        ' One label returns every enumerated window; the other named labels keep windows whose
        ' screen Bounds equal, differ from, or match the next or previous screen of currentScreen.
        Select Case target
            Case "全てのモニター"
                For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                    result.Add(win.Value)
                Next
            Case "現在のモニター"
                If Not currentScreen Is Nothing Then
                    For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                        If win.Key.Bounds = CurrentBounds Then
                            result.Add(win.Value)
                        End If
                    Next
                End If
            Case "以外のモニター"
                If Not currentScreen Is Nothing Then
                    For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                        If win.Key.Bounds <> CurrentBounds Then
                            result.Add(win.Value)
                        End If
                    Next
                End If
            Case "次のモニター"
                If Not currentScreen Is Nothing Then
                    Dim Next_Bounds As Rectangle = WindowHelper.NextScreen(currentScreen).Bounds
                    For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                        If win.Key.Bounds = Next_Bounds Then
                            result.Add(win.Value)
                        End If
                    Next
                End If
            Case "前のモニター"
                If Not currentScreen Is Nothing Then
                    Dim Prev_Bounds As Rectangle = WindowHelper.PrevScreen(currentScreen).Bounds
                    For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                        If win.Key.Bounds = Prev_Bounds Then
                            result.Add(win.Value)
                        End If
                    Next
                End If
            Case Else
                ' モニター1~3
                Dim index As Int32 = Int32.Parse(target.Substring(8)) - 1
                Dim TargetScreen As Screen = WindowHelper.ScreenFromIndex(index)
                If Not TargetScreen Is Nothing Then
                    Dim TargetBounds As Rectangle = TargetScreen.Bounds
                    For Each win As KeyValuePair(Of Screen, IntPtr) In windows
                        If win.Key.Bounds = TargetBounds Then
                            result.Add(win.Value)
                        End If
                    Next
                End If
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Callback for EnumWindows; returning 1 always continues the enumeration, and only visible
    ''' top-level windows are recorded.
    ''' </summary>
    Private Shared Function GetTargetWindowsForCommandAllCallback(ByVal handle As IntPtr, ByVal lParam As Int32) As Int32
        If IsTopLevelWindow(handle) = False Then
            Return 1
        End If
        If IsVisible(handle) = False Then
            Return 1
        End If
        windows.Add(New KeyValuePair(Of Screen, IntPtr)(Screen.FromHandle(handle), handle))
        Return 1
    End Function
#End Region

#Region "最小化/通常サイズ"
    Public Shared Sub MinimizedWindowNoAnimation(ByVal handle As IntPtr)
        Dim bounds As Rectangle = GetWindowRestoreBounds(handle)
        Dim flags As UInt32
        If IsMaximized(handle) Then
            ' Passing this flag keeps a maximized window's state, so restoring it later brings it
            ' back maximized rather than at normal size.
            flags = 2 ' WPF_RESTORETOMAXIMIZED
            SetWindowRestoreBounds(handle, bounds, SW.SW_MINIMIZE, flags)
        Else
            SetWindowRestoreBounds(handle, bounds, SW.SW_MINIMIZE)
        End If
    End Sub

    Public Shared Sub NomalWindowNoAnimation(ByVal handle As IntPtr)
        Dim bounds As Rectangle = GetWindowRestoreBounds(handle)
        ' Shows the window at its stored restore rectangle with SW_SHOWNOACTIVATE, so focus is not
        ' taken from the current window.
        SetWindowRestoreBounds(handle, bounds, SW.SW_SHOWNOACTIVATE)
    End Sub

#End Region

#Region "Bring Frontは戻し位置を変えない"

    Public Shared Sub BringToFront(ByVal handle As IntPtr)

        ' SWP_NOMOVE and SWP_NOSIZE make the zero coordinates ignored, so only the Z-order
        ' changes; topmost windows are reinserted with HWND_TOPMOST so they stay in the topmost
        ' band.
        If IsTopMost(handle) Then
            SetWindowPos(handle, HWND_TOPMOST, 0, 0, 0, 0, SWP.SWP_NOMOVE Or SWP.SWP_NOSIZE) ' 最前面
        Else
            SetWindowPos(handle, HWND_TOP, 0, 0, 0, 0, SWP.SWP_NOMOVE Or SWP.SWP_NOSIZE) ' Bring-To-Frontの動作
        End If

    End Sub
#End Region

End Class
