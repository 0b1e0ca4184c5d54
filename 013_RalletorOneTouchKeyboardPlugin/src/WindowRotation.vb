' Cycles the foreground among the top few switchable windows of the chosen monitors. Execute takes
' the helper's list and keeps up to RotationCount windows that are neither topmost nor hidden from
' the taskbar. It sends the first of these behind the last and activates the second. Both values
' come from WindowRotationParameterControl; RotationCount must be present, and
' CanWithoutParameterExecute returns False to match.
Imports Ralletor.Runtime.InteropServices

Public Class WindowRotation
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowRotation

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウ ローテーション"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return String.Format("{1}{0}{2}", _
                                 vbCrLf, _
                                 "ウィンドウを指定した順番へ移動します。", _
                                 "連続して実行するとその範囲内でウィンドウを切り替えられます。")
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,切り替え"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 1
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Drawing.Image
        Get
            Return WindowRotation.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 43
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowRotationParameterControl
    End Function

    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
        Dim activeWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()

        Dim wnd, activeWnd2 As IntPtr

        ' The monitor comes from NativeMethod.GetForegroundWindow, while the later active-window
        ' check uses the NativeMethodManaged result fetched above.
        activeWnd2 = NativeMethod.GetForegroundWindow()

        Dim sc As Screen = Nothing
        If activeWnd2 <> IntPtr.Zero Then
            sc = Screen.FromHandle(activeWnd2)
        End If

        Dim targetScreen As String = String.Empty
        If param.ContainsKey(WindowRotationParameterKey.Screen) Then
            targetScreen = param(WindowRotationParameterKey.Screen)
        Else
            targetScreen = "全てのモニター"
        End If

        Dim list As List(Of IntPtr) = WindowHelper.GetTargetWindowsForCommandAll(targetScreen, sc)
        Dim destList As New List(Of IntPtr)

        Dim index As Integer = 0
        ' Integer.Parse needs the RotationCount key, so a missing key or a non-number throws
        ' before any window moves.
        Dim rotationCount As Integer = Integer.Parse(param(WindowRotationParameterKey.RotationCount))
        ' index counts only accepted windows. With RotationCount 3, the list A, B(topmost), C, D,
        ' E yields destList A, C, D. A count of 0 or 1 still admits one window before the check
        ' ends the loop.
        For Each wnd2 As IntPtr In list
            If NativeMethodManaged.IsTopMost(wnd2) Then
                Continue For
            End If
            If NativeMethodManaged.IsShowInTaskbar(wnd2) = False Then
                Continue For
            End If

            destList.Add(wnd2)
            index += 1
            If index >= rotationCount Then
                Exit For
            End If
        Next
        ' When no window is eligible, OnExecuted gets ExecutedEventArgs(True) instead of Empty.
        If destList.Count = 0 Then
            OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' With no foreground window there is nothing to rotate away. The first eligible window is
        ' simply restored if minimized and then activated, with no Z-order change.
        If activeWnd = IntPtr.Zero Then
            activeWnd = destList(0)
            If NativeMethodManaged.IsMinimized(activeWnd) Then
                NativeMethod.ShowWindow(activeWnd, NativeMethod.SW.SW_RESTORE)
                NativeMethodManaged.SetForegroundWindow(activeWnd)
            Else
                NativeMethodManaged.SetForegroundWindow(activeWnd)
            End If

            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' A single window has no partner to swap with.
        If destList.Count = 1 Then
            OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        ' 1つ下へ持って行く
        wnd = destList(0)
        ' Passing destList's last entry as the insert-after handle places the first window just
        ' below it, without moving, resizing or activating it. With destList A, C, D, A goes
        ' behind D and C is activated. The next run sees C, D, A, so C drops behind A and D comes
        ' up, cycling the three windows.
        NativeMethod.SetWindowPos(wnd, destList(destList.Count - 1), 0, 0, 0, 0, _
                                  NativeMethod.SWP.SWP_NOACTIVATE Or NativeMethod.SWP.SWP_NOMOVE _
                                  Or NativeMethod.SWP.SWP_NOSIZE)

        ' 2番目をの分を持ってくる
        activeWnd = destList(1)
        ' The second window becomes the new foreground. A minimized one is restored first so that
        ' it actually shows.
        If NativeMethodManaged.IsMinimized(activeWnd) Then
            NativeMethod.ShowWindow(activeWnd, NativeMethod.SW.SW_RESTORE)
            NativeMethodManaged.SetForegroundWindow(activeWnd)
        Else
            NativeMethodManaged.SetForegroundWindow(activeWnd)
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub
End Class

Public NotInheritable Class WindowRotationParameterKey
    Public Shared ReadOnly Screen As String = "0_Screen"
    Public Shared ReadOnly RotationCount As String = "1_RotationCount"

    Private Sub New()
    End Sub
End Class

Public Class WindowRotationParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        ' Copying Value into Text first makes the stored string the control's numeric value rather
        ' than whatever text was typed.
        Me.nudRotationCount.Text = Me.nudRotationCount.Value.ToString()

        Me.Parameter(WindowRotationParameterKey.RotationCount) = Me.nudRotationCount.Text
        ' Index 0 means the default: the Screen key is dropped so Execute uses the all-monitors
        ' label.
        If Me.cmbScreen.SelectedIndex = 0 Then
            Me.Parameter.Remove(WindowRotationParameterKey.Screen)
        Else
            Me.Parameter(WindowRotationParameterKey.Screen) = Me.cmbScreen.Text
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function

    Private Sub WindowRotationParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A saved count is read back with Decimal.Parse; without one, the control starts at 3.
        If Me.Parameter.ContainsKey(WindowRotationParameterKey.RotationCount) Then
            Me.nudRotationCount.Value = Decimal.Parse(Me.Parameter(WindowRotationParameterKey.RotationCount))
        Else
            Me.nudRotationCount.Value = 3
        End If

        If Me.Parameter.ContainsKey(WindowRotationParameterKey.Screen) Then
            Me.cmbScreen.Text = Me.Parameter(WindowRotationParameterKey.Screen)
        Else
            Me.cmbScreen.SelectedIndex = 0
        End If
    End Sub
End Class
