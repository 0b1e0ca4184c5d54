' Moves the foreground window in a cycle driven by where it currently sits. A window in the upper
' position goes to the lower position of the monitor returned by WindowHelper.NextScreen. A window
' in the lower position goes back to its saved WindowInfo.Bounds, adjusted to the current monitor,
' or to the upper position when nothing is saved. Any other window goes to the upper position. The
' pre-move bounds and the applied bounds are then recorded in WindowInfo, and later runs read them
' back.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' アクティブ ウィンドウを画面の上側に表示します。
''' </summary>
Public Class WindowTopPosition
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowTopPosition

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを上側に表示"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを画面の上側に表示します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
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
            Return 8
        End Get
    End Property
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ''アクティブ ウィンドウの取得
        Dim handle As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' Without a foreground window nothing is moved, and the result is ExecutedEventArgs(True).
        If handle = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ''モニターの取得
        Dim screen As Screen = System.Windows.Forms.Screen.FromHandle(handle)

        ''ウィンドウの現在の状態
        Dim showBounds As Rectangle = WindowHelper.GetBoundsShowWindowRestore(handle)
        ''移動する位置とサイズ
        Dim upperBounds As Rectangle = WindowHelper.GetTopPosition(screen, handle)
        ' Computed before the decision because it serves both the lower-position test and the
        ' single-monitor case.
        Dim lowerBounds As Rectangle = WindowHelper.GetBottomPosition(screen, handle)
        '' ウィンドウの位置の検出と決定
        Dim bounds As Rectangle = Rectangle.Empty
        ''スタンバイ
        Dim info As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(handle)
        ' Order matters: the upper test runs first, so a window that passes both tests is treated
        ' as being in the upper position.
        If WindowHelper.IsTopPosition(handle, showBounds, upperBounds) Then
            Dim nextScreen As Screen = WindowHelper.NextScreen(screen)
            ' When NextScreen returns the very same Screen object, the window stays on its monitor
            ' and drops to the lower half; otherwise it goes to the lower position of the other
            ' monitor.
            If screen Is nextScreen Then
                bounds = lowerBounds
            Else
                bounds = WindowHelper.GetBottomPosition(nextScreen, handle)
            End If
        ElseIf WindowHelper.IsBottomPosition(handle, showBounds, lowerBounds) Then
            ' The saved rectangle exists only if an earlier move recorded it; without one, the
            ' lower position leads to the upper position.
            If info.ContainsBounds Then
                ' Screen.FromRectangle picks the monitor holding most of the saved rectangle, and
                ' GetMoveBounds receives that monitor together with the current one.
                Dim undoScreen As Screen = Screen.FromRectangle(info.Bounds)
                bounds = WindowHelper.GetMoveBounds(info.Bounds, undoScreen, screen)
            Else
                bounds = upperBounds
            End If
        Else
            ' A window in any other position, for example one the user placed freely, goes to the
            ' upper position.
            bounds = upperBounds
        End If
        ''移動
        NativeMethodManaged.ShowWindowRestoreBounds(handle, bounds)

        '' ウィンドウの処理の更新
        ''状態の更新
        If Not info.IsModifiedBounds(showBounds) Then
            ' showBounds predates the move, so the original rectangle is kept unless
            ' IsModifiedBounds returns True for it; this is the rectangle the lower-position
            ' branch reads back.
            info.Bounds = showBounds
        End If
        ' Always written with the applied rectangle, so ModifiedBounds matches what the window was
        ' given.
        info.ModifiedBounds = bounds

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class
