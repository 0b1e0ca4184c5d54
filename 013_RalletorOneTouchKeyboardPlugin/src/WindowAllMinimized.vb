' Minimizes every window that WindowHelper.GetTargetWindowsForCommandAll picks for the monitor set
' through WindowAllSettingControl. The foreground window is looked up only to tell the helper
' which screen is current. Before each normal-state window is minimized, its current bounds go
' into the WindowInfo held by WindowResident.Instance. WindowAllNomal and WindowNomal read that
' same store back when restoring. No window is reactivated afterwards.
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' 全てのウィンドウを最小化するコマンド。
''' </summary>
Public Class WindowAllMinimized : Inherits CommandBase

    ' イメージ
    Shared ReadOnly commandImage As Bitmap = My.Resources.WindowAllMinimized

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "全てのウィンドウを最小化"
        End Get
    End Property
    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property
    Public Overrides ReadOnly Property Description() As String
        Get
            Return "全てのウィンドウを最小化します。"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 11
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
            Return 22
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
        ' Stays Nothing when there is no foreground window, and the helper then receives Nothing
        ' as the current screen.
        Dim fgScreen As Screen = Nothing
        If hwnd <> IntPtr.Zero Then
            fgScreen = Screen.FromHandle(hwnd)
        End If

        ' スクリーンに該当するウィンドウをすべて追加
        Dim screenName As String = String.Empty
        ' The key is missing when the setting control was left on its first entry, so a missing
        ' key falls back to the all-monitors literal below.
        If param.ContainsKey(WindowAllSettingKey.Screen) = True Then
            screenName = param(WindowAllSettingKey.Screen)
        Else
            screenName = "全てのモニター"
        End If
        Dim myWindows As List(Of IntPtr) = WindowHelper.GetTargetWindowsForCommandAll(screenName, fgScreen)

        ' 最小化
        Dim hwndMyWin As IntPtr
        Dim curBounds As Rectangle
        Dim winfo As WindowInfo
        For Each hwndMyWin In myWindows
            ' A window that cannot be minimized is skipped entirely: it is not minimized and gets
            ' no bounds recorded.
            If NativeMethodManaged.CanMinimize(hwndMyWin) = False Then Continue For
            ' Bounds are taken only from a window that is neither maximized nor minimized, so the
            ' stored rectangle is a normal-state one. A maximized window keeps whatever bounds
            ' were stored for it earlier.
            If NativeMethodManaged.IsMaximized(hwndMyWin) = False AndAlso _
               NativeMethodManaged.IsMinimized(hwndMyWin) = False Then
                ' 元の座標取得・保存
                winfo = WindowResident.Instance.GetWindowInfoInstance(hwndMyWin)
                curBounds = NativeMethodManaged.GetWindowBounds(hwndMyWin)
                ' winfo.Bounds is overwritten only when IsModifiedBounds returns False for the
                ' current rectangle; when it returns True the earlier stored value is kept.
                If winfo.IsModifiedBounds(curBounds) = False Then
                    winfo.Bounds = curBounds
                End If

            End If
            ' Runs for every minimizable window in the list, including ones that are already
            ' maximized or already minimized.
            WindowHelper.MinimizedWindowNoAnimation(hwndMyWin)
        Next

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
