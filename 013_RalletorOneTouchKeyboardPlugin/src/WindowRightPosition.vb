' Places the foreground window at a right position, and repeated presses cycle it onward,
' mirroring the left-position command. Execute reads the current, left and right bounds, chooses a
' target from which position the window already holds, and applies it with
' ShowWindowRestoreBounds. It then updates the window's WindowInfo from WindowResident, shared
' with the other position commands, whose saved Bounds let a later press put the window back where
' it was.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class WindowRightPosition
    Inherits CommandBase

#Region "Initializes"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowRightPosition
#End Region

#Region "CommandBase"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを右側に表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを画面の右側に表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 3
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
            Return 11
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
        ' instead of Empty.
        If hwnd = IntPtr.Zero Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        Dim curScreen As Screen = Screen.FromHandle(hwnd)
        ' Captured before the move; it decides the branch below and may be stored as the window's
        ' original placement.
        Dim boundsCurrent As Rectangle = WindowHelper.GetBoundsShowWindowRestore(hwnd)
        Dim boundsLeft As Rectangle = WindowHelper.GetLeftPosition(curScreen, hwnd)
        Dim boundsRight As Rectangle = WindowHelper.GetRightPosition(curScreen, hwnd)
        Dim targetBounds As Rectangle = Rectangle.Empty
        Dim winfo As WindowInfo = WindowResident.Instance.GetWindowInfoInstance(hwnd)

        ' Single-screen trace: an unplaced window goes right, a right window goes left, and a left
        ' window returns to its saved Bounds, or goes right if none were saved.
        If WindowHelper.IsRightPosition(hwnd, boundsCurrent, boundsRight) Then
            Dim nextScreen As Screen = WindowHelper.NextScreen(curScreen)
            ' The same Screen object from NextScreen means there is no other screen, so the left
            ' bounds on this screen are used.
            If curScreen Is nextScreen Then
                targetBounds = boundsLeft
            Else
                targetBounds = WindowHelper.GetLeftPosition(nextScreen, hwnd)
            End If
        ElseIf WindowHelper.IsLeftPosition(hwnd, boundsCurrent, boundsLeft) Then
            If winfo.ContainsBounds Then
                ' The saved bounds are mapped from the screen they were on to curScreen, so the
                ' restore lands on the window's present screen.
                Dim boundsScreen As Screen = Screen.FromRectangle(winfo.Bounds)
                targetBounds = WindowHelper.GetMoveBounds(winfo.Bounds, boundsScreen, curScreen)
            Else
                targetBounds = boundsRight
            End If
        Else
            targetBounds = boundsRight
        End If

        NativeMethodManaged.ShowWindowRestoreBounds(hwnd, targetBounds)

        ' Bounds is kept unless IsModifiedBounds rejects the pre-move bounds, so cycling positions
        ' never replaces the placement from before the first press.
        If Not winfo.IsModifiedBounds(boundsCurrent) Then
            winfo.Bounds = boundsCurrent
        End If
        winfo.ModifiedBounds = targetBounds

        Me.OnExecuted(ExecutedEventArgs.Empty)

    End Sub
#End Region

End Class
