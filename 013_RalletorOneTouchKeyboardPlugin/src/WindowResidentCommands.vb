' Implements a resident keyboard plugin's window commands, each taking a WindowInfo for the target
' window. Most commands come in pairs: a preview function returns the rectangle the window would
' take without touching it, and returns Rectangle.Empty when there is nothing to show; a Sub
' applies the change. The apply Subs read the starting rectangle through
' GetBoundsShowWindowRestore and place the window with ShowWindowRestoreBounds. Many then keep the
' pre-command rectangle in wi.Bounds and the applied one in wi.ModifiedBounds, so later commands
' can put windows back. Commands that act on many windows fill a Shared list from an EnumWindows
' callback, and several guard against re-entry with a Shared Boolean that a Finally block resets
' along with the list.
Imports System.Runtime.InteropServices
Imports System.Linq
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.Runtime.InteropServices.NativeMethod.Win32Bool
Imports Ralletor.Runtime.InteropServices.NativeMethod.SW
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
''' <summary>
''' Holds only Shared members, so every command shares one set of fields across all calls and all
''' target windows.
''' </summary>
Friend NotInheritable Class WindowResidentCommands
    ''' <summary>
    ''' A private constructor keeps the class from being instantiated; callers reach the commands
    ''' through the type name.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Written by BringToFrontWindowCallback during one EnumWindows pass. Afterwards it holds the
    ''' last visible top-level window that pass reached, or IntPtr.Zero if none passed the checks.
    ''' BringToFrontWindow resets it before each pass so a handle from an earlier call is not
    ''' reused.
    ''' </summary>
    Shared bottomWindow As IntPtr
#Region "LeftPosition"
    ''' <summary>
    ''' Preview of the left placement. The target monitor is the one under the mouse cursor, which
    ''' may differ from the monitor holding the window. The rectangle comes straight from
    ''' WindowHelper.GetLeftPosition and the window is not moved.
    ''' </summary>
    Public Shared Function LeftPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetLeftPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the left placement on the cursor's monitor. current is read before the move so it
    ''' can be kept as the rectangle to return to later.
    ''' </summary>
    Public Shared Sub LeftPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetLeftPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        ' current is stored only when wi.IsModifiedBounds does not accept it as the rectangle an
        ' earlier command placed. Pressing several position commands in a row therefore keeps the
        ' first original bounds instead of overwriting them with an already moved rectangle.
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        ' Updated after the Bounds check, so that check compared against the previous command's
        ' rectangle. The next command's check can now recognise this one.
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "RightPosition"
    ''' <summary>
    ''' Right-hand preview: GetRightPosition on the monitor under the cursor, with no change to the
    ''' window.
    ''' </summary>
    Public Shared Function RightPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetRightPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Right-hand counterpart of LeftPositionWindow. It follows the same order for the same reason:
    ''' capture current, move, save the original only if it was not a placed rectangle, then record
    ''' pos.
    ''' </summary>
    Public Shared Sub RightPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetRightPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "TopPosition"
    ''' <summary>
    ''' Top preview. If the cursor sits on another monitor than the window, the preview lies on the
    ''' cursor's monitor.
    ''' </summary>
    Public Shared Function TopPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top placement. A window on one monitor jumps to the cursor's monitor when the
    ''' cursor is elsewhere, because screen is taken from MousePosition and not from the window.
    ''' </summary>
    Public Shared Sub TopPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "BottomPosition"
    ''' <summary>
    ''' Bottom preview from GetBottomPosition on the cursor's monitor.
    ''' </summary>
    Public Shared Function BottomPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom placement with the same Bounds and ModifiedBounds bookkeeping as the
    ''' other position commands.
    ''' </summary>
    Public Shared Sub BottomPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "TopLeftPosition"
    ''' <summary>
    ''' Top-left corner preview on the monitor under the cursor.
    ''' </summary>
    Public Shared Function TopLeftPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopLeftPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top-left corner placement. The original rectangle is saved only if the window is
    ''' not already at a plugin-placed rectangle.
    ''' </summary>
    Public Shared Sub TopLeftPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopLeftPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "TopRightPosition"
    ''' <summary>
    ''' Top-right corner preview on the monitor under the cursor.
    ''' </summary>
    Public Shared Function TopRightPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopRightPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top-right corner placement, then records pos as the newest placed rectangle.
    ''' </summary>
    Public Shared Sub TopRightPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetTopRightPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "BottomLeftPosition"
    ''' <summary>
    ''' Bottom-left corner preview on the monitor under the cursor.
    ''' </summary>
    Public Shared Function BottomLeftPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomLeftPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom-left corner placement; the steps match the other position commands.
    ''' </summary>
    Public Shared Sub BottomLeftPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomLeftPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "BottomRightPosition"
    ''' <summary>
    ''' Bottom-right corner preview on the monitor under the cursor.
    ''' </summary>
    Public Shared Function BottomRightPositionBounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomRightPosition(screen, wi.Handle)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom-right corner placement and records it in wi.ModifiedBounds for later
    ''' checks.
    ''' </summary>
    Public Shared Sub BottomRightPositionWindow(ByVal wi As WindowInfo)
        Dim pos, current As Rectangle, screen As Screen
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        pos = WindowHelper.GetBottomRightPosition(screen, wi.Handle)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "NextScreen"
    ''' <summary>
    ''' Previews moving the window from the cursor's monitor to the next one; GetMoveBounds maps the
    ''' current rectangle between the two monitors. It returns Empty when NextScreen gives Nothing
    ''' or gives back the cursor's own monitor, since then there is nowhere to go.
    ''' </summary>
    Public Shared Function NextScreenBounds(ByVal wi As WindowInfo) As Rectangle
        Dim next_screen As Screen, pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        next_screen = WindowHelper.NextScreen(screen)
        If next_screen Is Nothing Then
            Return Rectangle.Empty
        End If
        ' Is compares references, so this catches NextScreen handing back the same Screen instance
        ' it was given.
        If screen Is next_screen Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, next_screen)
        Return pos
    End Function
    ''' <summary>
    ''' Moves the window to the next monitor and keeps its show state. A maximized window ends
    ''' maximized on the new monitor, and a minimized one stays minimized.
    ''' </summary>
    Public Shared Sub NextScreenWindow(ByVal wi As WindowInfo)
        Dim next_screen As Screen, pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        next_screen = WindowHelper.NextScreen(screen)
        If next_screen Is Nothing Then
            Exit Sub
        End If
        If screen Is next_screen Then
            Exit Sub
        End If
        Dim current As Rectangle
        Dim state As NativeMethod.SW
        ' The show state is captured before GetBoundsShowWindowRestore runs, so the state the
        ' window had when the command started is the one reapplied at the end.
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            state = SW_MAXIMIZE
        ElseIf NativeMethodManaged.IsMinimized(wi.Handle) Then
            state = SW_MINIMIZE
        Else
            state = SW_SHOWNORMAL
        End If
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, next_screen)
        ' Places the window at the mapped rectangle. The placement round trip below then puts back
        ' the captured state.
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        Dim wp As NativeMethod.WINDOWPLACEMENT
        wp = NativeMethodManaged.GetWindowPlacement(wi.Handle)
        ' Clearing flags leaves only showCmd to decide the final state, so a restore-to-maximized
        ' flag from before the move does not carry over.
        wp.flags = 0
        wp.showCmd = state
        ' SetWindowPlacement applies the captured state to the window that now sits on the other
        ' monitor. For SW_MAXIMIZE, Windows maximizes it on the monitor holding its restore
        ' rectangle.
        NativeMethod.SetWindowPlacement(wi.Handle, wp)
        ' Only the original bounds are kept here; unlike the position commands, wi.ModifiedBounds
        ' is left as it was.
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
    End Sub
#End Region
#Region "PrevScreen"
    ''' <summary>
    ''' Previous-monitor preview. It returns Empty when PrevScreen yields Nothing or the same
    ''' monitor instance; otherwise it maps the current rectangle.
    ''' </summary>
    Public Shared Function PrevScreenBounds(ByVal wi As WindowInfo) As Rectangle
        Dim prev_screen As Screen, pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        prev_screen = WindowHelper.PrevScreen(screen)
        If prev_screen Is Nothing Then
            Return Rectangle.Empty
        End If
        If screen Is prev_screen Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, prev_screen)
        Return pos
    End Function
    ''' <summary>
    ''' Moves the window to the previous monitor. It uses the same capture-state, move,
    ''' reapply-placement sequence as NextScreenWindow.
    ''' </summary>
    Public Shared Sub PrevScreenWindow(ByVal wi As WindowInfo)
        Dim prev_screen As Screen, pos As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        prev_screen = WindowHelper.PrevScreen(screen)
        If prev_screen Is Nothing Then
            Exit Sub
        End If
        If screen Is prev_screen Then
            Exit Sub
        End If
        Dim current As Rectangle
        Dim state As NativeMethod.SW
        ' Captured before the restore-bounds read so the original state, not the one after it, is
        ' reapplied.
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            state = SW_MAXIMIZE
        ElseIf NativeMethodManaged.IsMinimized(wi.Handle) Then
            state = SW_MINIMIZE
        Else
            state = SW_SHOWNORMAL
        End If
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, prev_screen)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        Dim wp As NativeMethod.WINDOWPLACEMENT
        wp = NativeMethodManaged.GetWindowPlacement(wi.Handle)
        ' Flags are cleared so only showCmd governs the final state after the move.
        wp.flags = 0
        wp.showCmd = state
        NativeMethod.SetWindowPlacement(wi.Handle, wp)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
    End Sub
#End Region
#Region "MoveScreen1-6"
    ''' <summary>
    ''' MoveScreen previews 1 to 6 pass indexes 0 to 5 to MoveScreenBoundsCore, which hands them to
    ''' ScreenFromIndex.
    ''' </summary>
    Public Shared Function MoveScreen1Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 0)
        Return pos
    End Function
    Public Shared Function MoveScreen2Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 1)
        Return pos
    End Function
    Public Shared Function MoveScreen3Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 2)
        Return pos
    End Function
    Public Shared Function MoveScreen4Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 3)
        Return pos
    End Function
    Public Shared Function MoveScreen5Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 4)
        Return pos
    End Function
    Public Shared Function MoveScreen6Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.MoveScreenBoundsCore(wi, 5)
        Return pos
    End Function
    ''' <summary>
    ''' Previews moving the window onto the monitor at index. It returns Empty when new_screen is
    ''' Nothing, or when it is the cursor's own monitor; for example, MoveScreen1 returns Empty
    ''' while the cursor is on the monitor at index 0.
    ''' </summary>
    Private Shared Function MoveScreenBoundsCore(ByVal wi As WindowInfo, ByVal index As Integer) As Rectangle
        Dim new_screen As Screen, pos, current As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        new_screen = WindowHelper.ScreenFromIndex(index)
        If new_screen Is Nothing Then
            Return Rectangle.Empty
        End If
        If screen Is new_screen Then
            Return Rectangle.Empty
        End If
        ' GetWindowBounds reads the bounds without changing the window, which keeps the preview
        ' side-effect free.
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, new_screen)
        Return pos
    End Function
    ''' <summary>
    ''' MoveScreen commands 1 to 6 pass indexes 0 to 5 to MoveScreenWindowCore.
    ''' </summary>
    Public Shared Sub MoveScreen1Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 0)
    End Sub
    Public Shared Sub MoveScreen2Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 1)
    End Sub
    Public Shared Sub MoveScreen3Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 2)
    End Sub
    Public Shared Sub MoveScreen4Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 3)
    End Sub
    Public Shared Sub MoveScreen5Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 4)
    End Sub
    Public Shared Sub MoveScreen6Window(ByVal wi As WindowInfo)
        WindowResidentCommands.MoveScreenWindowCore(wi, 5)
    End Sub
    ''' <summary>
    ''' Moves the window onto the monitor at index. The show state is not captured and reapplied as
    ''' in NextScreenWindow, and wi.ModifiedBounds is left unchanged; only the original bounds are
    ''' saved.
    ''' </summary>
    Private Shared Sub MoveScreenWindowCore(ByVal wi As WindowInfo, ByVal index As Integer)
        Dim new_screen As Screen, pos, current As Rectangle, screen As Screen
        screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        new_screen = WindowHelper.ScreenFromIndex(index)
        If new_screen Is Nothing Then
            Exit Sub
        End If
        If screen Is new_screen Then
            Exit Sub
        End If
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        pos = WindowHelper.GetMoveBounds(current, screen, new_screen)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
    End Sub
