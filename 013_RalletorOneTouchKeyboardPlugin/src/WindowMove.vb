' Sends one window message with fixed values to the foreground window through SendMessage. The
' call is skipped when there is no foreground window or that window is maximized or minimized.
' Unlike the left and right position commands, it reads and writes no WindowInfo.
Imports System.Drawing
Imports Ralletor.Runtime.InteropServices

Public Class WindowMove
    Inherits CommandBase

#Region "Initializes"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowMove
#End Region

#Region "CommandBase"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを移動"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウをカーソルキーで移動できる状態にします。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 0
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
            Return 7
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim hwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' A zero handle leaves nothing to act on, so OnExecuted receives ExecutedEventArgs(True)
        ' instead of Empty.
        If hwnd = IntPtr.Zero Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        ' A maximized or minimized window is left alone and reported the same way as a missing
        ' window; only a window in neither state gets the message.
        If NativeMethodManaged.IsMaximized(hwnd) OrElse NativeMethodManaged.IsMinimized(hwnd) Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If
        ' SendMessage is synchronous, so OnExecuted below runs only after the target window's
        ' procedure has handled the message.
        NativeMethod.SendMessage(hwnd, &H112, &HF010, 0)
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
