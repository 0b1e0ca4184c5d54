' Shared helpers that read the live state of modifier keys and mouse buttons through
' GetAsyncKeyState, test a window's style for scroll bars, turn a modifier snapshot into
' SendKeyData entries, and step between monitors. The wheel forwarding in MouseResident takes its
' key-flag word from GetKeyStateFromWheel and its scroll-bar test from IsNormalScrollWindow. The
' methods keep no state between calls, and each key query samples the keyboard at the moment it is
' made.
Imports Ralletor.Runtime.InteropServices
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin.My.Resources.Resources
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Friend NotInheritable Class MouseHelper
    ''' <summary>
    ''' The constructor is private and every member is Shared, so the class is only used through its
    ''' type name.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Shared ReadOnly IconPackName As String = "MouseIconPack.dll"
    Public Shared BeforeMouseSpeed As Integer
    Public Shared DualPointerSwitch As Boolean
    Public Shared DualEmptyPoint As Point
    Public Shared DualPointerTrue As Point
    Public Shared DualPointerFalse As Point

    ''' <summary>
    ''' These are the key-state flags that Win32 mouse-wheel messages carry in the low word of
    ''' wParam; GetKeyStateFromWheel ORs them together, so each must stay a distinct bit.
    ''' </summary>
    Public Const MK_LBUTTON As Integer = &H1
    Public Const MK_MBUTTON As Integer = &H10
    Public Const MK_RBUTTON As Integer = &H2
    Public Const MK_SHIFT As Integer = &H4
    Public Const MK_CONTROL As Integer = &H8
    Public Const MK_XBUTTON1 As Integer = &H20
    Public Const MK_XBUTTON2 As Integer = &H40

    ''' <summary>
    ''' Builds the flag word for a forwarded wheel message: either Shift key sets MK_SHIFT, either
    ''' Control key sets MK_CONTROL, and each held button adds its own bit. With left Shift and the
    ''' left button down the result is 4 Or 1 = 5, and with nothing held it is 0.
    ''' </summary>
    Public Shared Function GetKeyStateFromWheel() As Integer
        ' GetAsyncKeyState sets its high bit, 32768, while the key is down; masking with it and
        ' comparing ignores the other bits.
        Dim l As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LSHIFT) And 32768)
        Dim r As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RSHIFT) And 32768)
        Dim shift As Boolean = l OrElse r

        Dim control As Boolean
        l = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LCONTROL) And 32768)
        r = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RCONTROL) And 32768)
        control = l OrElse r

        Dim lButton As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LBUTTON) And 32768)
        Dim mButton As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_MBUTTON) And 32768)
        Dim rButton As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RBUTTON) And 32768)
        Dim xButton1 As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_XBUTTON1) And 32768)
        Dim xButton2 As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_XBUTTON2) And 32768)

        Dim ret As Integer = 0
        If shift Then
            ret = ret Or MK_SHIFT
        End If
        If control Then
            ret = ret Or MK_CONTROL
        End If
        If lButton Then
            ret = ret Or MK_LBUTTON
        End If
        If mButton Then
            ret = ret Or MK_MBUTTON
        End If
        If rButton Then
            ret = ret Or MK_RBUTTON
        End If
        If xButton1 Then
            ret = ret Or MK_XBUTTON1
        End If
        If xButton2 Then
            ret = ret Or MK_XBUTTON2
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Returns True when the style has either the vertical or the horizontal scroll-bar bit, so a
    ''' window with only a horizontal bar still counts. MouseResident uses this to choose between
    ''' posting wheel messages and sending WM_HSCROLL requests.
    ''' </summary>
    Public Shared Function IsNormalScrollWindow(ByVal handle As System.IntPtr) As Boolean
        Const WS_VSCROLL As Long = &H200000
        Const WS_HSCROLL As Long = &H100000
        ' ToInt64 widens the pointer-sized result so that the Long masks work in both 32-bit and
        ' 64-bit processes.
        Dim l As Long = GetWindowLongPtr(handle, WindowLongs.GWL_STYLE).ToInt64()
        If (l And (WS_VSCROLL Or WS_HSCROLL)) <> 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Unlike GetKeyStateFromWheel, this keeps left and right keys apart and also reads Alt and
    ''' Win, as eight separate flags.
    ''' </summary>
    Public Shared Function GetModifiersKeyState() As ModifiersKeyState
        Dim lctrl As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LCONTROL) And 32768)
        Dim lshift As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LSHIFT) And 32768)
        Dim lAlt As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LMENU) And 32768)
        Dim lWin As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LWIN) And 32768)
        Dim rctrl As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RCONTROL) And 32768)
        Dim rshift As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RSHIFT) And 32768)
        Dim rAlt As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RMENU) And 32768)
        Dim rWin As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RWIN) And 32768)
        Return New ModifiersKeyState(lctrl, lshift, lAlt, lWin, rctrl, rshift, rAlt, rWin)
    End Function

    ''' <summary>
    ''' Appends one entry for each held modifier in a fixed order (left Control, Shift, Alt, Win,
    ''' then the right-hand keys), each with the flag False. Keys that are not set add nothing, and
    ''' the list is only appended to, never cleared.
    ''' </summary>
    Public Shared Sub AddSendKeyDataStart(ByVal keyDatas As List(Of SendKeyData), ByVal keyState As ModifiersKeyState)
        Dim sendKey As SendKeyData
        If keyState.LeftControl Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LCONTROL, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftShift Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LSHIFT, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftAlt Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LMENU, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftWin Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LWIN, False)
            keyDatas.Add(sendKey)
        End If

        If keyState.RightControl Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RCONTROL, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightShift Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RSHIFT, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightAlt Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RMENU, False)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightWin Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RWIN, False)
            keyDatas.Add(sendKey)
        End If
    End Sub
    ''' <summary>
    ''' Same key order as AddSendKeyDataStart but with the flag True, so Start, then the caller's
    ''' entries, then End wrap those entries in matching modifier entries.
    ''' </summary>
    Public Shared Sub AddSendKeyDataEnd(ByVal keyDatas As List(Of SendKeyData), ByVal keyState As ModifiersKeyState)
        Dim sendKey As SendKeyData
        If keyState.LeftControl Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LCONTROL, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftShift Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LSHIFT, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftAlt Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LMENU, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.LeftWin Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_LWIN, True)
            keyDatas.Add(sendKey)
        End If

        If keyState.RightControl Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RCONTROL, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightShift Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RSHIFT, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightAlt Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RMENU, True)
            keyDatas.Add(sendKey)
        End If
        If keyState.RightWin Then
            sendKey = New SendKeyData(VirtualKeyStates.VK_RWIN, True)
            keyDatas.Add(sendKey)
        End If
    End Sub

    ''' <summary>
    ''' Tests each screen's full bounds first. A point outside all of them, such as a gap between
    ''' monitors of different sizes, falls back to Screen.FromPoint, which picks the nearest screen.
    ''' </summary>
    Public Shared Function GetScreenFromPoint(ByVal point As Point) As Screen
        For Each scr As Screen In Screen.AllScreens
            If scr.Bounds.Contains(point) Then
                Return scr
            End If
        Next
        Return Screen.FromPoint(point)
    End Function
    ''' <summary>
    ''' Moves forward with wraparound: with three screens, index 2 gives screen 0. A screen that
    ''' IndexOfScreen cannot find gives -1, and -1 + 1 also gives screen 0.
    ''' </summary>
    Public Shared Function NextScreen(ByVal scr As Screen) As Screen
        Dim index As Integer = IndexOfScreen(scr)
        If index = Screen.AllScreens.Length - 1 Then
            Return Screen.AllScreens(0)
        End If
        Return Screen.AllScreens(index + 1)
    End Function
    ''' <summary>
    ''' Moves back with wraparound: index 0 gives the last screen. An unknown screen gives -1, so
    ''' ScreenFromIndex(-2) falls back to screen 0, not to the last screen.
    ''' </summary>
    Public Shared Function PrevScreen(ByVal scr As Screen) As Screen
        Dim index As Integer = IndexOfScreen(scr)
        If index = 0 Then
            Return Screen.AllScreens(Screen.AllScreens.Length - 1)
        End If
        Return ScreenFromIndex(index - 1)
    End Function
    ''' <summary>
    ''' Matches by Bounds rather than by reference, so a Screen object obtained elsewhere for the
    ''' same monitor still finds its index; returns -1 when no bounds are equal.
    ''' </summary>
    Public Shared Function IndexOfScreen(ByVal scr As Screen) As Integer
        For i As Integer = 0 To Screen.AllScreens.Length - 1
            If scr.Bounds = Screen.AllScreens(i).Bounds Then
                Return i
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Any index out of range, negative or too large, falls back to the first screen and never to
    ''' the nearest end.
    ''' </summary>
    Public Shared Function ScreenFromIndex(ByVal index As Integer) As Screen
        If index < 0 Then
            Return Screen.AllScreens(0)
        End If
        If Screen.AllScreens.Length <= index Then
            Return Screen.AllScreens(0)
        End If
        Return Screen.AllScreens(index)
    End Function

End Class
