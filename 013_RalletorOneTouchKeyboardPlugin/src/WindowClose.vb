' Closes the foreground window by posting it WM_CLOSE. It does nothing when there is no foreground
' window or when that window is not visible, and in both of those cases it reports
' ExecutedEventArgs(True).
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' ウィンドウを閉じるコマンド。
''' </summary>
Public Class WindowClose : Inherits CommandBase
    
    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowClose

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを閉じる"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを閉じます。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 5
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
            Return 27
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
        ' Both early exits report through OnExecuted with ExecutedEventArgs(True), not the Empty
        ' value that is used once the message has been posted.
        If hwndFgWin = IntPtr.Zero Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        ' A foreground window that IsVisible reports as hidden is left open.
        If NativeMethodManaged.IsVisible(hwndFgWin) = False Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
       
        ' PostMessage queues WM_CLOSE and returns without waiting. The owning application
        ' therefore decides whether and when to close, and it may prompt the user first.
        NativeMethod.PostMessage(hwndFgWin, NativeMethod.Message.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)

        ' Completion is reported right away, regardless of whether the window has actually closed
        ' yet.
        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
