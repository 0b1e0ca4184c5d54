' Tiles two windows: the foreground window goes to its screen's left position, and the window
' found by GetNextWindow goes to the right position on that same screen. A parameter edited
' through WindowNextTargetSettingControl chooses whether the next window is searched for on every
' monitor or only on the foreground window's screen. Each moved window's pre-move bounds and new
' bounds are recorded in its WindowInfo, the same records the single-side position commands read.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class WindowLeftRightPosition
    Inherits CommandBase

#Region "Initializes"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowLeftRightPosition
#End Region

#Region "CommandBase"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを左右に並べて表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウと次のウィンドウを画面の左右に並べて表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 6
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
            Return 13
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        ' The labels are set before the control loads, and its Load handler positions the combo
        ' box from the label's right edge.
        Dim ctl As New WindowNextTargetSettingControl
        ctl.LabelName = "次のウィンドウがあるモニター (&M):"
        ctl.LabelSubName = "指定したモニターの中にある" & vbCrLf & "次のウィンドウが右側に配置されます。"
        Return ctl
    End Function

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        Dim hwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' With no foreground window nothing moves, and OnExecuted gets ExecutedEventArgs(True).
        If hwnd = IntPtr.Zero Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        Dim curScreen As Screen = Screen.FromHandle(hwnd)

        Dim winfoL As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hwnd)
        Dim boundsL As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hwnd)
        Dim bounds As Rectangle = WindowHelper.GetLeftPosition(curScreen, hwnd)

        ' The left window is placed before the next window is searched for. Its old bounds are
        ' saved as Bounds only when IsModifiedBounds rejects them.
        NativeMethodManaged.ShowWindowRestoreBounds(hwnd, bounds)
        If Not winfoL.IsModifiedBounds(boundsL) Then
            winfoL.Bounds = boundsL
        End If
        winfoL.ModifiedBounds = bounds

        Dim targetScreen As String = String.Empty
        ' UpdateParameter removes this key when the first combo item is chosen, so a missing key
        ' is handled like the literal all-monitors text.
        If param.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            targetScreen = param(WindowNextTargetSettingKey.Screen)
        Else
            targetScreen = "全てのモニター"
        End If

        Dim nextHandle As IntPtr = IntPtr.Zero
        ' Any other stored text only selects the overload restricted to curScreen; the text itself
        ' is not passed on.
        If targetScreen = "全てのモニター" Then
            nextHandle = WindowHelper.GetNextWindow(hwnd)
        Else
            nextHandle = WindowHelper.GetNextWindow(hwnd, curScreen)
        End If

        ' A missing next window still ends with Empty rather than True, since the first window has
        ' already been moved.
        If nextHandle = IntPtr.Zero Then
            Me.OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Dim rect As Rectangle
        Dim winfoR As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(nextHandle)
        Dim boundsR As Rectangle = WindowHelper.GetBoundsShowWindowRestore(nextHandle)
        ' The right position comes from curScreen, the foreground window's screen, even if the
        ' next window was found on another screen.
        rect = WindowHelper.GetRightPosition(curScreen, nextHandle)
        NativeMethodManaged.ShowWindowRestoreBounds(nextHandle, rect)
        ' The same rule as for the left window: the next window's own placement is kept only when
        ' its pre-move bounds are not judged modified.
        If Not winfoR.IsModifiedBounds(boundsR) Then
            winfoR.Bounds = boundsR
        End If
        winfoR.ModifiedBounds = rect

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
