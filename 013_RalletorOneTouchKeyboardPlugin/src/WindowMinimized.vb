' Minimizes the foreground window when it allows minimizing. Before doing so, a normal-state
' window has its bounds saved in its WindowInfo from WindowResident.Instance. WindowNomal and
' WindowAllNomal later compare against that rectangle and can restore it.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウを最小化するコマンド。
''' </summary>
Public Class WindowMinimized : Inherits CommandBase

    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMinimized

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを最小化"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを最小化します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 2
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
            Return 17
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

        ' A window that cannot be minimized is left untouched, but the command still reports
        ' ExecutedEventArgs.Empty.
        If NativeMethodManaged.CanMinimize(hwndFgWin) = True Then

            ' Bounds are captured only while the window is neither maximized nor minimized, so a
            ' maximized window is minimized without its stored bounds being replaced.
            If NativeMethodManaged.IsMaximized(hwndFgWin) = False AndAlso _
               NativeMethodManaged.IsMinimized(hwndFgWin) = False Then
                Dim winfo As WindowInfo
                Dim curBounds As Rectangle
                winfo = WindowResident.Instance.GetWindowInfoInstance(hwndFgWin)
                curBounds = NativeMethodManaged.GetWindowBounds(hwndFgWin)
                ' winfo.Bounds is replaced only when IsModifiedBounds returns False for the
                ' current rectangle.
                If winfo.IsModifiedBounds(curBounds) = False Then
                    winfo.Bounds = curBounds
                End If
            End If

            ' SW_MINIMIZE minimizes the window and activates the next top-level window in z-order,
            ' so the foreground window changes.
            NativeMethod.ShowWindow(hwndFgWin, NativeMethod.SW.SW_MINIMIZE)

        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
