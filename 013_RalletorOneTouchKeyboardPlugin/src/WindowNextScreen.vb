' Moves the foreground window to the screen that WindowHelper.NextScreen returns for the screen
' currently holding it, and leaves the move itself to MoveWindowToScreen. Screen.FromHandle picks
' the current screen from the handle. Getting that same Screen object back from NextScreen is
' treated as having nowhere to go. No WindowInfo bounds are saved or updated here, unlike the left
' and right position commands.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

Public Class WindowNextScreen
    Inherits CommandBase

#Region "Initializes"
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.WindowNextScreen
#End Region

#Region "CommandBase"
    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを次のモニターに移動"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを次のモニターに移動します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ,位置"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex() As Integer
        Get
            Return 9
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
            Return 15
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))

        Dim hwnd As IntPtr = NativeMethodManaged.GetForegroundWindow()
        ' With no foreground window nothing moves, and OnExecuted is raised with
        ' ExecutedEventArgs(True).
        If hwnd = IntPtr.Zero Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' Screen.FromHandle returns the screen holding the largest part of the window, or the
        ' nearest screen if the window is on none.
        Dim currentScreen As Screen = Screen.FromHandle(hwnd)
        Dim nextScreen As Screen = WindowHelper.NextScreen(currentScreen)
        ' When NextScreen returns the same Screen object, the window stays put and the True args
        ' are raised, as for a missing window.
        If currentScreen Is nextScreen Then
            Me.OnExecuted(New ExecutedEventArgs(True))
            Return
        End If

        ' Both screens are passed so MoveWindowToScreen gets the source as well as the destination
        ' for the move.
        WindowHelper.MoveWindowToScreen(hwnd, currentScreen, nextScreen)
        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub
#End Region

End Class
