' Maximizes the foreground window when it allows maximizing. Before maximizing a normal-state
' window, its current bounds are saved in its WindowInfo from WindowResident.Instance. WindowNomal
' and WindowAllNomal can later move the window back to that rectangle.
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウを最大化するコマンド。
''' </summary>
Public Class WindowMaximized : Inherits CommandBase

    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMaximized

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを最大化"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを最大化します。"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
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
            Return 18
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
        ' With no foreground window, the command reports ExecutedEventArgs(True) and returns
        ' without touching anything.
        If hwndFgWin = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' A window that cannot be maximized is left as it is, yet the command still reports
        ' ExecutedEventArgs.Empty rather than the True argument used above.
        If NativeMethodManaged.CanMaximize(hwndFgWin) = True Then

            ' Only a normal-state window has its bounds recorded. An already maximized or
            ' minimized window goes straight to SW_SHOWMAXIMIZED, and its stored bounds stay
            ' unchanged.
            If NativeMethodManaged.IsMaximized(hwndFgWin) = False AndAlso _
               NativeMethodManaged.IsMinimized(hwndFgWin) = False Then
                Dim winfo As WindowInfo
                Dim curBounds As Rectangle
                winfo = WindowResident.Instance.GetWindowInfoInstance(hwndFgWin)
                curBounds = NativeMethodManaged.GetWindowBounds(hwndFgWin)
                ' The stored bounds change only when IsModifiedBounds returns False for the
                ' current rectangle.
                If winfo.IsModifiedBounds(curBounds) = False Then
                    winfo.Bounds = curBounds
                End If
            End If

            ' A minimized window reaches this call as well; SW_SHOWMAXIMIZED both activates it and
            ' shows it maximized.
            NativeMethod.ShowWindow(hwndFgWin, NativeMethod.SW.SW_SHOWMAXIMIZED)
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
