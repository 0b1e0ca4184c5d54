' Places the foreground window in the upper position of its monitor and the next window in the
' lower position of the same monitor. For each of the two windows, the current restored bounds are
' read before the move. The target rectangle comes from WindowHelper, and ShowWindowRestoreBounds
' applies it. The window's WindowInfo from WindowResident is then updated: Bounds takes the
' pre-move rectangle only when IsModifiedBounds returns False for it, and ModifiedBounds always
' takes the new rectangle. The monitor setting only affects how the next window is found; both
' target rectangles are always computed on the foreground window's monitor.
Imports Ralletor.Runtime.InteropServices

''' <summary>
'''　アクティブ ウィンドウを画面の上側に表示し、
''' 次のウィンドウを画面の下側に表示します。
''' </summary>
Public Class WindowTopBottomPosition
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowTopBottomPosition

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを上下に並べて表示"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウと次のウィンドウを画面の上下に並べて表示します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 7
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
            Return 12
        End Get
    End Property
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Dim cpc As New WindowNextTargetSettingControl
        cpc.LabelName = "次のウィンドウがあるモニター (&M):"
        cpc.LabelSubName = "指定したモニターの中にある" & ControlChars.NewLine & "次のウィンドウが下側に配置されます。"
        Return cpc
    End Function
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ''アクティブ ウィンドウの取得
        Dim handle As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' Nothing is moved without a foreground window, and the result is ExecutedEventArgs(True).
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ''モニターの取得
        Dim screen As Screen = System.Windows.Forms.Screen.FromHandle(handle)

        '' アクティブ ウィンドウの処理
        Dim obj As Object = Nothing
        ''スタンバイ
        Dim info As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
        ''ウィンドウの現在の状態
        Dim showBounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(handle)
        ''移動する位置とサイズ
        Dim upperBounds As Rectangle = WindowHelper.GetTopPosition(screen, handle)
        ''移動
        NativeMethodManaged.ShowWindowRestoreBounds(handle, upperBounds)
        ''状態の更新
        If Not info.IsModifiedBounds(showBounds) Then
            ' showBounds was read before the move, so Bounds receives the position the window had
            ' before this command; this is skipped when IsModifiedBounds returns True for that
            ' rectangle.
            info.Bounds = showBounds
        End If
        ' Always written, so ModifiedBounds holds the rectangle this command applied for later
        ' IsModifiedBounds checks.
        info.ModifiedBounds = upperBounds
        obj = Nothing

        '' 次のウィンドウがあるモニターの指定値の取得
        Dim screenActive As String = String.Empty
        ''設定があれば
        If param.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            ' Compared below with the exact text "全てのモニター"; any other stored value limits the
            ' search to the foreground window's monitor.
            screenActive = param(WindowNextTargetSettingKey.Screen)
        Else
            ''なければ
            screenActive = "全てのモニター"
        End If

        '' 次のウィンドウの検出
        Dim nextHandle As IntPtr = IntPtr.Zero
        If screenActive = "全てのモニター" Then
            nextHandle = WindowHelper.GetNextWindow(handle)
        Else
            ' The monitor passed here is the one found for the foreground window before it was
            ' moved.
            nextHandle = WindowHelper.GetNextWindow(handle, screen)
        End If
        ' The foreground window has already been moved at this point, so a missing next window
        ' still ends with ExecutedEventArgs.Empty rather than True.
        If nextHandle = IntPtr.Zero Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Dim obj2 As Object = Nothing
        '' ウィンドウの処理
        ''スタンバイ
        Dim nextInfo As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(nextHandle)
        ''ウィンドウの現在の状態
        Dim nextShowBounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(nextHandle)
        ''移動する位置とサイズ
        Dim nextLowerBounds As Rectangle = WindowHelper.GetBottomPosition(screen, nextHandle)
        ''移動
        NativeMethodManaged.ShowWindowRestoreBounds(nextHandle, nextLowerBounds)
        ''状態の更新
        If Not nextInfo.IsModifiedBounds(nextShowBounds) Then
            ' nextShowBounds was read before ShowWindowRestoreBounds, so the next window's
            ' pre-move rectangle is kept unless IsModifiedBounds returns True for it.
            nextInfo.Bounds = nextShowBounds
        End If
        ' GetBottomPosition receives the foreground window's monitor, so the next window is placed
        ' there even when it was found on another monitor.
        nextInfo.ModifiedBounds = nextLowerBounds
        obj2 = Nothing

        ' Reached after both windows have been moved and both WindowInfo entries updated.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
