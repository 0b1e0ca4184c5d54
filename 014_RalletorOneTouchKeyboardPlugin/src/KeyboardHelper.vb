' Maps key display names to Windows virtual-key codes and builds modifier key sequences for
' synthetic input. A fixed table of KeyItem entries pairs each Windows Forms Keys value with the
' text shown to users. GetKeyItems hands out that table, and GetVirtualKey turns a chosen text
' back into a virtual key. GetModifiersKeyState samples the left and right Ctrl, Shift, Alt and
' Win keys. The two AddSendKeyData methods turn such a state into SendKeyData entries that a
' caller can place before and after other entries in one list. MaxItemNumber reports the highest
' numbered item key present in a parameter dictionary.
#Region " Imports "

Imports Ralletor.Runtime.InteropServices

#End Region

Friend NotInheritable Class KeyboardHelper
    ''' <summary>
    ''' The private constructor keeps the class from being instantiated; every member is Shared and
    ''' is used through the class name.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Icon pack file name shared by the plugin's commands, which return it from their IconPackName
    ''' properties, as SetImeSentence does.
    ''' </summary>
    Public Shared ReadOnly IconPackName As String = "KeyboardIconPack.dll"

    ''' <summary>
    ''' GetVirtualKey searches this table in array order by exact Text, so each Text must stay
    ''' unique, and editing a label changes which names resolve. The labels are mostly English
    ''' names, Japanese words for the browser, media and left/right keys, and symbols such as arrows
    ''' and full-width punctuation. None of the Keys values carries modifier bits, so each one's
    ''' number is the Windows virtual-key code, and GetVirtualKey relies on that.
    ''' </summary>
    Private Shared _KeyItems As KeyItem() = New KeyItem() _
        { _
            New KeyItem(System.Windows.Forms.Keys.Back, "BackSpace"), _
            New KeyItem(System.Windows.Forms.Keys.Tab, "Tab"), _
            New KeyItem(System.Windows.Forms.Keys.Enter, "Enter"), _
            New KeyItem(System.Windows.Forms.Keys.ControlKey, "Control"), _
            New KeyItem(System.Windows.Forms.Keys.Menu, "Alt"), _
            New KeyItem(System.Windows.Forms.Keys.ShiftKey, "Shift"), _
            New KeyItem(System.Windows.Forms.Keys.Pause, "Pause"), _
            New KeyItem(System.Windows.Forms.Keys.CapsLock, "CapsLock"), _
            New KeyItem(System.Windows.Forms.Keys.Escape, "Escape"), _
            New KeyItem(System.Windows.Forms.Keys.Space, "Space"), _
            New KeyItem(System.Windows.Forms.Keys.PageUp, "PageUp"), _
            New KeyItem(System.Windows.Forms.Keys.PageDown, "PageDown"), _
            New KeyItem(System.Windows.Forms.Keys.End, "End"), _
            New KeyItem(System.Windows.Forms.Keys.Home, "Home"), _
            New KeyItem(System.Windows.Forms.Keys.Left, "←"), _
            New KeyItem(System.Windows.Forms.Keys.Up, "↑"), _
            New KeyItem(System.Windows.Forms.Keys.Right, "→"), _
            New KeyItem(System.Windows.Forms.Keys.Down, "↓"), _
            New KeyItem(System.Windows.Forms.Keys.PrintScreen, "PrintScreen"), _
            New KeyItem(System.Windows.Forms.Keys.Insert, "Insert"), _
            New KeyItem(System.Windows.Forms.Keys.Delete, "Delete"), _
            New KeyItem(System.Windows.Forms.Keys.D0, "0"), _
            New KeyItem(System.Windows.Forms.Keys.D1, "1"), _
            New KeyItem(System.Windows.Forms.Keys.D2, "2"), _
            New KeyItem(System.Windows.Forms.Keys.D3, "3"), _
            New KeyItem(System.Windows.Forms.Keys.D4, "4"), _
            New KeyItem(System.Windows.Forms.Keys.D5, "5"), _
            New KeyItem(System.Windows.Forms.Keys.D6, "6"), _
            New KeyItem(System.Windows.Forms.Keys.D7, "7"), _
            New KeyItem(System.Windows.Forms.Keys.D8, "8"), _
            New KeyItem(System.Windows.Forms.Keys.D9, "9"), _
            New KeyItem(System.Windows.Forms.Keys.A, "A"), _
            New KeyItem(System.Windows.Forms.Keys.B, "B"), _
            New KeyItem(System.Windows.Forms.Keys.C, "C"), _
            New KeyItem(System.Windows.Forms.Keys.D, "D"), _
            New KeyItem(System.Windows.Forms.Keys.E, "E"), _
            New KeyItem(System.Windows.Forms.Keys.F, "F"), _
            New KeyItem(System.Windows.Forms.Keys.G, "G"), _
            New KeyItem(System.Windows.Forms.Keys.H, "H"), _
            New KeyItem(System.Windows.Forms.Keys.I, "I"), _
            New KeyItem(System.Windows.Forms.Keys.J, "J"), _
            New KeyItem(System.Windows.Forms.Keys.K, "K"), _
            New KeyItem(System.Windows.Forms.Keys.L, "L"), _
            New KeyItem(System.Windows.Forms.Keys.M, "M"), _
            New KeyItem(System.Windows.Forms.Keys.N, "N"), _
            New KeyItem(System.Windows.Forms.Keys.O, "O"), _
            New KeyItem(System.Windows.Forms.Keys.P, "P"), _
            New KeyItem(System.Windows.Forms.Keys.Q, "Q"), _
            New KeyItem(System.Windows.Forms.Keys.R, "R"), _
            New KeyItem(System.Windows.Forms.Keys.S, "S"), _
            New KeyItem(System.Windows.Forms.Keys.T, "T"), _
            New KeyItem(System.Windows.Forms.Keys.U, "U"), _
            New KeyItem(System.Windows.Forms.Keys.V, "V"), _
            New KeyItem(System.Windows.Forms.Keys.W, "W"), _
            New KeyItem(System.Windows.Forms.Keys.X, "X"), _
            New KeyItem(System.Windows.Forms.Keys.Y, "Y"), _
            New KeyItem(System.Windows.Forms.Keys.Z, "Z"), _
            New KeyItem(System.Windows.Forms.Keys.LWin, "左 Win"), _
            New KeyItem(System.Windows.Forms.Keys.RWin, "右 Win"), _
            New KeyItem(System.Windows.Forms.Keys.Apps, "Apps"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad0, "Num 0"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad1, "Num 1"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad2, "Num 2"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad3, "Num 3"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad4, "Num 4"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad5, "Num 5"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad6, "Num 6"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad7, "Num 7"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad8, "Num 8"), _
            New KeyItem(System.Windows.Forms.Keys.NumPad9, "Num 9"), _
            New KeyItem(System.Windows.Forms.Keys.Multiply, "Num *"), _
            New KeyItem(System.Windows.Forms.Keys.Add, "Num +"), _
            New KeyItem(System.Windows.Forms.Keys.Separator, "Num Enter"), _
            New KeyItem(System.Windows.Forms.Keys.Subtract, "Num -"), _
            New KeyItem(System.Windows.Forms.Keys.Decimal, "Num ."), _
            New KeyItem(System.Windows.Forms.Keys.Divide, "Num /"), _
            New KeyItem(System.Windows.Forms.Keys.F1, "F1"), _
            New KeyItem(System.Windows.Forms.Keys.F2, "F2"), _
            New KeyItem(System.Windows.Forms.Keys.F3, "F3"), _
            New KeyItem(System.Windows.Forms.Keys.F4, "F4"), _
            New KeyItem(System.Windows.Forms.Keys.F5, "F5"), _
            New KeyItem(System.Windows.Forms.Keys.F6, "F6"), _
            New KeyItem(System.Windows.Forms.Keys.F7, "F7"), _
            New KeyItem(System.Windows.Forms.Keys.F8, "F8"), _
            New KeyItem(System.Windows.Forms.Keys.F9, "F9"), _
            New KeyItem(System.Windows.Forms.Keys.F10, "F10"), _
            New KeyItem(System.Windows.Forms.Keys.F11, "F11"), _
            New KeyItem(System.Windows.Forms.Keys.F12, "F12"), _
            New KeyItem(System.Windows.Forms.Keys.F13, "F13"), _
            New KeyItem(System.Windows.Forms.Keys.F14, "F14"), _
            New KeyItem(System.Windows.Forms.Keys.F15, "F15"), _
            New KeyItem(System.Windows.Forms.Keys.F16, "F16"), _
            New KeyItem(System.Windows.Forms.Keys.F17, "F17"), _
            New KeyItem(System.Windows.Forms.Keys.F18, "F18"), _
            New KeyItem(System.Windows.Forms.Keys.F19, "F19"), _
            New KeyItem(System.Windows.Forms.Keys.F20, "F20"), _
            New KeyItem(System.Windows.Forms.Keys.F21, "F21"), _
            New KeyItem(System.Windows.Forms.Keys.F22, "F22"), _
            New KeyItem(System.Windows.Forms.Keys.F23, "F23"), _
            New KeyItem(System.Windows.Forms.Keys.F24, "F24"), _
            New KeyItem(System.Windows.Forms.Keys.NumLock, "NumLock"), _
            New KeyItem(System.Windows.Forms.Keys.Scroll, "ScrollLock"), _
            New KeyItem(System.Windows.Forms.Keys.LShiftKey, "左 ShiftKey"), _
            New KeyItem(System.Windows.Forms.Keys.RShiftKey, "右 ShiftKey"), _
            New KeyItem(System.Windows.Forms.Keys.LControlKey, "左 ControlKey"), _
            New KeyItem(System.Windows.Forms.Keys.RControlKey, "右 ControlKey"), _
            New KeyItem(System.Windows.Forms.Keys.LMenu, "左 Alt"), _
            New KeyItem(System.Windows.Forms.Keys.RMenu, "右 Alt"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserBack, "戻る"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserForward, "進む"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserRefresh, "更新"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserStop, "中止"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserSearch, "検索"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserFavorites, "お気に入り"), _
            New KeyItem(System.Windows.Forms.Keys.BrowserHome, "ホーム"), _
            New KeyItem(System.Windows.Forms.Keys.VolumeMute, "ミュート"), _
            New KeyItem(System.Windows.Forms.Keys.VolumeDown, "音量 -"), _
            New KeyItem(System.Windows.Forms.Keys.VolumeUp, "音量 +"), _
            New KeyItem(System.Windows.Forms.Keys.MediaNextTrack, "次のトラック"), _
            New KeyItem(System.Windows.Forms.Keys.MediaPreviousTrack, "前のトラック"), _
            New KeyItem(System.Windows.Forms.Keys.MediaStop, "停止"), _
            New KeyItem(System.Windows.Forms.Keys.MediaPlayPause, "再生/一時停止"), _
            New KeyItem(System.Windows.Forms.Keys.LaunchMail, "メール ホット キー"), _
            New KeyItem(System.Windows.Forms.Keys.SelectMedia, "メディア"), _
            New KeyItem(System.Windows.Forms.Keys.LaunchApplication1, "カスタム ホット キー 1"), _
            New KeyItem(System.Windows.Forms.Keys.LaunchApplication2, "カスタム ホット キー 2"), _
            New KeyItem(System.Windows.Forms.Keys.OemSemicolon, "："), _
            New KeyItem(System.Windows.Forms.Keys.Oemplus, "；"), _
            New KeyItem(System.Windows.Forms.Keys.Oemcomma, "，"), _
            New KeyItem(System.Windows.Forms.Keys.OemMinus, "‐"), _
            New KeyItem(System.Windows.Forms.Keys.OemPeriod, "．"), _
            New KeyItem(System.Windows.Forms.Keys.OemQuestion, "/"), _
            New KeyItem(System.Windows.Forms.Keys.Oemtilde, "@"), _
            New KeyItem(System.Windows.Forms.Keys.OemOpenBrackets, "["), _
            New KeyItem(System.Windows.Forms.Keys.OemQuotes, "＾"), _
            New KeyItem(System.Windows.Forms.Keys.OemCloseBrackets, "]"), _
            New KeyItem(System.Windows.Forms.Keys.OemPipe, "￥"), _
            New KeyItem(System.Windows.Forms.Keys.OemBackslash, "Backslash") _
        }

    ''' <summary>
    ''' Returns the shared array itself, not a copy, so a caller that replaces an element also
    ''' changes what GetVirtualKey finds afterwards.
    ''' </summary>
    Public Shared Function GetKeyItems() As KeyItem()
        Return _KeyItems
    End Function

    ' 文字列からVirtualKeyを取得します。
    Public Shared Function GetVirtualKey(ByVal keyName As String) As NativeMethod.VirtualKeyStates
        ' Takes the first entry whose Text equals keyName; for example "Num 5" finds the NumPad5
        ' entry and "←" finds Left.
        Dim key As KeyItem = _KeyItems.FirstOrDefault(Function(p As KeyItem) p.Text = keyName)
        If key Is Nothing Then
            ' An unknown name, and also Nothing since no Text is empty, yields the enum's zero
            ' value rather than an exception, so callers can spot a failed lookup by that zero.
            Return CType(0, NativeMethod.VirtualKeyStates)
        End If
        ' Num Enter is listed as Separator, the key KeyComboBox gives for keypad Enter, and is sent
        ' as Enter.
        If key.Key = System.Windows.Forms.Keys.Separator Then
            Return NativeMethod.VirtualKeyStates.VK_ENTER
        End If
        ' The Keys value is written as decimal text and parsed into VirtualKeyStates. This keeps
        ' the number unchanged even if no VirtualKeyStates member has that value. Example: "A"
        ' gives Keys.A, whose value is 65, so the text "65" yields virtual key 65.
        Return CType([Enum].Parse(GetType(NativeMethod.VirtualKeyStates), CInt(key.Key).ToString()), NativeMethod.VirtualKeyStates)
    End Function

    ''' <summary>
    ''' Reads each modifier's live state separately through GetAsyncKeyState at the moment of the
    ''' call, so the eight reads are not one snapshot. A key pressed or released while they run may
    ''' or may not be caught.
    ''' </summary>
    Public Shared Function GetModifiersKeyState() As ModifiersKeyState
        ' 各キーが押されているなら対応するフラグを True に設定します。
        Dim lControl As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_LCONTROL) And &H8000US) = &H8000)
        ' Only the high bit, 0x8000, is tested, which is set while the key is held down. The low
        ' bit, which reports a press since an earlier call, is masked off so it cannot mark a key
        ' as held.
        Dim lShift As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_LSHIFT) And &H8000US) = &H8000)
        Dim lAlt As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_LMENU) And &H8000US) = &H8000)
        Dim lWin As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_LWIN) And &H8000US) = &H8000)
        Dim rControl As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_RCONTROL) And &H8000US) = &H8000)
        Dim rShift As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_RSHIFT) And &H8000US) = &H8000)
        Dim rAlt As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_RMENU) And &H8000US) = &H8000)
        Dim rWin As Boolean = ((NativeMethod.GetAsyncKeyState(NativeMethod.VirtualKeyStates.VK_RWIN) And &H8000US) = &H8000)

        ' The arguments run left Ctrl, Shift, Alt and Win, then the right four; swapping any two
        ' would mislabel the state.
        Return New ModifiersKeyState(lControl, lShift, lAlt, lWin, rControl, rShift, rAlt, rWin)
    End Function

    ''' <summary>
    ''' Appends one SendKeyData with flag False for each modifier set in keyState. The order is
    ''' fixed: left Ctrl, Shift, Alt, Win, then right Ctrl, Shift, Alt, Win. Existing entries are
    ''' kept, and a state with no flag set adds nothing. Example: LeftControl and RightShift set
    ''' appends VK_LCONTROL then VK_RSHIFT, both False. keyDatas must not be Nothing.
    ''' </summary>
    Public Shared Sub AddSendKeyDataStart(ByVal keyDatas As List(Of NativeMethodManaged.SendKeyData), ByVal keyState As ModifiersKeyState)
        If keyState.LeftControl Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LCONTROL, False))
        End If
        If keyState.LeftShift Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LSHIFT, False))
        End If
        If keyState.LeftAlt Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LMENU, False))
        End If
        If keyState.LeftWin Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LWIN, False))
        End If
        If keyState.RightControl Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RCONTROL, False))
        End If
        If keyState.RightShift Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RSHIFT, False))
        End If
        If keyState.RightAlt Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RMENU, False))
        End If
        If keyState.RightWin Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RWIN, False))
        End If
    End Sub

    ''' <summary>
    ''' Mirror of AddSendKeyDataStart that appends the same keys with flag True. The order is the
    ''' same, not reversed, so LeftControl with RightShift gives VK_LCONTROL then VK_RSHIFT. Passing
    ''' the same keyState to both methods matches each Start entry with exactly one End entry.
    ''' </summary>
    Public Shared Sub AddSendKeyDataEnd(ByVal keyDatas As List(Of NativeMethodManaged.SendKeyData), ByVal keyState As ModifiersKeyState)
        If keyState.LeftControl Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LCONTROL, True))
        End If
        If keyState.LeftShift Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LSHIFT, True))
        End If
        If keyState.LeftAlt Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LMENU, True))
        End If
        If keyState.LeftWin Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_LWIN, True))
        End If
        If keyState.RightControl Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RCONTROL, True))
        End If
        If keyState.RightShift Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RSHIFT, True))
        End If
        If keyState.RightAlt Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RMENU, True))
        End If
        If keyState.RightWin Then
            keyDatas.Add(New NativeMethodManaged.SendKeyData(NativeMethod.VirtualKeyStates.VK_RWIN, True))
        End If
    End Sub

    ''' <summary>
    ''' Scans item numbers from 5 down to 1 and returns the first one whose key is in param. The
    ''' highest number present wins, and gaps below it are not checked: keys for items 1 and 3 only
    ''' give 3.
    ''' </summary>
    Public Shared Function MaxItemNumber(ByVal param As Dictionary(Of String, String)) As Integer
        For i As Integer = 5 To 1 Step -1
            ' Item is indexed by the loop counter, so KeyboardAutoInputParameterKey.Item must
            ' answer for every index from 1 through 5; numbers above 5 are never looked at.
            If param.ContainsKey(KeyboardAutoInputParameterKey.Item(i)) Then
                Return i
            End If
        Next
        ' Reached when none of the five item keys is present, including for an empty dictionary.
        Return -1
    End Function
End Class
