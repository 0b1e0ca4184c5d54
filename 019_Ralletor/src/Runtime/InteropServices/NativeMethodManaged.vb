Imports System.Collections.Generic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Threading

Namespace Runtime.InteropServices

    ''' <summary>
    ''' Managed wrappers over Win32: window state and bounds, layered windows, capture, input,
    ''' IME, joystick, icons and the system's power functions. Where .NET Framework offers the
    ''' function itself, the wrapper uses it.
    ''' </summary>
    Public NotInheritable Class NativeMethodManaged
        Inherits NativeMethodCommon

        Private Sub New()
        End Sub

#Region "Nested types"
        Public Structure CaretPoint
            ''' <summary>Caret position in the client coordinates of its window; (-1, -1) when there is none.</summary>
            Public Point As Point
            ''' <summary>Bottom-left of the caret in screen coordinates.</summary>
            Public ScreenPoint As Point
        End Structure

        Public Enum ImeState As Integer
            Off = 0
            [On] = 1
            Disable = 2
        End Enum

        ''' <summary>IME sentence modes (IME_SMODE_* values).</summary>
        Public Enum ImeSentence As Integer
            RPED_SENTENCE_FIXED = &H0
            RPED_SENTENCE_PERSON = &H1
            RPED_SENTENCE_DEFAULT = &H8
            RPED_SENTENCE_SPEECH = &H10
        End Enum

        ''' <summary>Change of a joystick button or axis between two polls. Stored in settings.</summary>
        Public Enum JoyButtonState As Integer
            NoneAction = 0
            JOYSTATE_ON = 1
            JOYSTATE_OFF = 2
        End Enum

        ''' <summary>Changes of the buttons 1..JoyMaxButtonNumber and the axis directions 1..JoyMaxPosNumber.</summary>
        Public Class JoyButtonsState
            Private ReadOnly _Nums(JoyMaxButtonNumber) As JoyButtonState
            Private ReadOnly _Poss(JoyMaxPosNumber) As JoyButtonState

            Public ReadOnly Property Nums As JoyButtonState()
                Get
                    Return _Nums
                End Get
            End Property

            Public ReadOnly Property Poss As JoyButtonState()
                Get
                    Return _Poss
                End Get
            End Property
        End Class

        ''' <summary>One key going down or up, or a text typed character by character.</summary>
        Public Structure SendKeyData
            Public Key As NativeMethod.VirtualKeyStates
            Public IsDown As Boolean
            Public Text As String

            Public Sub New(ByVal key As NativeMethod.VirtualKeyStates, ByVal isDown As Boolean)
                Me.Key = key
                Me.IsDown = isDown
            End Sub

            Public Sub New(ByVal text As String)
                Me.Text = text
            End Sub
        End Structure

        Public Enum SystemPowerState As Integer
            Suspend = 0
            Hibernate = 1
        End Enum

        Public Enum ExitWindowsType As Integer
            LogOff = EWX_LOGOFF
            Shutdown = EWX_POWEROFF
            Reboot = EWX_REBOOT
        End Enum

        <Flags()>
        Public Enum ExitWindowsOption As Integer
            Force = EWX_FORCE
        End Enum
#End Region

#Region "Win32 values"
        Private Const WS_MAXIMIZEBOX As Long = &H10000
        Private Const WS_MINIMIZEBOX As Long = &H20000
        Private Const WS_THICKFRAME As Long = &H40000
        Private Const WS_CHILD As Long = &H40000000
        Private Const WS_EX_TOPMOST As Long = &H8
        Private Const WS_EX_TOOLWINDOW As Long = &H80
        Private Const WS_EX_APPWINDOW As Long = &H40000
        Private Const WS_EX_LAYERED As Long = &H80000
        Private Const LWA_ALPHA As Integer = &H2
        Private Const ULW_ALPHA As Integer = &H2
        Private Const AC_SRC_OVER As Byte = 0
        Private Const AC_SRC_ALPHA As Byte = 1
        Private Const WM_SYSCOMMAND As Integer = &H112
        Private Const SC_SCREENSAVE As Integer = &HF140
        Private Const WM_GETICON As Integer = &H7F
        Private Const ICON_SMALL As Integer = 0
        Private Const ICON_SMALL2 As Integer = 2
        Private Const GCLP_HICONSM As Integer = -34
        Private Const WM_IME_CONTROL As Integer = &H283
        Private Const IMC_GETCONVERSIONMODE As Integer = &H1
        Private Const IMC_SETCONVERSIONMODE As Integer = &H2
        Private Const IMC_GETSENTENCEMODE As Integer = &H3
        Private Const IMC_SETSENTENCEMODE As Integer = &H4
        Private Const IMC_GETOPENSTATUS As Integer = &H5
        Private Const IMC_SETOPENSTATUS As Integer = &H6
        Private Const IME_CMODE_NATIVE As Integer = &H1
        Private Const IME_CMODE_KATAKANA As Integer = &H2
        Private Const IME_CMODE_FULLSHAPE As Integer = &H8
        Private Const SPI_GETMOUSESPEED As Integer = &H70
        Private Const SPI_SETMOUSESPEED As Integer = &H71
        Private Const SPIF_UPDATEINIFILE As Integer = &H1
        Private Const SPIF_SENDCHANGE As Integer = &H2
        Private Const INPUT_MOUSE As Integer = 0
        Private Const INPUT_KEYBOARD As Integer = 1
        Private Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
        Private Const KEYEVENTF_KEYUP As Integer = &H2
        Private Const KEYEVENTF_UNICODE As Integer = &H4
        Private Const MOUSEEVENTF_MOVE As Integer = &H1
        Private Const MOUSEEVENTF_LEFTDOWN As Integer = &H2
        Private Const MOUSEEVENTF_LEFTUP As Integer = &H4
        Private Const MOUSEEVENTF_RIGHTDOWN As Integer = &H8
        Private Const MOUSEEVENTF_RIGHTUP As Integer = &H10
        Private Const MOUSEEVENTF_WHEEL As Integer = &H800
        Private Const MOUSEEVENTF_HWHEEL As Integer = &H1000
        Private Const JOY_RETURNALL As Integer = &HFF
        Private Const EWX_LOGOFF As Integer = &H0
        Private Const EWX_REBOOT As Integer = &H2
        Private Const EWX_FORCE As Integer = &H4
        Private Const EWX_POWEROFF As Integer = &H8
        Private Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
        Private Const TOKEN_QUERY As Integer = &H8
        Private Const SE_PRIVILEGE_ENABLED As Integer = &H2
        Private Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"
        Private Const SHGFI_ICON As Integer = &H100
        Private Const SHGFI_SMALLICON As Integer = &H1
        Private Const SHGFI_PIDL As Integer = &H8

        Public Const JoyMaxButtonNumber As Integer = 32
        Public Const JoyMaxPosNumber As Integer = 12

        ''' <summary>Bit of button i (1-based) in JOYINFOEX.dwButtons; element 0 is unused.</summary>
        Public Shared ReadOnly JoyButtonsArray As Integer() = CreateJoyButtonsArray()

        Private Shared Function CreateJoyButtonsArray() As Integer()
            Dim bits(JoyMaxButtonNumber) As Integer
            For i As Integer = 1 To JoyMaxButtonNumber
                bits(i) = 1 << (i - 1)
            Next
            Return bits
        End Function
