' Steps the foreground window down one display state per run. A maximized window goes back to its
' restored size, and a normal window goes to minimized. An already minimized window is left alone.
' Only the minimizing step records the window's normal bounds in its WindowInfo from
' WindowResident.Instance, which the restore commands later read.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウが最大化されているなら元のサイズに戻し、通常のサイズなら最小化するコマンド。
''' </summary>
Public Class WindowMinimizedStep : Inherits CommandBase

    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMinimizedStep

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを元に戻す、または最小化"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("アクティブ ウィンドウが最大化されているなら元のサイズに戻します。{0}通常のサイズなら最小化します。", vbCrLf)
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
        End Get
    End Property
     
    Public Overrides ReadOnly Property Image(ByVal param As Generic.Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property
    Public Overrides ReadOnly Property IconPackName(ByVal param As Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property
    Public Overrides ReadOnly Property IconIndex(ByVal param As Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 26
        End Get
    End Property

    ' コマンドの実行で状態が変化するかどうか
    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

#Region "実行メソッド"
    ' 実行
    Public Overrides Sub Execute(ByVal param As Generic.Dictionary(Of String, String))
        Dim hwndFgWin As IntPtr = NativeMethodManaged.GetForegroundWindow
        ' With no foreground window, the command reports ExecutedEventArgs(True) and returns.
        If hwndFgWin = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' An already minimized window is not changed and is reported with ExecutedEventArgs(True),
        ' so repeated runs stop at the minimized state.
        If NativeMethodManaged.IsMinimized(hwndFgWin) = True Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' A normal window that cannot be minimized falls through both branches, and the command
        ' still reports ExecutedEventArgs.Empty. The restore branch records no bounds.
        If NativeMethodManaged.IsMaximized(hwndFgWin) = True Then
            ' 最大化されているウィンドウを元に戻す。
            NativeMethod.ShowWindow(hwndFgWin, NativeMethod.SW.SW_RESTORE)
        ElseIf NativeMethodManaged.CanMinimize(hwndFgWin) = True Then
            ' 通常サイズのウィンドウを最小化。

            Dim curBounds As Rectangle
            Dim winfo As WindowInfo
            ' The rectangle is read before SW_MINIMIZE, while the window is still in its normal
            ' state, so the value stored below is not taken from the minimized window.
            curBounds = NativeMethodManaged.GetWindowBounds(hwndFgWin)
            NativeMethod.ShowWindow(hwndFgWin, NativeMethod.SW.SW_MINIMIZE)
            ' The WindowInfo is fetched only after the window is minimized, but it is updated with
            ' the rectangle captured before the state change.
            winfo = WindowResident.Instance.GetWindowInfoInstance(hwndFgWin)
            ' The stored bounds are replaced only when IsModifiedBounds returns False for that
            ' rectangle.
            If winfo.IsModifiedBounds(curBounds) = False Then
                winfo.Bounds = curBounds
            End If
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
