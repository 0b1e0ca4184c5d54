' Minimizes the other windows on the chosen monitors while leaving the foreground window up, and
' restores them when none of them are still visible. Execute reads the screen choice that
' WindowActiveOnlySettingControl stores under WindowActiveOnlySettingKey.Screen, falls back to the
' all-monitors label when the key is absent, and takes its candidates from
' WindowHelper.GetTargetWindowsForCommandAll. Running it twice toggles: with C active, the first
' run minimizes A and B, and the second finds no visible window and brings A and B back.
Imports Ralletor.Runtime.InteropServices

Public Class WindowActiveOnly
    Inherits CommandBase

    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowActiveOnly

    Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
        Get
            Return WindowHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "アクティブ ウィンドウ以外を最小化"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウ以外を全て最小化します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,表示状態"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 9
        End Get
    End Property

    Public Overloads Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
        Get
            Return WindowActiveOnly.commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
        Get
            Return 20
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowActiveOnlySettingControl
    End Function

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        ' 全てのウィンドウを取り出す
        ' アクティブウィンドウを含め、上から新しい順番に取り出せるか
        ' 最小化されていないものを非表示へ
        ' 最小化されているものは最新にする 2011-03-23

        Dim activeWnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' Without a foreground window there is no window to keep and no monitor to take, so
        ' OnExecuted is called and the sub stops.
        If activeWnd = IntPtr.Zero Then
            OnExecuted(ExecutedEventArgs.Empty)
            Exit Sub
        End If

        Dim sc As Screen = Screen.FromHandle(activeWnd)

        Dim targetScreen As String = String.Empty
        If param.ContainsKey(WindowActiveOnlySettingKey.Screen) Then
            targetScreen = param(WindowActiveOnlySettingKey.Screen)
        Else
            targetScreen = "全てのモニター"
        End If

        Dim wndList As List(Of IntPtr) = WindowHelper.GetTargetWindowsForCommandAll(targetScreen, sc)
        Dim list As New List(Of IntPtr)
        Dim minimizedList As New List(Of IntPtr)
        ' Splits the candidates into a visible list and a minimized list. The active window itself
        ' and any window that CanMinimize rejects are dropped, so neither list ever touches them.
        For Each wnd As IntPtr In wndList
            If wnd = activeWnd Then
                Continue For
            End If
            If NativeMethodManaged.CanMinimize(wnd) = False Then
                Continue For
            End If

            If NativeMethodManaged.IsMinimized(wnd) Then
                minimizedList.Add(wnd)
            Else
                list.Add(wnd)
            End If
        Next

        ' An empty visible list is the second press of the toggle. Only already minimized windows
        ' remain, so they are restored instead of minimizing anything.
        If list.Count = 0 Then
            ' 表示されているウィンドウがない場合
            ' 最小化されている物を元に戻す

            minimizedList.Reverse()
            ' The list was reversed just above, so windows are restored in the opposite of the
            ' helper's order. The active window is then made foreground and brought to front again
            ' after the restores.
            For Each wnd As IntPtr In minimizedList
                WindowHelper.NomalWindowNoAnimation(wnd)
            Next

            NativeMethodManaged.SetForegroundWindow(activeWnd)

            WindowHelper.BringToFront(activeWnd)
        Else
            For Each wnd As IntPtr In list
                ' Maximized windows do not have their bounds recorded. For other windows, the
                ' current rectangle is written into the shared WindowInfo unless IsModifiedBounds
                ' flags it, in which case the stored value is kept.
                If NativeMethodManaged.IsMaximized(wnd) = False Then
                    Dim info As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(wnd)
                    Dim bounds As Rectangle = NativeMethodManaged.GetWindowBounds(wnd)
                    If info.IsModifiedBounds(bounds) = False Then
                        info.Bounds = bounds
                    End If
                End If

                WindowHelper.MinimizedWindowNoAnimation(wnd)
            Next

            ' アクティブウィンドウの表示
            NativeMethodManaged.SetForegroundWindow(activeWnd)
        End If

        OnExecuted(ExecutedEventArgs.Empty)
    End Sub

End Class

''' <summary>
''' Holds the parameter key shared by the command and its setting control. The private constructor
''' keeps the class from being instantiated.
''' </summary>
Public NotInheritable Class WindowActiveOnlySettingKey
    Public Shared ReadOnly Screen As String = "0_Screen"

    Private Sub New()
    End Sub
End Class

Public Class WindowActiveOnlySettingControl
    Inherits CommandParameterControl

    ''' <summary>
    ''' Index 0 of cmbScreen counts as the default: the key is removed so Execute falls back to the
    ''' all-monitors label. Any other choice stores the combo text itself, which Execute passes on
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        If Me.cmbScreen.SelectedIndex = 0 Then
            Me.Parameter.Remove(WindowActiveOnlySettingKey.Screen)
        Else
            Me.Parameter(WindowActiveOnlySettingKey.Screen) = Me.cmbScreen.Text
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function

    Private Sub WindowActiveOnlySettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Loading mirrors UpdateParameter: a saved value is shown by its text, and a missing key
        ' selects index 0.
        If Me.Parameter.ContainsKey(WindowActiveOnlySettingKey.Screen) Then
            Me.cmbScreen.Text = Parameter(WindowActiveOnlySettingKey.Screen)
        Else
            Me.cmbScreen.SelectedIndex = 0
        End If
    End Sub
End Class