#End Region

#Region "Windows"
        Private Shared Function GetStyle(ByVal hWnd As IntPtr) As Long
            Return NativeMethod.GetWindowLongPtr(hWnd, NativeMethod.WindowLongs.GWL_STYLE).ToInt64()
        End Function

        Private Shared Function GetExStyle(ByVal hWnd As IntPtr) As Long
            Return NativeMethod.GetWindowLongPtr(hWnd, NativeMethod.WindowLongs.GWL_EXSTYLE).ToInt64()
        End Function

        ''' <summary>Activates the window, also from a process that is not in the foreground.</summary>
        Public Shared Sub SetForegroundWindow(ByVal hWnd As IntPtr)
            Dim foreThread As Integer = GetWindowThreadProcessId(NativeMethod.GetForegroundWindow(), IntPtr.Zero)
            Dim thisThread As Integer = GetCurrentThreadId()
            Dim attached As Boolean = False
            If foreThread <> 0 AndAlso foreThread <> thisThread Then
                attached = AttachThreadInput(thisThread, foreThread, True)
            End If
            BringWindowToTop(hWnd)
            SetForegroundWindowNative(hWnd)
            If attached Then
                AttachThreadInput(thisThread, foreThread, False)
            End If
        End Sub

        Public Shared Function IsActiveWindow(ByVal hWnd As IntPtr) As Boolean
            Return hWnd <> IntPtr.Zero AndAlso hWnd = NativeMethod.GetForegroundWindow()
        End Function

        Public Shared Function IsVisible(ByVal hWnd As IntPtr) As Boolean
            Return IsWindowVisible(hWnd)
        End Function

        Public Shared Function IsMinimized(ByVal hWnd As IntPtr) As Boolean
            Return IsIconic(hWnd)
        End Function

        Public Shared Function IsMaximized(ByVal hWnd As IntPtr) As Boolean
            Return IsZoomed(hWnd)
        End Function

        Public Shared Function CanMaximize(ByVal hWnd As IntPtr) As Boolean
            Return (GetStyle(hWnd) And WS_MAXIMIZEBOX) <> 0
        End Function

        Public Shared Function CanMinimize(ByVal hWnd As IntPtr) As Boolean
            Return (GetStyle(hWnd) And WS_MINIMIZEBOX) <> 0
        End Function

        Public Shared Function CanSizeChange(ByVal hWnd As IntPtr) As Boolean
            Return (GetStyle(hWnd) And WS_THICKFRAME) <> 0
        End Function

        Public Shared Function IsTopMost(ByVal hWnd As IntPtr) As Boolean
            Return (GetExStyle(hWnd) And WS_EX_TOPMOST) <> 0
        End Function

        Public Shared Function IsLayeredStyle(ByVal hWnd As IntPtr) As Boolean
            Return (GetExStyle(hWnd) And WS_EX_LAYERED) <> 0
        End Function

        ''' <summary>A visible, unowned top-level window that is not a child and not a tool window.</summary>
        Public Shared Function IsTopLevelWindow(ByVal hWnd As IntPtr) As Boolean
            If Not IsWindowVisible(hWnd) Then Return False
            If (GetStyle(hWnd) And WS_CHILD) <> 0 Then Return False
            If (GetExStyle(hWnd) And WS_EX_TOOLWINDOW) <> 0 Then Return False
            Return NativeMethod.GetWindow(hWnd, NativeMethod.GW.GW_OWNER) = IntPtr.Zero
        End Function

        ''' <summary>Whether the window has a taskbar button: app windows always, else unowned non-tool windows.</summary>
        Public Shared Function IsShowInTaskbar(ByVal hWnd As IntPtr) As Boolean
            If Not IsWindowVisible(hWnd) Then Return False
            Dim exStyle As Long = GetExStyle(hWnd)
            If (exStyle And WS_EX_APPWINDOW) <> 0 Then Return True
            If (exStyle And WS_EX_TOOLWINDOW) <> 0 Then Return False
            Return NativeMethod.GetWindow(hWnd, NativeMethod.GW.GW_OWNER) = IntPtr.Zero
        End Function

        ''' <summary>The next top-level window below hWnd in Z-order, or IntPtr.Zero.</summary>
        Public Shared Function GetNextTopWindow(ByVal hWnd As IntPtr) As IntPtr
            Dim h As IntPtr = NativeMethod.GetWindow(hWnd, NativeMethod.GW.GW_HWNDNEXT)
            While h <> IntPtr.Zero
                If IsTopLevelWindow(h) Then Return h
                h = NativeMethod.GetWindow(h, NativeMethod.GW.GW_HWNDNEXT)
            End While
            Return IntPtr.Zero
        End Function

        Public Shared Function GetWindowText(ByVal hWnd As IntPtr) As String
            Dim length As Integer = GetWindowTextLength(hWnd)
            If length <= 0 Then Return String.Empty
            Dim buf As New System.Text.StringBuilder(length + 1)
            GetWindowTextNative(hWnd, buf, buf.Capacity)
            Return buf.ToString()
        End Function

        Public Shared Function GetWindowBounds(ByVal hWnd As IntPtr) As Rectangle
            Dim r As NativeMethod.RECT
            NativeMethod.GetWindowRect(hWnd, r)
            Return Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom)
        End Function

        Public Shared Function GetWindowPlacement(ByVal hWnd As IntPtr) As NativeMethod.WINDOWPLACEMENT
            Dim wp As New NativeMethod.WINDOWPLACEMENT()
            wp.length = Marshal.SizeOf(GetType(NativeMethod.WINDOWPLACEMENT))
            GetWindowPlacementNative(hWnd, wp)
            Return wp
        End Function

        Public Shared Function GetWindowRestoreBounds(ByVal hWnd As IntPtr) As Rectangle
            Dim r As NativeMethod.RECT = GetWindowPlacement(hWnd).rcNormalPosition
            Return Rectangle.FromLTRB(r.left, r.top, r.right, r.bottom)
        End Function

        ''' <summary>Sets the restore bounds and the show state in one step (no animation).</summary>
        Public Shared Sub SetWindowRestoreBounds(ByVal hWnd As IntPtr, ByVal bounds As Rectangle, ByVal showCmd As NativeMethod.SW, Optional ByVal flags As UInteger = 0)
            Dim wp As NativeMethod.WINDOWPLACEMENT = GetWindowPlacement(hWnd)
            wp.flags = CInt(flags)
            wp.showCmd = showCmd
            wp.rcNormalPosition.left = bounds.Left
            wp.rcNormalPosition.top = bounds.Top
            wp.rcNormalPosition.right = bounds.Right
            wp.rcNormalPosition.bottom = bounds.Bottom
            NativeMethod.SetWindowPlacement(hWnd, wp)
        End Sub

        ''' <summary>Sets the restore bounds and keeps the show state.</summary>
        Public Shared Sub SetWindowRestoreBounds(ByVal hWnd As IntPtr, ByVal bounds As Rectangle)
            SetWindowRestoreBounds(hWnd, bounds, GetWindowPlacement(hWnd).showCmd)
        End Sub

        ''' <summary>Shows the window in the normal state at the given bounds.</summary>
        Public Shared Sub ShowWindowRestoreBounds(ByVal hWnd As IntPtr, ByVal bounds As Rectangle)
            SetWindowRestoreBounds(hWnd, bounds, NativeMethod.SW.SW_SHOWNORMAL)
        End Sub

        Public Shared Sub SetTopMost(ByVal hWnd As IntPtr, ByVal topMost As Boolean)
            NativeMethod.SetWindowPos(hWnd, If(topMost, NativeMethod.HWND_TOPMOST, NativeMethod.HWND_NOTOPMOST), 0, 0, 0, 0,
                NativeMethod.SWP.SWP_NOMOVE Or NativeMethod.SWP.SWP_NOSIZE Or NativeMethod.SWP.SWP_NOACTIVATE)
        End Sub

        Public Shared Sub HideScrollBar(ByVal hWnd As IntPtr, ByVal bar As NativeMethod.SB)
            ShowScrollBar(hWnd, bar, False)
        End Sub

        ''' <summary>Starts the screen saver through the given window (the desktop window).</summary>
        Public Shared Sub ShowScreenServer(ByVal hWnd As IntPtr)
            NativeMethod.SendMessage(hWnd, WM_SYSCOMMAND, SC_SCREENSAVE, 0)
        End Sub

        Public Shared Function LoadHandCursor() As IntPtr
            Return Cursors.Hand.Handle
        End Function