#End Region
#Region "PrevDisplaySwap"
    ''' <summary>
    ''' Swaps the windows of two monitors. Every visible top-level window on the monitor holding the
    ''' target moves to the previous monitor, and every one on the previous monitor moves to the
    ''' target's. The monitor comes from Screen.FromHandle on the window, not from the cursor.
    ''' </summary>
    Public Shared Sub PrevDisplaySwapWindow(ByVal wi As WindowInfo)
        ' A second call while a swap is running returns at once, since both swaps share
        ' displaySwapList.
        If displaySwapExecuting Then
            Exit Sub
        End If
        Try
            displaySwapExecuting = True
            Dim active As Screen
            active = Screen.FromHandle(wi.Handle)
            Dim prev_screen As Screen
            prev_screen = WindowHelper.PrevScreen(active)
            ' Exit Sub inside Try still runs the Finally block, so the flag is reset and the list
            ' cleared on these early exits too.
            If active Is Nothing OrElse prev_screen Is Nothing Then
                Exit Sub
            End If
            ' Monitors are compared by Bounds because Screen.FromHandle can return a new Screen
            ' object per call. Equal bounds here means there is no distinct monitor to swap with.
            If active.Bounds = prev_screen.Bounds Then
                Exit Sub
            End If
            ' Fills displaySwapList with each visible top-level window paired with the monitor it
            ' was on at enumeration time; the 0 lParam is not read by the callback.
            NativeMethod.EnumWindows(AddressOf WindowResidentCommands.DisplaySwapCallback, 0)
            ' These LINQ queries are deferred and run inside the For Each loops below, before
            ' Finally clears the list. Each pair keeps the monitor captured during enumeration, so
            ' windows moved by the first loop are not picked up again by the second query.
            Dim handles_active = From pair In displaySwapList Where pair.Key.Bounds = active.Bounds Select pair.Value
            Dim handles_prev = From pair In displaySwapList Where pair.Key.Bounds = prev_screen.Bounds Select pair.Value
            For Each handle As IntPtr In handles_active
                ' Windows that were on the target's monitor go to the previous monitor.
                WindowHelper.MoveWindowToScreen(handle, active, prev_screen)
            Next
            For Each handle As IntPtr In handles_prev
                ' Windows that were on the previous monitor go to the target's, completing the
                ' exchange.
                WindowHelper.MoveWindowToScreen(handle, prev_screen, active)
            Next
        Finally
            ' Emptying the list in Finally makes the next swap start clean even if a move threw.
            displaySwapList.Clear()
            displaySwapExecuting = False
        End Try
    End Sub
#End Region
#Region "NextDisplaySwap"
    ''' <summary>
    ''' Mirror of PrevDisplaySwapWindow using NextScreen. It shares displaySwapExecuting and
    ''' displaySwapList, so a previous and a next swap cannot overlap.
    ''' </summary>
    Public Shared Sub NextDisplaySwapWindow(ByVal wi As WindowInfo)
        If displaySwapExecuting Then
            Exit Sub
        End If
        Try
            displaySwapExecuting = True
            Dim active As Screen
            active = Screen.FromHandle(wi.Handle)
            Dim next_screen As Screen
            next_screen = WindowHelper.NextScreen(active)
            If active Is Nothing OrElse next_screen Is Nothing Then
                Exit Sub
            End If
            ' Equal bounds means NextScreen found no other monitor, so there is nothing to
            ' exchange.
            If active.Bounds = next_screen.Bounds Then
                Exit Sub
            End If
            NativeMethod.EnumWindows(AddressOf WindowResidentCommands.DisplaySwapCallback, 0)
            ' Deferred queries evaluated by the loops below. Membership comes from the monitor
            ' recorded during enumeration, not from where windows are after the first loop.
            Dim handles_active = From pair In displaySwapList Where pair.Key.Bounds = active.Bounds Select pair.Value
            Dim handles_next = From pair In displaySwapList Where pair.Key.Bounds = next_screen.Bounds Select pair.Value
            For Each handle As IntPtr In handles_active
                WindowHelper.MoveWindowToScreen(handle, active, next_screen)
            Next
            For Each handle As IntPtr In handles_next
                WindowHelper.MoveWindowToScreen(handle, next_screen, active)
            Next
        Finally
            ' Cleared in Finally so stale pairs never reach the next swap.
            displaySwapList.Clear()
            displaySwapExecuting = False
        End Try
    End Sub
#End Region
#Region "DisplaySwapCallback"
    ''' <summary>
    ''' Re-entry flag shared by both display swaps. It is set inside Try and reset in Finally.
    ''' </summary>
    Shared displaySwapExecuting As Boolean = False
    ''' <summary>
    ''' Monitor and handle pairs filled by DisplaySwapCallback. A list of pairs is used rather than
    ''' a dictionary keyed by Screen, so many windows on one monitor are all kept.
    ''' </summary>
    Shared displaySwapList As New List(Of KeyValuePair(Of Screen, IntPtr))()
    ''' <summary>
    ''' EnumWindows callback. Returning 1 on every path tells EnumWindows to continue, so the whole
    ''' top-level list is visited; windows failing the top-level or visibility test are skipped
    ''' rather than ending the walk.
    ''' </summary>
    Private Shared Function DisplaySwapCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        ' Screen.FromHandle picks the monitor holding the largest part of the window, so a window
        ' spanning two monitors counts for the one it mostly covers.
        displaySwapList.Add(New KeyValuePair(Of Screen, IntPtr)(Screen.FromHandle(handle), handle))
        Return 1
    End Function
#End Region
#Region "MaxHeight"
    ''' <summary>
    ''' Previews stretching the window to the full working-area height of the cursor's monitor while
    ''' keeping X and width. Window (300,200,800,600) on working area (0,0,1920,1040) gives
    ''' (300,0,800,1040). It returns Empty when CanSizeChange rejects the window.
    ''' </summary>
    Public Shared Function MaxHeightBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, current.Width, screen.WorkingArea.Height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the full-height stretch. Windows that cannot be resized are left untouched and
    ''' nothing is recorded.
    ''' </summary>
    Public Shared Sub MaxHeightWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, current.Width, screen.WorkingArea.Height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "MaxWidth"
    ''' <summary>
    ''' Previews stretching the window across the working-area width while keeping Y and height.
    ''' Window (300,200,800,600) on working area (0,0,1920,1040) gives (0,200,1920,600).
    ''' </summary>
    Public Shared Function MaxWidthBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim work_area As Rectangle = screen.WorkingArea
        Dim pos As New Rectangle(work_area.X, current.Y, screen.WorkingArea.Width, current.Height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the full-width stretch, saving the original rectangle the same way as the position
    ''' commands.
    ''' </summary>
    Public Shared Sub MaxWidthWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim work_area As Rectangle = screen.WorkingArea
        Dim pos As New Rectangle(work_area.X, current.Y, screen.WorkingArea.Width, current.Height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "MaxSize"
    ''' <summary>
    ''' Previews the window filling the whole working area of the cursor's monitor. The window's
    ''' current size plays no part in the result.
    ''' </summary>
    Public Shared Function MaxSizeBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim pos As Rectangle = screen.WorkingArea
        Return pos
    End Function
    ''' <summary>
    ''' Resizes the window to the working area through ShowWindowRestoreBounds rather than
    ''' maximizing it with SW_MAXIMIZE, so the plugin's Bounds and ModifiedBounds bookkeeping
    ''' applies as for other placements.
    ''' </summary>
    Public Shared Sub MaxSizeWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim pos As Rectangle = screen.WorkingArea
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "AllScreenMaxSize"
    ''' <summary>
    ''' Previews one rectangle spanning every monitor; non-resizable windows get Empty.
    ''' </summary>
    Public Shared Function AllScreenMaxSizeBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim left = Integer.MaxValue
        Dim right = Integer.MinValue
        Dim top = Integer.MaxValue
        Dim bottom = Integer.MinValue
        ' The result is the union of all monitors' working areas. The bounds start empty, so
        ' the union spans only the working areas. Working areas (0,0,1920,1040) and (1920,0,1280,984)
        ' give (0,0,3200,1040). Adding a monitor at (-1280,0,1280,1024) to the first gives
        ' (-1280,0,3200,1040).
        For Each each_screen As Screen In Screen.AllScreens
            left = Math.Min(each_screen.WorkingArea.Left, left)
            right = Math.Max(each_screen.WorkingArea.Right, right)
            top = Math.Min(each_screen.WorkingArea.Top, top)
            bottom = Math.Max(each_screen.WorkingArea.Bottom, bottom)
        Next
        ' Rectangle Right and Bottom are X+Width and Y+Height, so right - left and bottom - top
        ' are the width and height directly.
        Dim rect = New Rectangle(left, top, (right - left), (bottom - top))
        Dim pos As Rectangle = rect
        Return pos
    End Function
    ''' <summary>
    ''' Sizes the window to the union of all working areas. With monitors of different heights the
    ''' union also covers strips that no monitor shows, as in the 1040 versus 984 example above.
    ''' </summary>
    Public Shared Sub AllScreenMaxSizeWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim left = Integer.MaxValue
        Dim right = Integer.MinValue
        Dim top = Integer.MaxValue
        Dim bottom = Integer.MinValue
        ' Same union as the preview, seeded empty, so it spans only the working areas.
        For Each each_screen As Screen In Screen.AllScreens
            left = Math.Min(each_screen.WorkingArea.Left, left)
            right = Math.Max(each_screen.WorkingArea.Right, right)
            top = Math.Min(each_screen.WorkingArea.Top, top)
            bottom = Math.Max(each_screen.WorkingArea.Bottom, bottom)
        Next
        Dim rect = New Rectangle(left, top, (right - left), (bottom - top))
        Dim pos As Rectangle = rect
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchLeft"
    ''' <summary>
    ''' Previews moving the left edge to the working area's left while the right edge stays. Window
    ''' (300,200,800,600) with working-area left 0 has Right 1100, so the result is
    ''' (0,200,1100,600).
    ''' </summary>
    Public Shared Function StretchLeftBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        ' A window already starting left of the working area would shrink if stretched. Its width
        ' is kept and it is only moved to the left edge: X -50 with width 800 gives X 0, width
        ' 800.
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim pos As New Rectangle(screen.WorkingArea.X, current.Y, width, current.Height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the left stretch with the same overhang rule, then records the result.
    ''' </summary>
    Public Shared Sub StretchLeftWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim pos As New Rectangle(screen.WorkingArea.X, current.Y, width, current.Height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchRight"
    ''' <summary>
    ''' Previews moving the right edge to the working area's right while the left stays. X 300 with
    ''' width 800 and working-area Right 1920 gives width 1620 at X 300.
    ''' </summary>
    Public Shared Function StretchRightBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        ' When the window already overhangs the right edge, the width is kept and X shifts so the
        ' right edge lands on the working area: X 1500 with width 800 becomes X 1120.
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim pos As New Rectangle(current.X, current.Y, width, current.Height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the right stretch, including the shift of an overhanging window back inside the
    ''' right edge.
    ''' </summary>
    Public Shared Sub StretchRightWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim pos As New Rectangle(current.X, current.Y, width, current.Height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchTop"
    ''' <summary>
    ''' Previews moving the top edge to the working area's top while the bottom stays. Y 200 with
    ''' height 600 and top 0 gives height 800 at Y 0.
    ''' </summary>
    Public Shared Function StretchTopBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        ' A window already above the working area keeps its height and is only moved down to the
        ' top edge.
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, current.Width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top stretch; non-resizable windows are left untouched.
    ''' </summary>
    Public Shared Sub StretchTopWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, current.Width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchBottom"
    ''' <summary>
    ''' Previews moving the bottom edge to the working area's bottom while the top stays. Y 200 with
    ''' working-area Bottom 1040 gives height 840.
    ''' </summary>
    Public Shared Function StretchBottomBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        ' An overhanging window keeps its height and shifts up: Y 600 with height 600 and Bottom
        ' 1040 becomes Y 440.
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(current.X, current.Y, current.Width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom stretch with the same overhang shift.
    ''' </summary>
    Public Shared Sub StretchBottomWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(current.X, current.Y, current.Width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchTopLeft"
    ''' <summary>
    ''' Combines the left and top stretches, deciding each axis independently. Window
    ''' (300,200,800,600) on working area (0,0,1920,1040) gives (0,0,1100,800).
    ''' </summary>
    Public Shared Function StretchTopLeftBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        ' Both edges snap to the working area's origin; only width and height depend on the
        ' window.
        Dim pos As New Rectangle(screen.WorkingArea.X, screen.WorkingArea.Y, width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top-left stretch. Overhang on either axis keeps that axis's size.
    ''' </summary>
    Public Shared Sub StretchTopLeftWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        Dim pos As New Rectangle(screen.WorkingArea.X, screen.WorkingArea.Y, width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchTopRight"
    ''' <summary>
    ''' Combines the right and top stretches. Window (300,200,800,600) on working area
    ''' (0,0,1920,1040) gives (300,0,1620,800).
    ''' </summary>
    Public Shared Function StretchTopRightBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            ' The shifted X feeds into pos, so an overhanging window is pulled back inside the
            ' right edge while its top still stretches.
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the top-right stretch with the same per-axis rules.
    ''' </summary>
    Public Shared Sub StretchTopRightWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim height As Integer = (current.Bottom - screen.WorkingArea.Top)
        If current.Top < screen.WorkingArea.Top Then
            height = current.Height
        End If
        Dim pos As New Rectangle(current.X, screen.WorkingArea.Y, width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchBottomLeft"
    ''' <summary>
    ''' Combines the left and bottom stretches. Window (300,200,800,600) on working area
    ''' (0,0,1920,1040) gives (0,200,1100,840).
    ''' </summary>
    Public Shared Function StretchBottomLeftBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(screen.WorkingArea.X, current.Y, width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom-left stretch; each axis keeps its own overhang rule.
    ''' </summary>
    Public Shared Sub StretchBottomLeftWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (current.Right - screen.WorkingArea.Left)
        If current.Left < screen.WorkingArea.Left Then
            width = current.Width
        End If
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(screen.WorkingArea.X, current.Y, width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "StretchBottomRight"
    ''' <summary>
    ''' Combines the right and bottom stretches; the left and top edges stay unless the window
    ''' overhangs. Window (300,200,800,600) on working area (0,0,1920,1040) gives
    ''' (300,200,1620,840).
    ''' </summary>
    Public Shared Function StretchBottomRightBounds(ByVal wi As WindowInfo) As Rectangle
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Return Rectangle.Empty
        End If
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(current.X, current.Y, width, height)
        Return pos
    End Function
    ''' <summary>
    ''' Applies the bottom-right stretch and records it as the newest placed rectangle.
    ''' </summary>
    Public Shared Sub StretchBottomRightWindow(ByVal wi As WindowInfo)
        If Not NativeMethodManaged.CanSizeChange(wi.Handle) Then
            Exit Sub
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim width As Integer = (screen.WorkingArea.Right - current.Left)
        If current.Right > screen.WorkingArea.Right Then
            width = current.Width
            current.X = (screen.WorkingArea.Right - current.Width)
        End If
        Dim height As Integer = (screen.WorkingArea.Bottom - current.Top)
        If current.Bottom > screen.WorkingArea.Bottom Then
            height = current.Height
            current.Y = (screen.WorkingArea.Bottom - current.Height)
        End If
        Dim pos As New Rectangle(current.X, current.Y, width, height)
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        wi.ModifiedBounds = pos
    End Sub
#End Region
#Region "BringToFrontWindow"
    ''' <summary>
    ''' Activates the lowest visible top-level window. EnumWindows walks top-level windows from the
    ''' top of the Z-order down, so the last one the callback records is the lowest. Repeated calls
    ''' cycle through the stack. The wi argument is not read.
    ''' </summary>
    Public Shared Sub BringToFrontWindow(ByVal wi As WindowInfo)
        Dim active As IntPtr
        active = NativeMethodManaged.GetForegroundWindow()
        bottomWindow = IntPtr.Zero
        NativeMethod.EnumWindows(AddressOf WindowResidentCommands.BringToFrontWindowCallback, 0)
        ' Zero means no window passed the top-level and visibility checks.
        If bottomWindow = IntPtr.Zero Then
            Exit Sub
        End If
        ' If the lowest window is already in the foreground there is nothing to raise; a zero
        ' foreground handle skips this test.
        If active <> IntPtr.Zero Then
            If active = bottomWindow Then
                Exit Sub
            End If
        End If
        ' A minimized window is restored first so that activating it also shows it.
        If NativeMethodManaged.IsMinimized(bottomWindow) Then
            NativeMethod.ShowWindow(bottomWindow, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(bottomWindow)
        Else
            NativeMethodManaged.SetForegroundWindow(bottomWindow)
        End If
    End Sub
    ''' <summary>
    ''' EnumWindows callback that keeps overwriting bottomWindow, so after the pass only the last
    ''' passing window remains. It returns 1 so enumeration runs to the end.
    ''' </summary>
    Private Shared Function BringToFrontWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        bottomWindow = handle
        Return 1
    End Function
#End Region
#Region "SendToBack"
    ''' <summary>
    ''' Sends the target to the bottom of the Z-order and activates the first non-topmost window
    ''' after it. It walks at most 21 windows (0 To 20) through GetNextWindow, skipping topmost
    ''' ones. If all 21 are topmost, nothing changes.
    ''' </summary>
    Public Shared Sub SendToBackWindow(ByVal wi As WindowInfo)
        Dim next_handle As IntPtr, target_handle As IntPtr = wi.Handle
        next_handle = target_handle
        For i As Integer = 0 To 20
            next_handle = WindowHelper.GetNextWindow(next_handle)
            ' Zero ends the chain; neither the target nor any other window is touched.
            If next_handle = IntPtr.Zero Then
                Exit Sub
            End If
            If NativeMethodManaged.IsTopMost(next_handle) Then
                Continue For
            End If
            ' HWND_BOTTOM with SWP_NOMOVE Or SWP_NOSIZE changes only the Z-order, and the zero
            ' position and size are ignored. A topmost target is not lowered, but the next window
            ' is still activated.
            If Not NativeMethodManaged.IsTopMost(target_handle) Then
                NativeMethod.SetWindowPos(target_handle, HWND_BOTTOM, 0, 0, 0, 0, SWP.SWP_NOMOVE Or SWP.SWP_NOSIZE)
            End If
            If NativeMethodManaged.IsMinimized(next_handle) Then
                NativeMethod.ShowWindow(next_handle, SW_RESTORE)
                NativeMethodManaged.SetForegroundWindow(next_handle)
            Else
                NativeMethodManaged.SetForegroundWindow(next_handle)
            End If
            ' Only the first non-topmost window found is handled.
            Exit For
        Next
    End Sub
#End Region
#Region "ActiveNext"
    ''' <summary>
    ''' Activates the window GetNextWindow returns for the target, restoring it first if minimized.
    ''' Unlike SendToBack it skips no topmost windows and does not lower the target.
    ''' </summary>
    Public Shared Sub ActiveNextWindow(ByVal wi As WindowInfo)
        Dim next_window As IntPtr
        next_window = WindowHelper.GetNextWindow(wi.Handle)
        If next_window = IntPtr.Zero Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(next_window) Then
            NativeMethod.ShowWindow(next_window, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(next_window)
        Else
            NativeMethodManaged.SetForegroundWindow(next_window)
        End If
    End Sub
#End Region
#Region "WindowSwitcher"
    ''' <summary>
    ''' Starts the program at WindowHelper.WindowSwitcherPath. Using disposes the returned Process
    ''' object at once, which frees the handle without stopping the program, and Using accepts a
    ''' Nothing result.
    ''' </summary>
    Public Shared Sub WindowSwitcher(ByVal wi As WindowInfo)
        Using Process.Start(WindowHelper.WindowSwitcherPath)
        End Using
    End Sub
#End Region
#Region "WindowMarking"
    ''' <summary>
    ''' Rebuilds the marked-window list. markWindows is emptied and refilled in Z-order from the
    ''' top, and its first nine entries are copied into resident.MarkWindowList, so slot 1 is the
    ''' highest-stacked non-topmost window. The notification and WindowMarkingExecute run
    ''' afterwards, so they see the new marks.
    ''' </summary>
    Public Shared Sub WindowMarking(ByVal wi As WindowInfo)
        ' Cleared first because the list is Shared and keeps entries between calls.
        markWindows.Clear()
        NativeMethod.EnumWindows(AddressOf WindowResidentCommands.WindowMarkingWindowCallback, 0)
        Dim resident As WindowResident = WindowResident.Instance
        resident.MarkWindowList.Clear()
        For Each handle As IntPtr In markWindows
            resident.MarkWindowList.Add(handle)
            ' Nine matches the nine WindowMarkActive commands; any further windows are left
            ' unmarked.
            If resident.MarkWindowList.Count = 9 Then
                Exit For
            End If
        Next
        Global.Ralletor.OneTouchKeyboard.Plugin.WindowMarking.ShowNotifyState()
        resident.WindowMarkingExecute()
    End Sub
    ''' <summary>
    ''' Scratch list for WindowMarking, filled by WindowMarkingWindowCallback in enumeration order.
    ''' </summary>
    Shared markWindows As New List(Of IntPtr)()
    Private Shared Function WindowMarkingWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        ' Topmost windows are left out, so they never take a mark slot.
        If Not NativeMethodManaged.IsTopMost(handle) Then
            markWindows.Add(handle)
        End If
        Return 1
    End Function
#End Region

#Region "WindowMarkActive1-9"
    ''' <summary>
    ''' Activates the window in mark slot 1 (index 0). It exits when nothing was marked, or when
    ''' IsWindow returns 0 because the marked window has since been destroyed.
    ''' </summary>
    Public Shared Sub WindowMarkActive1(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 1
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 2: index num - 1 = 1, which needs at least two marked windows.
    ''' </summary>
    Public Shared Sub WindowMarkActive2(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 2
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 3, index 2; it exits if fewer than three windows were marked.
    ''' </summary>
    Public Shared Sub WindowMarkActive3(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 3
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 4, index 3; a destroyed handle is skipped through IsWindow.
    ''' </summary>
    Public Shared Sub WindowMarkActive4(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 4
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 5, index 4; a minimized window is restored before activation.
    ''' </summary>
    Public Shared Sub WindowMarkActive5(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 5
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 6, index 5; it needs at least six marks.
    ''' </summary>
    Public Shared Sub WindowMarkActive6(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 6
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 7, index 6; it needs at least seven marks.
    ''' </summary>
    Public Shared Sub WindowMarkActive7(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 7
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 8, index 7; it needs at least eight marks.
    ''' </summary>
    Public Shared Sub WindowMarkActive8(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 8
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
    ''' <summary>
    ''' Slot 9, index 8, the last slot WindowMarking fills.
    ''' </summary>
    Public Shared Sub WindowMarkActive9(ByVal wi As WindowInfo)
        Dim handle As IntPtr
        Dim num As Integer = 9
        Dim resident As WindowResident = WindowResident.Instance
        If resident.MarkWindowList.Count < num Then
            Exit Sub
        End If
        handle = resident.MarkWindowList.Item(num - 1)
        If NativeMethod.IsWindow(handle) = 0 Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If
    End Sub
#End Region
#Region "MaximizedWindowStep"
    ''' <summary>
    ''' Previews the maximize step. It returns Empty when the window is already maximized, when it
    ''' is minimized (the step then only restores), or when it cannot maximize. Otherwise it returns
    ''' the working area of the monitor holding the window, from Screen.FromHandle rather than the
    ''' cursor.
    ''' </summary>
    Public Shared Function MaximizedWindowStepBounds(ByVal wi As WindowInfo) As Rectangle
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            Return Rectangle.Empty
        End If
        If NativeMethodManaged.IsMinimized(wi.Handle) Then
            Return Rectangle.Empty
        End If
        If NativeMethodManaged.CanMaximize(wi.Handle) Then
            Dim screen_in = System.Windows.Forms.Screen.FromHandle(wi.Handle)
            Return screen_in.WorkingArea
        Else
            Return Rectangle.Empty
        End If
    End Function
    ''' <summary>
    ''' Moves one step towards maximized per call: minimized becomes restored, normal becomes
    ''' maximized, and maximized stays. Only the normal-to-maximized step saves the bounds, since
    ''' only then does GetWindowBounds give the normal rectangle.
    ''' </summary>
    Public Shared Sub MaximizedWindowStep(ByVal wi As WindowInfo)
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMinimized(wi.Handle) Then
            NativeMethod.ShowWindow(wi.Handle, SW_RESTORE)
        ElseIf NativeMethodManaged.CanMaximize(wi.Handle) Then
            Dim current As Rectangle = NativeMethodManaged.GetWindowBounds(wi.Handle)
            NativeMethod.ShowWindow(wi.Handle, SW_MAXIMIZE)
            If Not wi.IsModifiedBounds(current) Then
                wi.Bounds = current
            End If
        End If
    End Sub
#End Region
#Region "MinimizedWindow"
    ''' <summary>
    ''' Minimizes from either state. The current bounds are saved only when coming from the normal
    ''' state, not from a maximized one.
    ''' </summary>
    Public Shared Sub MinimizedWindow(ByVal wi As WindowInfo)
        If NativeMethodManaged.IsMinimized(wi.Handle) Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            NativeMethod.ShowWindow(wi.Handle, SW_MINIMIZE)
        ElseIf NativeMethodManaged.CanMinimize(wi.Handle) Then
            Dim current As Rectangle = NativeMethodManaged.GetWindowBounds(wi.Handle)
            NativeMethod.ShowWindow(wi.Handle, SW_MINIMIZE)
            If Not wi.IsModifiedBounds(current) Then
                wi.Bounds = current
            End If
        End If
    End Sub
#End Region
#Region "MinimizedWindowStep"
    ''' <summary>
    ''' Moves one step towards minimized per call: maximized becomes restored, normal becomes
    ''' minimized, and minimized stays. Bounds are saved only on the normal-to-minimized step.
    ''' </summary>
    Public Shared Sub MinimizedWindowStep(ByVal wi As WindowInfo)
        If NativeMethodManaged.IsMinimized(wi.Handle) Then
            Exit Sub
        End If
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            NativeMethod.ShowWindow(wi.Handle, SW_RESTORE)
        ElseIf NativeMethodManaged.CanMinimize(wi.Handle) Then
            Dim current As Rectangle = NativeMethodManaged.GetWindowBounds(wi.Handle)
            NativeMethod.ShowWindow(wi.Handle, SW_MINIMIZE)
            If Not wi.IsModifiedBounds(current) Then
                wi.Bounds = current
            End If
        End If
    End Sub
#End Region
#Region "CloseWindow"
    ''' <summary>
    ''' PostMessage queues WM_CLOSE and returns without waiting. The window closes on its own
    ''' schedule and may prompt or decline.
    ''' </summary>
    Public Shared Sub CloseWindow(ByVal wi As WindowInfo)
        NativeMethod.PostMessage(wi.Handle, WM.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
    End Sub
#End Region
#Region "OpacityWindow"
    ''' <summary>
    ''' Raises opacity by 25 per call up to 255. It starts from wi.Alpha, replaced by the window's
    ''' layered alpha when it has the layered style; if that read throws, wi.Alpha is used. For
    ''' example, 200 becomes 225, 225 becomes 255, and 255 is left as it is.
    ''' </summary>
    Public Shared Sub OpacityWindow(ByVal wi As WindowInfo)
        Dim a As Byte = wi.Alpha
        If NativeMethodManaged.IsLayeredStyle(wi.Handle) Then
            Try
                a = NativeMethodManaged.GetLayeredAlpha(wi.Handle)
            Catch ex As Exception
            End Try
        End If
        If a = 255 Then
            Exit Sub
        Else
            ' Values from 221 to 254 go straight to 255, so a + 25 is only computed for a <= 220
            ' and stays within Byte.
            If a >= 221 Then
                a = 255
            Else
                a = Convert.ToByte(a + 25)
            End If
        End If
        ' wi.Alpha keeps the value so the next call starts from it when no layered alpha can be
        ' read.
        NativeMethodManaged.SetLayeredAlpha(wi.Handle, a)
        wi.Alpha = a
    End Sub
#End Region
#Region "TransparentWindow"
    ''' <summary>
    ''' Lowers opacity by 25 per call down to a floor of 30. For example, 200 becomes 175, 50 clamps
    ''' to 30, and 30 or less is left as it is.
    ''' </summary>
    Public Shared Sub TransparentWindow(ByVal wi As WindowInfo)
        Dim a As Byte = wi.Alpha
        If NativeMethodManaged.IsLayeredStyle(wi.Handle) Then
            Try
                a = NativeMethodManaged.GetLayeredAlpha(wi.Handle)
            Catch ex As Exception
            End Try
        End If
        If a <= 30 Then
            Exit Sub
        Else
            ' a is above 30 here, so a - 25 is at least 6 and cannot go below zero. The clamp then
            ' lifts results from 6 to 30 up to 30.
            a = Convert.ToByte(a - 25)
            If a <= 30 Then
                a = 30
            End If
        End If
        NativeMethodManaged.SetLayeredAlpha(wi.Handle, a)
        wi.Alpha = a
    End Sub
#End Region
#Region "TopMostWindow"
    ''' <summary>
    ''' Toggles the topmost flag: a topmost window loses it, any other window gains it.
    ''' </summary>
    Public Shared Sub TopMostWindow(ByVal wi As WindowInfo)
        If NativeMethodManaged.IsTopMost(wi.Handle) Then
            NativeMethodManaged.SetTopMost(wi.Handle, False)
        Else
            NativeMethodManaged.SetTopMost(wi.Handle, True)
        End If
    End Sub
#End Region
#Region "AllCloseWindow"
    ''' <summary>
    ''' Posts WM_CLOSE to every visible top-level window EnumWindows reports, in any process and
    ''' including the target. wi is not consulted.
    ''' </summary>
    Public Shared Sub AllCloseWindow(ByVal wi As WindowInfo)
        ' Cleared first because the Shared list keeps entries from the previous call.
        closeWindows.Clear()
        NativeMethod.EnumWindows(AddressOf WindowResidentCommands.AllCloseWindowCallback, 0)
        ' ToArray iterates over a copy of the collected handles.
        For Each handle As IntPtr In closeWindows.ToArray()
            NativeMethod.PostMessage(handle, WM.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
        Next
    End Sub
    ''' <summary>
    ''' Handles collected by AllCloseWindowCallback for one AllCloseWindow call.
    ''' </summary>
    Shared closeWindows As New List(Of IntPtr)()
    Private Shared Function AllCloseWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        closeWindows.Add(handle)
        Return 1
    End Function
#End Region
#Region "AllNomalWindow"
    ''' <summary>
    ''' Returns every visible top-level window to the normal state. Where a window still sits at the
    ''' rectangle the plugin placed, it moves back to its saved original bounds. Focus then goes
    ''' back to the target.
    ''' </summary>
    Public Shared Sub AllNomalWindow(ByVal wi As WindowInfo)
        If allNomalExecuting Then
            Exit Sub
        End If
        Try
            allNomalExecuting = True
            Dim origin As IntPtr
            origin = wi.Handle
            NativeMethod.EnumWindows(AddressOf WindowResidentCommands.AllNomalWindowCallback, 0)
            ' Reversing makes the loop start from the bottom of the enumeration order and end with
            ' the top.
            allNomalList.Reverse()
            For Each handle As IntPtr In allNomalList
                WindowHelper.NomalWindowNoAnimation(handle)
                Dim current As Rectangle
                current = WindowHelper.GetBoundsShowWindowRestore(handle)
                Dim wi_loop As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
                ' Moves the window back only when wi_loop holds saved bounds and IsModifiedBounds
                ' accepts current as the plugin-placed rectangle. A window the user has moved
                ' since keeps its position.
                If wi_loop.ContainsBounds() AndAlso wi_loop.IsModifiedBounds(current) Then
                    ' MoveWindow with TRUE repaints the window at the restored rectangle.
                    NativeMethod.MoveWindow(handle, wi_loop.Bounds.X, wi_loop.Bounds.Y, wi_loop.Bounds.Width, wi_loop.Bounds.Height, NativeMethod.Win32Bool.TRUE)
                End If
            Next
            ' Runs after all windows are processed, so the target ends up active and raised above
            ' the restored windows.
            NativeMethodManaged.SetForegroundWindow(origin)
            WindowHelper.BringToFront(origin)
        Finally
            allNomalList.Clear()
            allNomalExecuting = False
        End Try
    End Sub
    ''' <summary>
    ''' Re-entry flag for AllNomalWindow; reset in Finally.
    ''' </summary>
    Shared allNomalExecuting As Boolean = False
    ''' <summary>
    ''' Handles gathered by AllNomalWindowCallback; cleared in Finally after each run.
    ''' </summary>
    Shared allNomalList As New List(Of IntPtr)()
    Private Shared Function AllNomalWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        allNomalList.Add(handle)
        Return 1
    End Function
#End Region
#Region "AllMinimizedWindow"
    ''' <summary>
    ''' Minimizes every visible, minimizable top-level window. Normal-state windows first have their
    ''' bounds saved.
    ''' </summary>
    Public Shared Sub AllMinimizedWindow(ByVal wi As WindowInfo)
        If allMinimizedExecuting Then
            Exit Sub
        End If
        Try
            allMinimizedExecuting = True
            NativeMethod.EnumWindows(AddressOf WindowResidentCommands.AllMinimizedWindowCallback, 0)
            For Each handle As IntPtr In allMinimizedList
                ' Bounds are saved only for windows in the normal state. Maximized or already
                ' minimized windows report no normal rectangle here, so their saved bounds are
                ' left as they were.
                If Not NativeMethodManaged.IsMaximized(handle) AndAlso Not NativeMethodManaged.IsMinimized(handle) Then
                    Dim wi_set As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
                    Dim current As Rectangle = NativeMethodManaged.GetWindowBounds(handle)
                    If Not wi_set.IsModifiedBounds(current) Then
                        wi_set.Bounds = current
                    End If
                End If
                ' Every collected window is minimized, including maximized ones.
                WindowHelper.MinimizedWindowNoAnimation(handle)
            Next
        Finally
            allMinimizedList.Clear()
            allMinimizedExecuting = False
        End Try
    End Sub
    ''' <summary>
    ''' Re-entry flag for AllMinimizedWindow.
    ''' </summary>
    Shared allMinimizedExecuting As Boolean = False
    ''' <summary>
    ''' Handles gathered by AllMinimizedWindowCallback; cleared in Finally.
    ''' </summary>
    Shared allMinimizedList As New List(Of IntPtr)()
    ''' <summary>
    ''' EnumWindows callback that also drops windows CanMinimize rejects, so they are never
    ''' minimized or recorded. It returns 1 to keep enumerating.
    ''' </summary>
    Private Shared Function AllMinimizedWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.CanMinimize(handle) Then
            Return 1
        End If
        allMinimizedList.Add(handle)
        Return 1
    End Function
#End Region
#Region "ActiveOnly"
    ''' <summary>
    ''' Works as a toggle around the target. If other windows are shown, they are minimized and
    ''' their normal bounds saved. If none are shown, the ones that are minimized are brought back
    ''' and the target is reactivated.
    ''' </summary>
    Public Shared Sub ActiveOnlyWindow(ByVal wi As WindowInfo)
        If activeOnlyExecuting Then
            Exit Sub
        End If
        Try
            activeOnlyExecuting = True
            Dim p As NativeMethod.EnumWindowsCallback = AddressOf WindowResidentCommands.ActiveOnlyWindowCallback
            Dim origin As IntPtr
            origin = wi.Handle
            ' The target's handle goes in as lParam so the callback can leave it out of both
            ' lists.
            NativeMethod.EnumWindows(p, origin.ToInt32)
            ' Nothing other than the target is showing, so this call undoes an earlier one by
            ' bringing minimized windows back.
            If visibleList.Count = 0 Then
                ' Reversed so windows are shown from the bottom of the enumeration order upwards.
                minimizedList.Reverse()
                For Each handle As IntPtr In minimizedList
                    Dim current As Rectangle = NativeMethodManaged.GetWindowRestoreBounds(handle)
                    ' SW_SHOWNOACTIVATE shows each window at its restore rectangle without taking
                    ' focus; focus goes to the target once afterwards.
                    NativeMethodManaged.SetWindowRestoreBounds(handle, current, SW_SHOWNOACTIVATE)
                Next
                NativeMethodManaged.SetForegroundWindow(wi.Handle)
                WindowHelper.BringToFront(wi.Handle)
            Else
                For Each handle As IntPtr In visibleList
                    ' Maximized windows are minimized without saving bounds, since their current
                    ' rectangle is not a normal one.
                    If Not NativeMethodManaged.IsMaximized(handle) Then
                        Dim wi_set As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
                        Dim current As Rectangle = NativeMethodManaged.GetWindowBounds(handle)
                        If Not wi_set.IsModifiedBounds(current) Then
                            wi_set.Bounds = current
                        End If
                    End If
                    WindowHelper.MinimizedWindowNoAnimation(handle)
                Next
            End If
        Finally
            visibleList.Clear()
            minimizedList.Clear()
            activeOnlyExecuting = False
        End Try
    End Sub
    ''' <summary>
    ''' Re-entry flag for ActiveOnlyWindow.
    ''' </summary>
    Shared activeOnlyExecuting As Boolean = False
    ''' <summary>
    ''' Other windows that are shown and not minimized; these get minimized.
    ''' </summary>
    Shared visibleList As New List(Of IntPtr)()
    ''' <summary>
    ''' Other windows already minimized; these get shown again when visibleList ends up empty.
    ''' </summary>
    Shared minimizedList As New List(Of IntPtr)()
    ''' <summary>
    ''' Sorts each visible, minimizable top-level window other than the target into minimizedList or
    ''' visibleList. It returns 1 so enumeration continues.
    ''' </summary>
    Private Shared Function ActiveOnlyWindowCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer ' EnumWindowsProc
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return 1
        End If
        If handle.ToInt32 = lParam Then
            Return 1
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return 1
        End If
        If Not NativeMethodManaged.CanMinimize(handle) Then
            Return 1
        End If
        If NativeMethodManaged.IsMinimized(handle) Then
            minimizedList.Add(handle)
        Else
            visibleList.Add(handle)
        End If
        Return 1
    End Function
#End Region
#Region "Custom1-6"
    ''' <summary>
    ''' Custom commands 1 to 6 pass indexes 0 to 5 to CustomBoundsCore, which builds the setting
    ''' keys from that index through WindowResidentSettingKey.
    ''' </summary>
    Public Shared Function Custom1Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 0)
        Return pos
    End Function
    Public Shared Function Custom2Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 1)
        Return pos
    End Function
    Public Shared Function Custom3Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 2)
        Return pos
    End Function
    Public Shared Function Custom4Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 3)
        Return pos
    End Function
    Public Shared Function Custom5Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 4)
        Return pos
    End Function
    Public Shared Function Custom6Bounds(ByVal wi As WindowInfo) As Rectangle
        Dim pos As Rectangle = WindowResidentCommands.CustomBoundsCore(wi, 5)
        Return pos
    End Function
    ''' <summary>
    ''' Previews a user-configured command from WindowResident.Instance.Setting. It resolves the
    ''' state first, then the target monitor, then the position, each step only when its key exists.
    ''' Missing keys leave pos at the window's current bounds.
    ''' </summary>
    Private Shared Function CustomBoundsCore(ByVal wi As WindowInfo, ByVal index As Integer) As Rectangle
        Dim setting As Dictionary(Of String, String) = WindowResident.Instance.Setting
        Dim current As Rectangle
        current = NativeMethodManaged.GetWindowBounds(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim screen_original As Screen = screen
        'State
        If setting.ContainsKey(WindowResidentSettingKey.CWindowState(index)) Then
            ' A maximize setting returns the working area of the window's own monitor, and a
            ' minimize setting returns Empty because there is no rectangle to show. If the window
            ' cannot take that state, the preview falls through to the screen and position steps.
            Select Case setting.Item(WindowResidentSettingKey.CWindowState(index))
                Case "最大化"
                    If NativeMethodManaged.CanMaximize(wi.Handle) Then
                        Return System.Windows.Forms.Screen.FromHandle(wi.Handle).WorkingArea
                    End If
                Case "最小化"
                    If NativeMethodManaged.CanMinimize(wi.Handle) Then
                        Return Rectangle.Empty
                    End If
            End Select
        End If
        Dim pos As Rectangle = current
        'Screen
        If setting.ContainsKey(WindowResidentSettingKey.CScreen(index)) Then
            Select Case setting.Item(WindowResidentSettingKey.CScreen(index))
                Case "前のモニター"
                    Dim prev_screen = WindowHelper.PrevScreen(screen)
                    ' If PrevScreen gives back the current monitor, screen is unchanged and
                    ' GetMoveBounds maps pos onto the same monitor.
                    If Not screen Is prev_screen Then
                        screen = prev_screen
                    End If
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
                Case "次のモニター"
                    Dim next_screen = WindowHelper.NextScreen(screen)
                    If Not screen Is next_screen Then
                        screen = next_screen
                    End If
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
                Case "現在のモニター"
                Case Else
                    ' Any other value is read as a 1-based monitor number from character 9 on
                    ' (Substring(8)), then turned into the 0-based index ScreenFromIndex takes. A
                    ' value that is too short or not numeric there makes Substring or
                    ' Integer.Parse throw.
                    Dim index_screen As Integer = Integer.Parse(setting.Item(WindowResidentSettingKey.CScreen(index)).Substring(8)) - 1
                    Dim prev_screen = WindowHelper.ScreenFromIndex(index_screen)
                    ' An unknown monitor number leaves screen as it was, so the move maps onto the
                    ' cursor's monitor.
                    If Not prev_screen Is Nothing Then
                        screen = prev_screen
                    End If
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
            End Select
        End If
        'Position
        If setting.ContainsKey(WindowResidentSettingKey.CPosition(index)) Then
            Select Case setting.Item(WindowResidentSettingKey.CPosition(index))
                Case "変更しない"
                Case "移動する"
                    ' The left and top keys are read only in these cases. A missing key makes Item
                    ' throw KeyNotFoundException, and a non-numeric value makes Integer.Parse
                    ' throw.
                    pos.X = Integer.Parse(setting.Item(WindowResidentSettingKey.CLeft(index)))
                    pos.Y = Integer.Parse(setting.Item(WindowResidentSettingKey.CTop(index)))
                    ' The configured coordinates may lie off every monitor, so OutOfScreenToScreen
                    ' brings the rectangle back onto a screen.
                    pos = WindowHelper.OutOfScreenToScreen(pos)
                Case "サイズ変更する"
                    ' Fixed-size windows keep their current size; the configured width and height
                    ' are ignored.
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                Case "移動とサイズ変更をする"
                    pos.X = Integer.Parse(setting.Item(WindowResidentSettingKey.CLeft(index)))
                    pos.Y = Integer.Parse(setting.Item(WindowResidentSettingKey.CTop(index)))
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                    pos = WindowHelper.OutOfScreenToScreen(pos)
                Case "上側"
                    ' The edge placements use the monitor chosen by the screen step and replace
                    ' pos entirely, discarding any mapping done above.
                    pos = WindowHelper.GetTopPosition(screen, wi.Handle)
                Case "下側"
                    pos = WindowHelper.GetBottomPosition(screen, wi.Handle)
                Case "左側"
                    pos = WindowHelper.GetLeftPosition(screen, wi.Handle)
                Case "右側"
                    pos = WindowHelper.GetRightPosition(screen, wi.Handle)
                Case "中央"
                    pos = WindowHelper.GetCenterPosition(pos, screen)
                ' The size is set before centring so the centre is computed from the new width and
                ' height.
                Case "中央でサイズ変更する"
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                    pos = WindowHelper.GetCenterPosition(pos, screen)
            End Select
        End If
        Return pos
    End Function
    ''' <summary>
    ''' Custom commands 1 to 6 pass indexes 0 to 5 to CustomWindowCore.
    ''' </summary>
    Public Shared Sub Custom1Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 0)
    End Sub
    Public Shared Sub Custom2Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 1)
    End Sub
    Public Shared Sub Custom3Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 2)
    End Sub
    Public Shared Sub Custom4Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 3)
    End Sub
    Public Shared Sub Custom5Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 4)
    End Sub
    Public Shared Sub Custom6Window(ByVal wi As WindowInfo)
        WindowResidentCommands.CustomWindowCore(wi, 5)
    End Sub
    ''' <summary>
    ''' Applies a user-configured command. The order differs from the preview: monitor, then
    ''' position, then state, so the state is applied to a window already at its new restore
    ''' rectangle.
    ''' </summary>
    Private Shared Sub CustomWindowCore(ByVal wi As WindowInfo, ByVal index As Integer)
        Dim setting As Dictionary(Of String, String) = WindowResident.Instance.Setting
        Dim state_dest As NativeMethod.SW
        ' state_dest starts as the window's current state, so the window keeps that state when no
        ' state key is set.
        If NativeMethodManaged.IsMaximized(wi.Handle) Then
            state_dest = SW_MAXIMIZE
        ElseIf NativeMethodManaged.IsMinimized(wi.Handle) Then
            state_dest = SW_MINIMIZE
        Else
            state_dest = SW_SHOWNORMAL
        End If
        Dim current As Rectangle
        current = WindowHelper.GetBoundsShowWindowRestore(wi.Handle)
        Dim screen = WindowHelper.GetScreenFromPoint(System.Windows.Forms.Control.MousePosition)
        Dim screen_original As Screen = screen
        Dim pos As Rectangle = current
        'Screen
        If setting.ContainsKey(WindowResidentSettingKey.CScreen(index)) Then
            Select Case setting.Item(WindowResidentSettingKey.CScreen(index))
                Case "次のモニター"
                    Dim next_screen = WindowHelper.NextScreen(screen)
                    If Not screen Is next_screen Then
                        screen = next_screen
                    End If
                    ' Maps the restore rectangle from the cursor's monitor to the chosen one; if
                    ' NextScreen gave the same monitor, the mapping leaves it on that monitor.
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
                Case "前のモニター"
                    Dim prev_screen = WindowHelper.PrevScreen(screen)
                    If Not screen Is prev_screen Then
                        screen = prev_screen
                    End If
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
                Case "現在のモニター"
                Case Else
                    ' Read as a 1-based monitor number from character 9 on. Values that are too
                    ' short or not numeric throw before the window is touched.
                    Dim index_screen As Integer = Integer.Parse(setting.Item(WindowResidentSettingKey.CScreen(index)).Substring(8)) - 1
                    Dim other_screen = WindowHelper.ScreenFromIndex(index_screen)
                    If Not other_screen Is Nothing Then
                        screen = other_screen
                    End If
                    pos = WindowHelper.GetMoveBounds(pos, screen_original, screen)
            End Select
        End If
        'Position
        If setting.ContainsKey(WindowResidentSettingKey.CPosition(index)) Then
            Select Case setting.Item(WindowResidentSettingKey.CPosition(index))
                Case "変更しない"
                Case "移動する"
                    ' Coordinates come from the left and top settings. OutOfScreenToScreen then
                    ' pulls the rectangle back onto a screen.
                    pos.X = Integer.Parse(setting.Item(WindowResidentSettingKey.CLeft(index)))
                    pos.Y = Integer.Parse(setting.Item(WindowResidentSettingKey.CTop(index)))
                    pos = WindowHelper.OutOfScreenToScreen(pos)
                Case "サイズ変更する"
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                Case "移動とサイズ変更をする"
                    pos.X = Integer.Parse(setting.Item(WindowResidentSettingKey.CLeft(index)))
                    pos.Y = Integer.Parse(setting.Item(WindowResidentSettingKey.CTop(index)))
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                    pos = WindowHelper.OutOfScreenToScreen(pos)
                Case "上側"
                    ' The edge placements replace pos on the selected monitor and ignore the
                    ' mapped rectangle.
                    pos = WindowHelper.GetTopPosition(screen, wi.Handle)
                Case "下側"
                    pos = WindowHelper.GetBottomPosition(screen, wi.Handle)
                Case "左側"
                    pos = WindowHelper.GetLeftPosition(screen, wi.Handle)
                Case "右側"
                    pos = WindowHelper.GetRightPosition(screen, wi.Handle)
                Case "中央"
                    pos = WindowHelper.GetCenterPosition(pos, screen)
                Case "中央でサイズ変更する"
                    If NativeMethodManaged.CanSizeChange(wi.Handle) Then
                        pos.Width = Integer.Parse(setting.Item(WindowResidentSettingKey.CWidth(index)))
                        pos.Height = Integer.Parse(setting.Item(WindowResidentSettingKey.CHeight(index)))
                    End If
                    pos = WindowHelper.GetCenterPosition(pos, screen)
            End Select
        End If
        'State
        If setting.ContainsKey(WindowResidentSettingKey.CWindowState(index)) Then
            Select Case setting.Item(WindowResidentSettingKey.CWindowState(index))
                ' Leaves state_dest at the state captured at the start.
                Case "現在の状態"
                Case "元のサイズに戻す"
                    state_dest = SW_SHOWNORMAL
                Case "最大化"
                    ' A window that cannot maximize falls back to the normal state instead of
                    ' keeping a maximized or minimized one.
                    If NativeMethodManaged.CanMaximize(wi.Handle) Then
                        state_dest = SW_MAXIMIZE
                    Else
                        state_dest = SW_SHOWNORMAL
                    End If
                Case "最小化"
                    ' A window that cannot minimize falls back to the normal state.
                    If NativeMethodManaged.CanMinimize(wi.Handle) Then
                        state_dest = SW_MINIMIZE
                    Else
                        state_dest = SW_SHOWNORMAL
                    End If
            End Select
        End If
        ' The restore rectangle is written first; the placement that follows applies the chosen
        ' state on top of it.
        NativeMethodManaged.ShowWindowRestoreBounds(wi.Handle, pos)
        Dim wp As NativeMethod.WINDOWPLACEMENT
        wp = NativeMethodManaged.GetWindowPlacement(wi.Handle)
        ' Cleared so only showCmd decides the final state.
        wp.flags = 0
        wp.showCmd = state_dest
        NativeMethod.SetWindowPlacement(wi.Handle, wp)
        If Not wi.IsModifiedBounds(current) Then
            wi.Bounds = current
        End If
        ' With the restore key present and parsing to True, ModifiedBounds takes the restore
        ' rectangle read back from the window after placement. Present and False leaves
        ' ModifiedBounds unchanged. Absent records pos. Boolean.Parse throws on text other than
        ' True or False in any letter case.
        If setting.ContainsKey(WindowResidentSettingKey.CRestore(index)) Then
            If Boolean.Parse(setting.Item(WindowResidentSettingKey.CRestore(index))) Then
                pos = NativeMethodManaged.GetWindowRestoreBounds(wi.Handle)
                wi.ModifiedBounds = pos
            End If
        Else
            wi.ModifiedBounds = pos
        End If
    End Sub
#End Region
#Region "None"
    ''' <summary>
    ''' Returns Empty, the same result other previews give when they have nothing to show.
    ''' </summary>
    Public Shared Function NoneBounds(ByVal wi As WindowInfo) As Rectangle
        Return Rectangle.Empty
    End Function
    ''' <summary>
    ''' A command entry that takes no action on the window.
    ''' </summary>
    Public Shared Sub None(ByVal wi As WindowInfo)
    End Sub
#End Region
End Class
