' Places the foreground window at a left position, and repeated presses cycle it onward. Execute
' reads the window's current, left and right bounds and picks a target by which of those the
' window already occupies. It applies the target with ShowWindowRestoreBounds, then updates the
' WindowInfo that WindowResident keeps per handle. The right-position and side-by-side commands
' share that WindowInfo, so its saved Bounds let a later press return the window to its earlier
' placement.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class WindowLeftPosition
    Inherits CommandBase

#Region "Initializes"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowLeftPosition
#End Region

#Region "CommandBase"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを左側に表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを画面の左側に表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 2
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
            Return 10
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        Dim hwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' With no foreground window nothing moves, and OnExecuted gets ExecutedEventArgs(True)
        ' instead of the Empty used after a move.
        If hwnd = IntPtr.Zero Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        Dim curScreen As Screen = Screen.FromHandle(hwnd)
        ' Read before the move, because it is both tested against the left and right bounds and
        ' later saved as the window's own placement.
        Dim boundsCurrent As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hwnd)
        Dim boundsLeft As Rectangle = WindowHelper.GetLeftPosition(curScreen, hwnd)
        Dim boundsRight As Rectangle = WindowHelper.GetRightPosition(curScreen, hwnd)
        Dim targetBounds As Rectangle = Rectangle.Empty
        Dim winfo As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hwnd)

        ' Single-screen trace: an unplaced window goes left, a left window goes right, and a right
        ' window returns to its saved Bounds, or goes left if none were saved.
        If WindowHelper.IsLeftPosition(hwnd, boundsCurrent, boundsLeft) Then
            Dim prevScreen As Screen = WindowHelper.PrevScreen(curScreen)
            ' Getting the same Screen object back means there is no other screen, so the right
            ' bounds on this screen are used.
            If curScreen Is prevScreen Then
                targetBounds = boundsRight
            Else
                targetBounds = WindowHelper.GetRightPosition(prevScreen, hwnd)
            End If
        ElseIf WindowHelper.IsRightPosition(hwnd, boundsCurrent, boundsRight) Then
            If winfo.ContainsBounds Then
                ' The saved bounds may lie on another screen, so GetMoveBounds is given that
                ' screen and the current one to place them on curScreen.
                Dim boundsScreen As Screen = Screen.FromRectangle(winfo.Bounds)
                targetBounds = WindowHelper.GetMoveBounds(winfo.Bounds, boundsScreen, curScreen)
            Else
                targetBounds = boundsLeft
            End If
        Else
            targetBounds = boundsLeft
        End If

        NativeMethodManaged.ShowWindowRestoreBounds(hwnd, targetBounds)

        ' Bounds is overwritten only when IsModifiedBounds rejects the pre-move bounds, so
        ' stepping through positions keeps the placement the window had before the first press.
        If Not winfo.IsModifiedBounds(boundsCurrent) Then
            winfo.Bounds = boundsCurrent
        End If
        winfo.ModifiedBounds = targetBounds

        Me.OnExecuted(ExecutedEventArgs.Empty)

    End Sub
#End Region

End Class