#End Region

#Region "Layered windows"
        Public Shared Function GetLayeredAlpha(ByVal hWnd As IntPtr) As Byte
            Dim key As Integer
            Dim alpha As Byte
            Dim flags As Integer
            If Not GetLayeredWindowAttributes(hWnd, key, alpha, flags) Then
                Throw New System.ComponentModel.Win32Exception(Marshal.GetLastWin32Error())
            End If
            If (flags And LWA_ALPHA) = 0 Then Return 255
            Return alpha
        End Function

        Public Shared Sub SetLayeredAlpha(ByVal hWnd As IntPtr, ByVal alpha As Byte)
            Dim exStyle As Long = GetExStyle(hWnd)
            If (exStyle And WS_EX_LAYERED) = 0 Then
                NativeMethod.SetWindowLongPtr(hWnd, NativeMethod.WindowLongs.GWL_EXSTYLE, New IntPtr(exStyle Or WS_EX_LAYERED))
            End If
            SetLayeredWindowAttributes(hWnd, 0, alpha, LWA_ALPHA)
        End Sub

        ''' <summary>Shows a 32bpp ARGB bitmap, per-pixel alpha, as the content of a WS_EX_LAYERED form.</summary>
        Public Shared Sub SetLayeredWindow(ByVal bitmap As Bitmap, ByVal form As Form)
            Dim screenDc As IntPtr = GetDC(IntPtr.Zero)
            Dim memDc As IntPtr = CreateCompatibleDC(screenDc)
            Dim hBitmap As IntPtr = IntPtr.Zero
            Dim oldBitmap As IntPtr = IntPtr.Zero
            Try
                hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
                oldBitmap = SelectObject(memDc, hBitmap)
                Dim size As New Size(bitmap.Width, bitmap.Height)
                Dim source As New Point(0, 0)
                Dim topPos As New Point(form.Left, form.Top)
                Dim blend As New BLENDFUNCTION With {
                    .BlendOp = AC_SRC_OVER, .BlendFlags = 0, .SourceConstantAlpha = 255, .AlphaFormat = AC_SRC_ALPHA}
                UpdateLayeredWindow(form.Handle, screenDc, topPos, size, memDc, source, 0, blend, ULW_ALPHA)
            Finally
                ReleaseDC(IntPtr.Zero, screenDc)
                If hBitmap <> IntPtr.Zero Then
                    SelectObject(memDc, oldBitmap)
                    DeleteObject(hBitmap)
                End If
                DeleteDC(memDc)
            End Try
        End Sub
#End Region

#Region "Capture"
        ''' <summary>The primary screen.</summary>
        Public Shared Function CaptureScreen() As Bitmap
            Return CaptureScreen(Screen.PrimaryScreen)
        End Function

        Public Shared Function CaptureScreen(ByVal screen As Screen) As Bitmap
            Dim bounds As Rectangle = screen.Bounds
            Dim bmp As New Bitmap(bounds.Width, bounds.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
            End Using
            Return bmp
        End Function

        ''' <summary>The window's area of the screen; Nothing when the window has no area.</summary>
        Public Shared Function CaptureWindow(ByVal hWnd As IntPtr) As Bitmap
            Dim bounds As Rectangle = GetWindowBounds(hWnd)
            If bounds.Width <= 0 OrElse bounds.Height <= 0 Then Return Nothing
            Dim bmp As New Bitmap(bounds.Width, bounds.Height, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(bounds.Location, Point.Empty, bounds.Size)
            End Using
            Return bmp
        End Function

        ''' <summary>Draws the current mouse cursor onto an image whose top-left lies at (originX, originY) on the screen.</summary>
        Public Shared Sub CaptureCursor(ByVal image As Bitmap, ByVal originX As Integer, ByVal originY As Integer)
            Dim cursor As Cursor = Cursor.Current
            If cursor Is Nothing Then cursor = Cursors.Default
            Dim pos As Point = Cursor.Position
            Dim hot As Point = cursor.HotSpot
            Using g As Graphics = Graphics.FromImage(image)
                cursor.Draw(g, New Rectangle(pos.X - originX - hot.X, pos.Y - originY - hot.Y, cursor.Size.Width, cursor.Size.Height))
            End Using
        End Sub

        ''' <summary>Loads the page in an off-screen browser at least minWidth wide and draws the whole page.</summary>
        Public Shared Function CaptureWebPage(ByVal url As String, ByVal minWidth As Integer, ByVal timeout As TimeSpan) As Bitmap
            Using browser As New WebBrowser()
                browser.ScrollBarsEnabled = False
                browser.ScriptErrorsSuppressed = True
                browser.Size = New Size(minWidth, 600)
                browser.Navigate(url)
                Dim limit As DateTime = DateTime.Now + timeout
                While browser.ReadyState <> WebBrowserReadyState.Complete
                    If DateTime.Now > limit Then
                        Throw New TimeoutException(url)
                    End If
                    Application.DoEvents()
                    Thread.Sleep(10)
                End While
                If browser.Document Is Nothing OrElse browser.Document.Body Is Nothing Then
                    Throw New InvalidOperationException(url)
                End If
                Dim page As Rectangle = browser.Document.Body.ScrollRectangle
                browser.Size = New Size(Math.Max(minWidth, page.Width), Math.Max(1, page.Height))
                Dim bmp As New Bitmap(browser.Width, browser.Height)
                browser.DrawToBitmap(bmp, New Rectangle(Point.Empty, browser.Size))
                Return bmp
            End Using
        End Function
#End Region

#Region "Keyboard and mouse"
        Public Shared Function GetKeyState(ByVal key As Keys) As Boolean
            Return (GetKeyStateNative(CInt(key And Keys.KeyCode)) And &H8000) <> 0
        End Function

        Private Shared Function IsExtendedKey(ByVal key As NativeMethod.VirtualKeyStates) As Boolean
            Select Case CInt(key)
                Case &H21 To &H2E, &H5B, &H5C, &H5D, &H6F, &H90, &HA3, &HA5
                    Return True
            End Select
            Return False
        End Function

        Private Shared Function KeyInput(ByVal vk As Integer, ByVal scan As Integer, ByVal flags As Integer) As INPUT
            Dim input As New INPUT()
            input.type = INPUT_KEYBOARD
            input.u.ki.wVk = CUShort(vk)
            input.u.ki.wScan = CUShort(scan)
            input.u.ki.dwFlags = flags
            Return input
        End Function

        ''' <summary>Sends the keys in order; a text is typed as Unicode characters (down and up each).</summary>
        Public Shared Sub SendKey(ByVal keys As SendKeyData())
            If keys Is Nothing OrElse keys.Length = 0 Then Return
            Dim inputs As New List(Of INPUT)
            For Each data As SendKeyData In keys
                If data.Text IsNot Nothing Then
                    For Each c As Char In data.Text
                        inputs.Add(KeyInput(0, AscW(c), KEYEVENTF_UNICODE))
                        inputs.Add(KeyInput(0, AscW(c), KEYEVENTF_UNICODE Or KEYEVENTF_KEYUP))
                    Next
                    Continue For
                End If
                Dim flags As Integer = If(data.IsDown, 0, KEYEVENTF_KEYUP)
                If IsExtendedKey(data.Key) Then flags = flags Or KEYEVENTF_EXTENDEDKEY
                inputs.Add(KeyInput(data.Key, 0, flags))
            Next
            If inputs.Count = 0 Then Return
            SendInput(inputs.Count, inputs.ToArray(), Marshal.SizeOf(GetType(INPUT)))
        End Sub

        Private Shared Sub SendCtrlKey(ByVal key As Keys)
            SendKey(New SendKeyData() {
                New SendKeyData(NativeMethod.VirtualKeyStates.VK_CONTROL, True),
                New SendKeyData(CType(key, NativeMethod.VirtualKeyStates), True),
                New SendKeyData(CType(key, NativeMethod.VirtualKeyStates), False),
                New SendKeyData(NativeMethod.VirtualKeyStates.VK_CONTROL, False)})
        End Sub

        Public Shared Sub SendCopyKey()
            SendCtrlKey(Keys.C)
        End Sub

        Public Shared Sub SendCutKey()
            SendCtrlKey(Keys.X)
        End Sub

        Public Shared Sub SendPasteKey()
            SendCtrlKey(Keys.V)
        End Sub

        Private Shared Sub SendMouse(ByVal flags As Integer, ByVal dx As Integer, ByVal dy As Integer, ByVal data As Integer)
            Dim inputs(0) As INPUT
            inputs(0).type = INPUT_MOUSE
            inputs(0).u.mi.dx = dx
            inputs(0).u.mi.dy = dy
            inputs(0).u.mi.mouseData = data
            inputs(0).u.mi.dwFlags = flags
            SendInput(1, inputs, Marshal.SizeOf(GetType(INPUT)))
        End Sub

        Public Shared Sub SendMouseWheel(ByVal delta As Integer)
            SendMouse(MOUSEEVENTF_WHEEL, 0, 0, delta)
        End Sub

        Public Shared Sub SendMouseHWheel(ByVal delta As Integer)
            SendMouse(MOUSEEVENTF_HWHEEL, 0, 0, delta)
        End Sub

        Public Shared Sub SendMouseMove(ByVal dx As Integer, ByVal dy As Integer)
            SendMouse(MOUSEEVENTF_MOVE, dx, dy, 0)
        End Sub

        Public Shared Sub SendMousePosition(ByVal x As Integer, ByVal y As Integer)
            Cursor.Position = New Point(x, y)
        End Sub

        Public Shared Sub SendMouseRightClick()
            SendMouse(MOUSEEVENTF_RIGHTDOWN, 0, 0, 0)
            SendMouse(MOUSEEVENTF_RIGHTUP, 0, 0, 0)
        End Sub

        ''' <summary>Drags with the left button from the current position by (dx, dy) and drops.</summary>
        Public Shared Sub SendMouseDragAndDrop(ByVal dx As Integer, ByVal dy As Integer)
            Dim start As Point = Cursor.Position
            SendMouse(MOUSEEVENTF_LEFTDOWN, 0, 0, 0)
            SendMousePosition(start.X + dx, start.Y + dy)
            SendMouse(MOUSEEVENTF_LEFTUP, 0, 0, 0)
        End Sub

        Public Shared Function GetMouseSpeed() As Integer
            Dim speed As Integer
            SystemParametersInfo(SPI_GETMOUSESPEED, 0, speed, 0)
            Return speed
        End Function

        Public Shared Sub SetMouseSpeed(ByVal speed As Integer)
            SystemParametersInfo(SPI_SETMOUSESPEED, 0, New IntPtr(speed), SPIF_UPDATEINIFILE Or SPIF_SENDCHANGE)
        End Sub
#End Region

#Region "Caret, focus and IME"
        Private Shared Function GetForegroundThreadInfo(ByRef info As GUITHREADINFO) As Boolean
            Dim thread As Integer = GetWindowThreadProcessId(NativeMethod.GetForegroundWindow(), IntPtr.Zero)
            info.cbSize = Marshal.SizeOf(GetType(GUITHREADINFO))
            Return GetGUIThreadInfo(thread, info)
        End Function

        Public Shared Function GetCaretVisible() As Boolean
            Dim info As New GUITHREADINFO()
            Return GetForegroundThreadInfo(info) AndAlso info.hwndCaret <> IntPtr.Zero
        End Function

        ''' <summary>Caret of the foreground thread; (-1, -1) when there is none or it belongs to hWnd itself.</summary>
        Public Shared Function GetCaretPosition(ByVal hWnd As IntPtr) As CaretPoint
            Dim result As New CaretPoint With {.Point = New Point(-1, -1), .ScreenPoint = New Point(-1, -1)}
            Dim info As New GUITHREADINFO()
            If Not GetForegroundThreadInfo(info) OrElse info.hwndCaret = IntPtr.Zero OrElse info.hwndCaret = hWnd Then
                Return result
            End If
            result.Point = New Point(info.rcCaret.left, info.rcCaret.top)
            Dim pt As New Point(info.rcCaret.left, info.rcCaret.bottom)
            ClientToScreen(info.hwndCaret, pt)
            result.ScreenPoint = pt
            Return result
        End Function

        Public Shared Function GetFocusControl() As IntPtr
            Dim info As New GUITHREADINFO()
            If Not GetForegroundThreadInfo(info) Then Return IntPtr.Zero
            Return info.hwndFocus
        End Function

        Private Shared Function ImeControl(ByVal command As Integer, ByVal value As Integer) As Integer
            Dim imeWnd As IntPtr = ImmGetDefaultIMEWnd(NativeMethod.GetForegroundWindow())
            If imeWnd = IntPtr.Zero Then Return 0
            Return NativeMethod.SendMessage(imeWnd, WM_IME_CONTROL, command, value).ToInt32()
        End Function

        Public Shared Function GetImeState() As ImeState
            If ImmGetDefaultIMEWnd(NativeMethod.GetForegroundWindow()) = IntPtr.Zero Then Return ImeState.Disable
            Return If(ImeControl(IMC_GETOPENSTATUS, 0) <> 0, ImeState.On, ImeState.Off)
        End Function

        Public Shared Function GetImeMode() As ImeMode
            Select Case GetImeState()
                Case ImeState.Disable
                    Return ImeMode.Disable
                Case ImeState.Off
                    Return ImeMode.Off
            End Select
            Dim conversion As Integer = ImeControl(IMC_GETCONVERSIONMODE, 0)
            If (conversion And IME_CMODE_NATIVE) <> 0 Then
                If (conversion And IME_CMODE_KATAKANA) <> 0 Then
                    Return If((conversion And IME_CMODE_FULLSHAPE) <> 0, ImeMode.Katakana, ImeMode.KatakanaHalf)
                End If
                Return ImeMode.Hiragana
            End If
            Return If((conversion And IME_CMODE_FULLSHAPE) <> 0, ImeMode.AlphaFull, ImeMode.Alpha)
        End Function

        ''' <summary>Opens the foreground window's IME and sets its conversion mode (Off closes it).</summary>
        Public Shared Sub SetImeMode(ByVal mode As ImeMode)
            Dim conversion As Integer
            Select Case mode
                Case ImeMode.Off, ImeMode.Close, ImeMode.Disable
                    ImeControl(IMC_SETOPENSTATUS, 0)
                    Return
                Case ImeMode.Katakana
                    conversion = IME_CMODE_NATIVE Or IME_CMODE_KATAKANA Or IME_CMODE_FULLSHAPE
                Case ImeMode.KatakanaHalf
                    conversion = IME_CMODE_NATIVE Or IME_CMODE_KATAKANA
                Case ImeMode.AlphaFull
                    conversion = IME_CMODE_FULLSHAPE
                Case ImeMode.Alpha
                    conversion = 0
                Case Else
                    conversion = IME_CMODE_NATIVE Or IME_CMODE_FULLSHAPE
            End Select
            ImeControl(IMC_SETOPENSTATUS, 1)
            ImeControl(IMC_SETCONVERSIONMODE, conversion)
        End Sub

        Public Shared Sub OffIme()
            ImeControl(IMC_SETOPENSTATUS, 0)
        End Sub

        Public Shared Function GetImeSentence() As ImeSentence
            Return CType(ImeControl(IMC_GETSENTENCEMODE, 0), ImeSentence)
        End Function

        Public Shared Sub SetImeSentence(ByVal sentence As ImeSentence)
            ImeControl(IMC_SETSENTENCEMODE, CInt(sentence))
        End Sub
#End Region

#Region "Joystick"
        Public Shared Function GetDevCaps(ByVal joyId As Integer, ByRef result As Integer) As NativeMethod.JOYCAPS
            Dim caps As New NativeMethod.JOYCAPS()
            result = joyGetDevCaps(New IntPtr(joyId), caps, Marshal.SizeOf(GetType(NativeMethod.JOYCAPS)))
            Return caps
        End Function

        Public Shared Function GetPosEx(ByVal joyId As Integer) As NativeMethod.JOYINFOEX
            Dim info As New NativeMethod.JOYINFOEX()
            info.dwSize = Marshal.SizeOf(GetType(NativeMethod.JOYINFOEX))
            info.dwFlags = JOY_RETURNALL
            joyGetPosEx(joyId, info)
            Return info
        End Function

        Private Shared Function Change(ByVal was As Boolean, ByVal [is] As Boolean) As JoyButtonState
            If [is] AndAlso Not was Then Return JoyButtonState.JOYSTATE_ON
            If was AndAlso Not [is] Then Return JoyButtonState.JOYSTATE_OFF
            Return JoyButtonState.NoneAction
        End Function

        ''' <summary>
        ''' Compares two polls: a button or an axis direction (1..12 = X-, X+, Y-, Y+, Z-, Z+, R-, R+,
        ''' U-, U+, V-, V+) that became pressed is JOYSTATE_ON, one that was released JOYSTATE_OFF.
        ''' </summary>
        Public Shared Sub SetJoyPosModified(ByVal last As NativeMethod.JOYINFOEX, ByVal current As NativeMethod.JOYINFOEX, ByVal caps As NativeMethod.JOYCAPS, ByVal states As JoyButtonsState)
            For i As Integer = 1 To JoyMaxButtonNumber
                states.Nums(i) = Change((last.dwButtons And JoyButtonsArray(i)) <> 0, (current.dwButtons And JoyButtonsArray(i)) <> 0)
            Next
            Dim lastPos As Integer() = {last.dwXpos, last.dwYpos, last.dwZpos, last.dwRpos, last.dwUpos, last.dwVpos}
            Dim curPos As Integer() = {current.dwXpos, current.dwYpos, current.dwZpos, current.dwRpos, current.dwUpos, current.dwVpos}
            Dim mins As Integer() = {caps.wXmin, caps.wYmin, caps.wZmin, caps.wRmin, caps.wUmin, caps.wVmin}
            Dim maxs As Integer() = {caps.wXmax, caps.wYmax, caps.wZmax, caps.wRmax, caps.wUmax, caps.wVmax}
            For axis As Integer = 0 To 5
                states.Poss(axis * 2 + 1) = Change(lastPos(axis) = mins(axis), curPos(axis) = mins(axis))
                states.Poss(axis * 2 + 2) = Change(lastPos(axis) = maxs(axis), curPos(axis) = maxs(axis))
            Next
        End Sub
#End Region

#Region "Icons"
        Private Shared Function IconToBitmap(ByVal hIcon As IntPtr) As Bitmap
            If hIcon = IntPtr.Zero Then Return Nothing
            Try
                Using icon As Icon = Icon.FromHandle(hIcon)
                    Return icon.ToBitmap()
                End Using
            Catch ex As Exception
                Return Nothing
            Finally
                DestroyIcon(hIcon)
            End Try
        End Function

        Private Shared Function GetSmallIcon(ByVal path As IntPtr, ByVal flags As Integer) As Bitmap
            Dim info As New SHFILEINFO()
            SHGetFileInfo(path, 0, info, Marshal.SizeOf(GetType(SHFILEINFO)), SHGFI_ICON Or SHGFI_SMALLICON Or flags)
            Return IconToBitmap(info.hIcon)
        End Function

        Public Shared Function GetSmallIconBitmap(ByVal path As String) As Bitmap
            Dim str As IntPtr = Marshal.StringToHGlobalUni(path)
            Try
                Return GetSmallIcon(str, 0)
            Finally
                Marshal.FreeHGlobal(str)
            End Try
        End Function

        Public Shared Function GetSmallIconBitmap(ByVal pidl As IntPtr) As Bitmap
            Return GetSmallIcon(pidl, SHGFI_PIDL)
        End Function

        Public Shared Function ExtractAssociatedSmallIcon(ByVal path As String) As Image
            Return GetSmallIconBitmap(path)
        End Function

        ''' <summary>Every large icon in the file, in index order.</summary>
        Public Shared Function ExtractAssociatedAllLargeIcon(ByVal path As String) As List(Of Image)
            Dim images As New List(Of Image)
            Dim count As Integer = ExtractIconEx(path, -1, Nothing, Nothing, 0)
            For i As Integer = 0 To count - 1
                Dim large(0) As IntPtr
                If ExtractIconEx(path, i, large, Nothing, 1) > 0 Then
                    Dim bmp As Bitmap = IconToBitmap(large(0))
                    If bmp IsNot Nothing Then images.Add(bmp)
                End If
            Next
            Return images
        End Function

        ''' <summary>The small icon of a window: its WM_GETICON answer, else its class icon.</summary>
        Public Shared Function GetSmallIconBitmapFromHandle(ByVal hWnd As IntPtr) As Bitmap
            Dim hIcon As IntPtr = NativeMethod.SendMessage(hWnd, WM_GETICON, New IntPtr(ICON_SMALL2), IntPtr.Zero)
            If hIcon = IntPtr.Zero Then hIcon = NativeMethod.SendMessage(hWnd, WM_GETICON, New IntPtr(ICON_SMALL), IntPtr.Zero)
            If hIcon = IntPtr.Zero Then hIcon = GetClassLongPtr(hWnd, GCLP_HICONSM)
            If hIcon = IntPtr.Zero Then Return Nothing
            ' The icon belongs to the window: draw a copy.
            Return IconToBitmap(CopyIcon(hIcon))
        End Function
#End Region

#Region "CD tray"
        Public Shared Sub OpenCDTray()
            mciSendString("set cdaudio door open wait", Nothing, 0, IntPtr.Zero)
        End Sub

        Public Shared Sub OpenCDTray(ByVal drive As String)
            DriveDoor(drive, "open")
        End Sub

        Public Shared Sub CloseCDTray()
            mciSendString("set cdaudio door closed wait", Nothing, 0, IntPtr.Zero)
        End Sub

        Public Shared Sub CloseCDTray(ByVal drive As String)
            DriveDoor(drive, "closed")
        End Sub

        Private Shared Sub DriveDoor(ByVal drive As String, ByVal state As String)
            Dim name As String = drive.TrimEnd("\"c)
            mciSendString(String.Format("open {0} type cdaudio alias cddrive", name), Nothing, 0, IntPtr.Zero)
            mciSendString(String.Format("set cddrive door {0} wait", state), Nothing, 0, IntPtr.Zero)
            mciSendString("close cddrive", Nothing, 0, IntPtr.Zero)
        End Sub
#End Region

#Region "System"
        Private Shared Sub EnableShutdownPrivilege()
            Dim token As IntPtr
            If Not OpenProcessToken(GetCurrentProcess(), TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, token) Then Return
            Try
                Dim tp As New TOKEN_PRIVILEGES With {.PrivilegeCount = 1, .Attributes = SE_PRIVILEGE_ENABLED}
                If LookupPrivilegeValue(Nothing, SE_SHUTDOWN_NAME, tp.Luid) Then
                    AdjustTokenPrivileges(token, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
                End If
            Finally
                CloseHandle(token)
            End Try
        End Sub

        Public Shared Sub ExitWindows(ByVal type As ExitWindowsType, ByVal [option] As ExitWindowsOption)
            If type <> ExitWindowsType.LogOff Then EnableShutdownPrivilege()
            ExitWindowsEx(CInt(type) Or CInt([option]), 0)
        End Sub

        Public Shared Sub SetSystemPowerState(ByVal state As SystemPowerState, ByVal force As Boolean)
            EnableShutdownPrivilege()
            SetSuspendState(state = SystemPowerState.Hibernate, force, False)
        End Sub
#End Region

#Region "Native structures"
        <StructLayout(LayoutKind.Sequential)>
        Private Structure GUITHREADINFO
            Public cbSize As Integer
            Public flags As Integer
            Public hwndActive As IntPtr
            Public hwndFocus As IntPtr
            Public hwndCapture As IntPtr
            Public hwndMenuOwner As IntPtr
            Public hwndMoveSize As IntPtr
            Public hwndCaret As IntPtr
            Public rcCaret As NativeMethod.RECT
        End Structure

        <StructLayout(LayoutKind.Sequential, Pack:=1)>
        Private Structure BLENDFUNCTION
            Public BlendOp As Byte
            Public BlendFlags As Byte
            Public SourceConstantAlpha As Byte
            Public AlphaFormat As Byte
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Private Structure MOUSEINPUT
            Public dx As Integer
            Public dy As Integer
            Public mouseData As Integer
            Public dwFlags As Integer
            Public time As Integer
            Public dwExtraInfo As IntPtr
        End Structure

        <StructLayout(LayoutKind.Sequential)>
        Private Structure KEYBDINPUT
            Public wVk As UShort
            Public wScan As UShort
            Public dwFlags As Integer
            Public time As Integer
            Public dwExtraInfo As IntPtr
        End Structure

        <StructLayout(LayoutKind.Explicit)>
        Private Structure INPUTUNION
            <FieldOffset(0)> Public mi As MOUSEINPUT
            <FieldOffset(0)> Public ki As KEYBDINPUT
        End Structure

        ''' <summary>INPUT: the type, then the union, aligned as the platform aligns it.</summary>
        <StructLayout(LayoutKind.Sequential)>
        Private Structure INPUT
            Public type As Integer
            Public u As INPUTUNION
        End Structure

        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Private Structure SHFILEINFO
            Public hIcon As IntPtr
            Public iIcon As Integer
            Public dwAttributes As Integer
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)>
            Public szDisplayName As String
            <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)>
            Public szTypeName As String
        End Structure

        <StructLayout(LayoutKind.Sequential, Pack:=4)>
        Private Structure TOKEN_PRIVILEGES
            Public PrivilegeCount As Integer
            Public Luid As Long
            Public Attributes As Integer
        End Structure
