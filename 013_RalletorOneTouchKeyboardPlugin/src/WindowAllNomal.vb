' Restores every window that WindowHelper.GetTargetWindowsForCommandAll picks for the configured
' monitor, then activates one window. Each window is first put back to normal through
' WindowHelper.NomalWindowNoAnimation, and its bounds are then read back with
' GetBoundsShowWindowRestore. If the WindowInfo in WindowResident.Instance holds bounds that
' IsModifiedBounds reports as differing, the window is moved to those stored bounds. The minimize
' and maximize commands are what record those bounds. The window activated at the end is the
' foreground window, or the first listed window when there is none.
Imports System.Drawing
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' 全てのウィンドウを元のサイズにするコマンド。
''' </summary>
Public Class WindowAllNomal : Inherits CommandBase
    
    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowAllNomal
    
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "全てのウィンドウを元のサイズに戻す"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "全てのウィンドウを元のサイズに戻します。"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 10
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
            Return 21
        End Get
    End Property

    ' 設定UIコントロール作成
    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowAllSettingControl()
    End Function
    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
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
        ' アクティブウィンドウ取得
        Dim hwnd As IntPtr = NativeMethod.GetForegroundWindow
        Dim fgScreen As Screen = Nothing
        If hwnd <> IntPtr.Zero Then
            fgScreen = Screen.FromHandle(hwnd)
        End If

        ' スクリーンに該当するウィンドウをすべて追加
        Dim screenName As String = String.Empty
        If param.ContainsKey(WindowAllSettingKey.Screen) = True Then
            screenName = param(WindowAllSettingKey.Screen)
        Else
            screenName = "全てのモニター"
        End If
        Dim myWindows As List(Of IntPtr) = WindowHelper.GetTargetWindowsForCommandAll(screenName, fgScreen)

        ' With no foreground window, the first target window becomes the one activated at the end.
        ' It is picked before the list is reversed, so the loop processes it last.
        If hwnd = IntPtr.Zero AndAlso myWindows.Count >= 1 Then
            hwnd = myWindows(0)
        End If

        ' The loop therefore walks the windows in the reverse of the order the helper returned
        ' them.
        myWindows.Reverse()

        Dim hwndMyWin As IntPtr
        Dim bounds As Rectangle
        Dim winfo As WindowInfo
        For Each hwndMyWin In myWindows
            ' The window is restored before its bounds are read, so the comparison below uses the
            ' bounds obtained after the restore.
            WindowHelper.NomalWindowNoAnimation(hwndMyWin)

            bounds = WindowHelper.GetBoundsShowWindowRestore(hwndMyWin)

            winfo = WindowResident.Instance.GetWindowInfoInstance(hwndMyWin)
            ' Nothing is moved when no bounds are stored for this window. Otherwise the window is
            ' moved only when IsModifiedBounds reports the restored bounds as differing from the
            ' stored ones.
            If winfo.ContainsBounds() Then
                If winfo.IsModifiedBounds(bounds) Then
                    ' The final True is MoveWindow's repaint flag, so the window is redrawn at its
                    ' new position.
                    NativeMethod.MoveWindow(hwndMyWin, _
                        winfo.Bounds.X, winfo.Bounds.Y, winfo.Bounds.Width, winfo.Bounds.Height, NativeMethod.Win32Bool.True)
                End If
            End If

        Next

        ' hwnd is still zero only when there was no foreground window and the target list was
        ' empty; in that case nothing is activated.
        If hwnd = IntPtr.Zero Then
            OnExecuted(ExecutedEventArgs.Empty)
        Else
            ' Activation happens after the whole loop, so the chosen window ends up in front of
            ' the windows that were just restored.
            NativeMethodManaged.SetForegroundWindow(hwnd)
            WindowHelper.BringToFront(hwnd)
            OnExecuted(ExecutedEventArgs.Empty)
        End If
    End Sub
#End Region

End Class
