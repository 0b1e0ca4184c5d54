' Activates the bottom-most visible top-level window, either on any monitor or only on the
' foreground window's monitor. Execute passes EnumWindowsCallback to EnumWindows, and the callback
' fills the bottomWindows field with (Screen, handle) pairs. EnumWindows reports windows from top
' to bottom in Z order, so reversing the list puts the bottom-most window first. The first entry
' that passes the monitor filter is chosen. If that entry is already the foreground window,
' nothing is done. The chosen window is restored if minimised and then activated, and OnExecuted
' reports the outcome once.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' 一番後ろのウィンドウをアクティブにします。
''' </summary>
Public Class WindowBringToFront
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowBringToFront

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "一番後ろのウィンドウをアクティブ"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("{1}{0}{2}", ControlChars.NewLine, "一番後ろのウィンドウをアクティブにします。", "連続して実行すると全てのウィンドウを切り替えられます。")
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 4
        End Get
    End Property
    Default Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 32
        End Get
    End Property
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Dim cpc As New WindowNextTargetSettingControl
        cpc.LabelName = "モニターの指定 (&M):"
        cpc.LabelSubName = "指定したモニターの中にある" & ControlChars.NewLine & "一番後ろのウィンドウをアクティブにします。"
        Return cpc
    End Function
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Per-instance state that only Execute and its callback use: it is replaced by a new list on
    ''' every run, so it holds only windows seen by the latest enumeration.
    ''' </summary>
    Private bottomWindows As List(Of KeyValuePair(Of Screen, IntPtr))
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' Stays IntPtr.Zero unless an entry passes the filter below, and that zero value is the
        ' "nothing found" signal.
        Dim handle As IntPtr = IntPtr.Zero

        '' アクティブ ウィンドウの取得
        Dim active As IntPtr = NativeMethod.GetForegroundWindow()
        ' The foreground window's monitor; it is used as the filter when a specific monitor is
        ' set, and its Bounds are compared with each entry.
        Dim screen As Screen = System.Windows.Forms.Screen.FromHandle(active)

        '' モニター指定の取得
        ''スタンバイ
        Dim screenActive As String = String.Empty
        ''設定があれば
        If param.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            screenActive = param(WindowNextTargetSettingKey.Screen)
        Else
            ''なければ
            screenActive = "全てのモニター"
        End If

        ' Must exist before EnumWindows runs, because EnumWindowsCallback appends to this field.
        Me.bottomWindows = New List(Of KeyValuePair(Of Screen, IntPtr))
        ' EnumWindows calls the callback synchronously once per top-level window before it
        ' returns, so the list is complete on the next line; the lParam of 0 is not read.
        NativeMethod.EnumWindows(AddressOf EnumWindowsCallback, 0)
        handle = IntPtr.Zero
        ' Enumeration runs from the top of the Z order to the bottom, so the reverse puts the
        ' bottom-most window first: enumerated A, B, C becomes C, B, A, and the all-monitors case
        ' picks C.
        bottomWindows.Reverse()
        For Each entry As KeyValuePair(Of Screen, IntPtr) In bottomWindows
            '' 次のウィンドウがあるモニターの指定がない場合
            If screenActive = "全てのモニター" Then
                handle = entry.Value
                Exit For
            Else
                '' 次のウィンドウがあるモニターの指定がある場合
                ''検出されたウィンドウがあるモニター
                If entry.Key.Bounds = screen.Bounds Then
                    handle = entry.Value
                    Exit For
                End If
            End If
        Next

        ' No visible top-level window qualified, for example when the chosen monitor holds none.
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        If active <> IntPtr.Zero Then
            ' If the bottom-most candidate is already active, for example when it is the only
            ' window, activating it would change nothing, so the command ends like the other early
            ' exits.
            If active = handle Then
                OnExecuted(New ExecutedEventArgs(True))
                Return
            End If
        End If

        ' Restore first, so a minimised bottom window is shown at its normal size before it takes
        ' the foreground.
        If NativeMethodManaged.IsMinimized(handle) Then
            NativeMethod.ShowWindow(handle, NativeMethod.SW.RESTORE)
            NativeMethodManaged.SetForegroundWindow(handle)
        Else
            NativeMethodManaged.SetForegroundWindow(handle)
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' EnumWindows calls this for each top-level window; Convert.ToInt32(True) is 1, and a nonzero
    ''' return keeps the enumeration going, so every path continues to the next window.
    ''' </summary>
    Private Function EnumWindowsCallback(ByVal handle As IntPtr, ByVal lParam As Integer) As Integer
        If Not NativeMethodManaged.IsTopLevelWindow(handle) Then
            Return Convert.ToInt32(True)
        End If
        If Not NativeMethodManaged.IsVisible(handle) Then
            Return Convert.ToInt32(True)
        End If
        ' Screen.FromHandle is called here, during the enumeration, so the monitor recorded is the
        ' one that held the window at that moment.
        Dim info As New KeyValuePair(Of Screen, IntPtr)(Screen.FromHandle(handle), handle)
        Me.bottomWindows.Add(info)
        Return Convert.ToInt32(True)
    End Function

End Class