#End Region

#Region "Declarations"
        <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
        Private Shared Function SetForegroundWindowNative(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function BringWindowToTop(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function AttachThreadInput(ByVal idAttach As Integer, ByVal idAttachTo As Integer, <MarshalAs(UnmanagedType.Bool)> ByVal fAttach As Boolean) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function GetWindowThreadProcessId(ByVal hWnd As IntPtr, ByVal lpdwProcessId As IntPtr) As Integer
        End Function

        <DllImport("user32.dll")>
        Private Shared Function IsWindowVisible(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function IsIconic(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function IsZoomed(ByVal hWnd As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll", EntryPoint:="GetWindowTextLengthW")>
        Private Shared Function GetWindowTextLength(ByVal hWnd As IntPtr) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="GetWindowTextW", CharSet:=CharSet.Unicode)>
        Private Shared Function GetWindowTextNative(ByVal hWnd As IntPtr, ByVal lpString As System.Text.StringBuilder, ByVal nMaxCount As Integer) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="GetWindowPlacement")>
        Private Shared Function GetWindowPlacementNative(ByVal hWnd As IntPtr, ByRef lpwndpl As NativeMethod.WINDOWPLACEMENT) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function ShowScrollBar(ByVal hWnd As IntPtr, ByVal wBar As Integer, <MarshalAs(UnmanagedType.Bool)> ByVal bShow As Boolean) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll", SetLastError:=True)>
        Private Shared Function GetLayeredWindowAttributes(ByVal hWnd As IntPtr, ByRef pcrKey As Integer, ByRef pbAlpha As Byte, ByRef pdwFlags As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function SetLayeredWindowAttributes(ByVal hWnd As IntPtr, ByVal crKey As Integer, ByVal bAlpha As Byte, ByVal dwFlags As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function UpdateLayeredWindow(ByVal hWnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, ByVal hdcSrc As IntPtr, ByRef pptSrc As Point, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function GetDC(ByVal hWnd As IntPtr) As IntPtr
        End Function

        <DllImport("user32.dll")>
        Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="GetKeyState")>
        Private Shared Function GetKeyStateNative(ByVal nVirtKey As Integer) As Short
        End Function

        <DllImport("user32.dll")>
        Private Shared Function SendInput(ByVal nInputs As Integer, ByVal pInputs As INPUT(), ByVal cbSize As Integer) As Integer
        End Function

        <DllImport("user32.dll", EntryPoint:="SystemParametersInfoW")>
        Private Shared Function SystemParametersInfo(ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Integer, ByVal fWinIni As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll", EntryPoint:="SystemParametersInfoW")>
        Private Shared Function SystemParametersInfo(ByVal uiAction As Integer, ByVal uiParam As Integer, ByVal pvParam As IntPtr, ByVal fWinIni As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function GetGUIThreadInfo(ByVal idThread As Integer, ByRef pgui As GUITHREADINFO) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function ClientToScreen(ByVal hWnd As IntPtr, ByRef lpPoint As Point) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function DestroyIcon(ByVal hIcon As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("user32.dll")>
        Private Shared Function CopyIcon(ByVal hIcon As IntPtr) As IntPtr
        End Function

        <DllImport("user32.dll", EntryPoint:="GetClassLongPtrW")>
        Private Shared Function GetClassLongPtr(ByVal hWnd As IntPtr, ByVal nIndex As Integer) As IntPtr
        End Function

        <DllImport("user32.dll")>
        Private Shared Function ExitWindowsEx(ByVal uFlags As Integer, ByVal dwReason As Integer) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("gdi32.dll")>
        Private Shared Function CreateCompatibleDC(ByVal hdc As IntPtr) As IntPtr
        End Function

        <DllImport("gdi32.dll")>
        Private Shared Function SelectObject(ByVal hdc As IntPtr, ByVal h As IntPtr) As IntPtr
        End Function

        <DllImport("gdi32.dll")>
        Private Shared Function DeleteObject(ByVal ho As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("gdi32.dll")>
        Private Shared Function DeleteDC(ByVal hdc As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("shell32.dll", EntryPoint:="SHGetFileInfoW", CharSet:=CharSet.Unicode)>
        Private Shared Function SHGetFileInfo(ByVal pszPath As IntPtr, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        End Function

        <DllImport("shell32.dll", EntryPoint:="ExtractIconExW", CharSet:=CharSet.Unicode)>
        Private Shared Function ExtractIconEx(ByVal lpszFile As String, ByVal nIconIndex As Integer, ByVal phiconLarge As IntPtr(), ByVal phiconSmall As IntPtr(), ByVal nIcons As Integer) As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="joyGetDevCapsW", CharSet:=CharSet.Unicode)>
        Private Shared Function joyGetDevCaps(ByVal uJoyID As IntPtr, ByRef pjc As NativeMethod.JOYCAPS, ByVal cbjc As Integer) As Integer
        End Function

        <DllImport("winmm.dll")>
        Private Shared Function joyGetPosEx(ByVal uJoyID As Integer, ByRef pji As NativeMethod.JOYINFOEX) As Integer
        End Function

        <DllImport("winmm.dll", EntryPoint:="mciSendStringW", CharSet:=CharSet.Unicode)>
        Private Shared Function mciSendString(ByVal lpszCommand As String, ByVal lpszReturnString As System.Text.StringBuilder, ByVal cchReturn As Integer, ByVal hwndCallback As IntPtr) As Integer
        End Function

        <DllImport("imm32.dll")>
        Private Shared Function ImmGetDefaultIMEWnd(ByVal hWnd As IntPtr) As IntPtr
        End Function

        <DllImport("powrprof.dll")>
        Private Shared Function SetSuspendState(<MarshalAs(UnmanagedType.U1)> ByVal bHibernate As Boolean, <MarshalAs(UnmanagedType.U1)> ByVal bForce As Boolean, <MarshalAs(UnmanagedType.U1)> ByVal bWakeupEventsDisabled As Boolean) As <MarshalAs(UnmanagedType.U1)> Boolean
        End Function

        <DllImport("advapi32.dll")>
        Private Shared Function OpenProcessToken(ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("advapi32.dll", EntryPoint:="LookupPrivilegeValueW", CharSet:=CharSet.Unicode)>
        Private Shared Function LookupPrivilegeValue(ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As Long) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("advapi32.dll")>
        Private Shared Function AdjustTokenPrivileges(ByVal TokenHandle As IntPtr, <MarshalAs(UnmanagedType.Bool)> ByVal DisableAllPrivileges As Boolean, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As IntPtr, ByVal ReturnLength As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function

        <DllImport("kernel32.dll")>
        Private Shared Function GetCurrentProcess() As IntPtr
        End Function

        <DllImport("kernel32.dll")>
        Private Shared Function GetCurrentThreadId() As Integer
        End Function

        <DllImport("kernel32.dll")>
        Private Shared Function CloseHandle(ByVal hObject As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
        End Function
#End Region

    End Class

End Namespace
