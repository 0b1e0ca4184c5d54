' A resident plugin that watches low-level mouse events and reroutes wheel input according to
' three boolean settings. Run registers LowLevelMouseHookProc with the shared hook and then calls
' UpdateSetting, which parses the settings dictionary into fields that the hook reads on every
' event. The hook picks a target window, either the one under the cursor or the focused control.
' It then posts a vertical wheel, horizontal wheel or WM_HSCROLL message to that window through
' the private scroll helpers and marks the original event handled.
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices.NativeMethodManaged
Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.OneTouchKeyboard.Plugin.My.Resources.Resources

Public Class MouseResident
    Inherits ResidentBase
    Public Shared ReadOnly Property Instance() As MouseResident
        Get
            Return _instance
        End Get
    End Property
    ''' <summary>
    ''' The single instance is created when the type initialises and is exposed through Instance.
    ''' </summary>
    Private Shared _instance As New MouseResident

    Private setting As Dictionary(Of String, String)
    ''' <summary>
    ''' These parsed flags are read by the hook; until UpdateSetting runs they are all False, so
    ''' every event passes through untouched.
    ''' </summary>
    Private scrollEnabled As Boolean
    Private vtoHScroll As Boolean
    Private hWheelToHScroll As Boolean

    Public Overrides ReadOnly Property Name() As String
        Get 
            Return "マウス"
        End Get
    End Property

    Public Overrides Function MenuItem() As System.Windows.Forms.ToolStripItem
        Dim item As New System.Windows.Forms.ToolStripMenuItem(Me.Name)
        Dim sItem As New System.Windows.Forms.ToolStripMenuItem("設定(&S)", My.Resources.Setting)
        item.DropDownItems.Add(sItem)
        AddHandler sItem.Click, AddressOf ShowSettingForm
        Return item
    End Function

    Public Overrides Sub Run(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        ' The hook is registered before the settings are parsed, so events that arrive in between
        ' see the all-False fields and are ignored.
        LowLevelMouseProcHooker.AddProc(AddressOf LowLevelMouseHookProc)
        UpdateSetting(setting)
    End Sub

    Public Overrides Sub UpdateSetting(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
        Me.setting = setting
        ' Each missing key falls back to the value CreateDefaultSetting writes (False, False,
        ' True). A value present but other than True or False makes Boolean.Parse throw.
        If Me.setting.ContainsKey(MouseResidentSettingKey.ScrollEnabled) Then
            Me.scrollEnabled = Boolean.Parse(Me.setting(MouseResidentSettingKey.ScrollEnabled))
        Else
            Me.scrollEnabled = False
        End If
        If Me.setting.ContainsKey(MouseResidentSettingKey.VtoHScroll) Then
            Me.vtoHScroll = Boolean.Parse(Me.setting(MouseResidentSettingKey.VtoHScroll))
        Else
            Me.vtoHScroll = False
        End If
        If Me.setting.ContainsKey(MouseResidentSettingKey.HWheelToHScroll) Then
            Me.hWheelToHScroll = Boolean.Parse(Me.setting(MouseResidentSettingKey.HWheelToHScroll))
        Else
            Me.hWheelToHScroll = True
        End If
    End Sub

    Public Overrides Sub Shutdown(ByVal setting As System.Collections.Generic.Dictionary(Of String, String))
    End Sub

    Public Overrides Function CreateDefaultSetting() As System.Collections.Generic.Dictionary(Of String, String)
        Dim setg As New Dictionary(Of String, String)
        setg.Item(MouseResidentSettingKey.ScrollEnabled) = Boolean.FalseString
        setg.Item(MouseResidentSettingKey.VtoHScroll) = Boolean.FalseString
        setg.Item(MouseResidentSettingKey.HWheelToHScroll) = Boolean.TrueString
        Return setg
    End Function


    Private Sub LowLevelMouseHookProc(ByVal wParam As System.IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)
        ' An event that another handler has already claimed is left alone.
        If handled Then
            Return
        End If
        If lParam.ActionType = MouseActionType.Wheel Then
            If Not scrollEnabled AndAlso Not vtoHScroll Then
                Return
            End If
            ' With scrollEnabled on, the window under the cursor receives the scroll; otherwise
            ' the focused control does, which serves only the Shift conversion.
            Dim h As IntPtr = IntPtr.Zero
            If scrollEnabled Then
                h = WindowFromPoint(lParam.Location)
            Else
                h = GetFocusControl()
            End If
            If h = IntPtr.Zero Then
                Return
            End If
            Dim l As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_LSHIFT) And 32768)
            Dim r As Boolean = 32768 = (GetAsyncKeyState(VirtualKeyStates.VK_RSHIFT) And 32768)
            'Shift + WM_MOUSEWHEEL => WM_MOUSEHWHEEL
            If vtoHScroll AndAlso (l OrElse r) Then
                ' Windows with standard scroll bars, or any window when hWheelToHScroll is off,
                ' receive a horizontal wheel message; others receive WM_HSCROLL requests. The
                ' delta is negated, so wheel-up at 120 becomes -120.
                If MouseHelper.IsNormalScrollWindow(h) OrElse Not hWheelToHScroll Then
                    HScrollNomal(h, -lParam.Delta, lParam.Location, True)
                Else
                    HScrollSpecial(h, -lParam.Delta)
                End If
            Else
                ' Without the Shift conversion, only scrollEnabled forwards the vertical wheel.
                ' With vtoHScroll on and scrollEnabled off, an unshifted wheel is not handled.
                If Not scrollEnabled Then Return
                handled = True
                VScrollNomal(h, lParam)
            End If
            handled = True
        End If
        ' For tilt-wheel events the delta keeps its sign and Shift is not removed, unlike the
        ' converted vertical wheel.
        If lParam.ActionType = MouseActionType.HWheel Then
            If Not scrollEnabled AndAlso Not hWheelToHScroll Then
                Return
            End If
            Dim h As IntPtr = IntPtr.Zero
            If scrollEnabled Then
                h = WindowFromPoint(lParam.Location)
            Else
                h = GetFocusControl()
            End If
            If h = IntPtr.Zero Then
                Return
            End If
            If MouseHelper.IsNormalScrollWindow(h) OrElse Not hWheelToHScroll Then
                ' When the target comes from the focused control, a horizontal wheel is never
                ' reposted; only the WM_HSCROLL conversion applies.
                If Not scrollEnabled Then Return
                HScrollNomal(h, lParam.Delta, lParam.Location, False)
            Else
                HScrollSpecial(h, lParam.Delta)
            End If
            handled = True
        End If
    End Sub

    Private Sub ShowSettingForm(ByVal sender As Object, ByVal e As System.EventArgs)
        ResidentBase.ShowSetting(Me, New MouseResidentSettingControl())
    End Sub

    Private Sub VScrollNomal(ByVal h As System.IntPtr, ByRef lParam As MouseLowLevelHookStructure)
        ' Reposts the event as a vertical wheel, combining the current key flags with the delta
        ' and the screen coordinates through MakeWord.
        Dim keys As Integer = MouseHelper.GetKeyStateFromWheel()
        'WM_MOUSEWHEEL
        PostMessage(h, 522, MakeWord(keys, lParam.Delta), MakeWord(lParam.Location.X, lParam.Location.Y))
    End Sub
    Private Sub HScrollNomal(ByVal h As System.IntPtr, ByVal delta As Integer, ByVal location As System.Drawing.Point, ByVal removeShift As Boolean)
        Dim keys As Integer = MouseHelper.GetKeyStateFromWheel()
        'Shift + WM_MOUSEWHEEL => WM_MOUSEHWHEEL
        If removeShift Then
            ' Clearing MK_SHIFT keeps the target from seeing Shift together with the horizontal
            ' wheel it produced.
            keys = keys And Not MouseHelper.MK_SHIFT
        End If
        'WM_MOUSEHWHEEL
        PostMessage(h, 526, MakeWord(keys, delta), MakeWord(location.X, location.Y))
    End Sub
    Private Sub HScrollSpecial(ByVal h As System.IntPtr, ByVal delta As Integer)
        ' Only the sign of delta matters: -120 gives 0, while 240 or 0 gives 1. The same request
        ' is posted three times, followed by one request with code 8, and the window handle is
        ' also passed as lParam.
        Dim d As Integer = If(delta < 0, 0, 1)
        'WM_HSCROLL
        PostMessage(h, 276, MakeWord(d, 0), h)
        PostMessage(h, 276, MakeWord(d, 0), h)
        PostMessage(h, 276, MakeWord(d, 0), h)
        PostMessage(h, 276, MakeWord(8, 0), h)
    End Sub
End Class
