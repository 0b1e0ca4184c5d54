' Implements a mouse-moving command. Execute reads a move type from the parameter dictionary and
' does one of three things: it places the cursor at absolute coordinates (optionally relative to
' the foreground window), moves it by a relative offset, or carries it to another monitor while
' keeping its offset within the screen. Parameters come from the MouseMoveParameterControl
' returned by CreateParameterControl. Because CanWithoutParameterExecute is False, the command
' expects that dictionary to be filled. Completion is reported through the base class's
' OnExecuted.
Imports Ralletor.Runtime.InteropServices
Public Class MouseMove
    Inherits CommandBase

    ''' <summary>
    ''' Loaded once and shared by all instances; the Image property ignores its parameter and always
    ''' returns this bitmap.
    ''' </summary>
    Private Shared ReadOnly commandImage As Bitmap = My.Resources.MouseMove
    Public Overrides ReadOnly Property Name As String
        Get
            Return "マウスを移動"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "マウスを移動します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category As String
        Get
            Return "マウス"
        End Get
    End Property

    Default Public Overrides ReadOnly Property Image(param As Dictionary(Of String, String)) As Image
        Get
            Return commandImage
        End Get
    End Property

    Public Overrides ReadOnly Property IconPackName(param As Dictionary(Of String, String)) As String
        Get
            Return MouseHelper.IconPackName
        End Get
    End Property

    Public Overrides ReadOnly Property IconIndex(param As Dictionary(Of String, String)) As Integer
        Get
            Return 4
        End Get
    End Property

    ''' <summary>
    ''' A missing key makes the dictionary indexer throw, and a non-numeric value makes
    ''' Integer.Parse throw. The parameter control must therefore supply every key the chosen branch
    ''' reads.
    ''' </summary>
    Public Overrides Sub Execute(param As Dictionary(Of String, String))
        Dim selectType As String = param(MouseMoveParameterKey.SelectMoveType)
        Select Case selectType
            Case "位置"
                Dim left = Integer.Parse(param(MouseMoveParameterKey.Left))
                Dim top = Integer.Parse(param(MouseMoveParameterKey.Top))

                ' Only the presence of the key matters, not its value. With it, the coordinates
                ' are offsets from the foreground window's top-left corner: a window at (100,50)
                ' plus left 10 and top 20 sends (110,70).
                If param.ContainsKey(MouseMoveParameterKey.ForegroundBase) Then
                    Dim hwnd = NativeMethodManaged.GetForegroundWindow()
                    ' With no foreground window the cursor is not moved. Completion is signalled
                    ' with True instead of Empty, returning before the final OnExecuted call.
                    If hwnd = IntPtr.Zero Then
                        MyBase.OnExecuted(New ExecutedEventArgs(True))
                        Return
                    End If
                    Dim r As Rectangle = NativeMethodManaged.GetWindowBounds(hwnd)
                    NativeMethodManaged.SendMousePosition(r.X + left, r.Y + top)
                Else
                    NativeMethodManaged.SendMousePosition(left, top)
                End If
            Case "移動"
                Dim x = Integer.Parse(param(MouseMoveParameterKey.X))
                Dim y = Integer.Parse(param(MouseMoveParameterKey.Y))
                NativeMethodManaged.SendMouseMove(x, y)
            ' Any other type targets a monitor. The cursor's offset from its current screen's
            ' origin is reused on the target screen: (2000,300) on a screen at (1920,0) gives an
            ' offset of (80,300).
            Case Else
                Select Case param(MouseMoveParameterKey.Screen)
                    Case "次のモニター"
                        Dim pos = Control.MousePosition
                        Dim screen = MouseHelper.GetScreenFromPoint(pos)
                        Dim diffx = pos.X - screen.Bounds.X
                        Dim diffy = pos.Y - screen.Bounds.Y
                        Dim nextScreen = MouseHelper.NextScreen(screen)
                        NativeMethodManaged.SendMousePosition(nextScreen.Bounds.X + diffx, nextScreen.Bounds.Y + diffy)
                    Case "前のモニター"
                        Dim pos = Control.MousePosition
                        Dim screen = MouseHelper.GetScreenFromPoint(pos)
                        Dim diffx = pos.X - screen.Bounds.X
                        Dim diffy = pos.Y - screen.Bounds.Y
                        Dim prevScreen = MouseHelper.PrevScreen(screen)
                        NativeMethodManaged.SendMousePosition(prevScreen.Bounds.X + diffx, prevScreen.Bounds.Y + diffy)
                    Case Else
                        Dim pos = Control.MousePosition
                        Dim screen = MouseHelper.GetScreenFromPoint(pos)
                        Dim diffx = pos.X - screen.Bounds.X
                        Dim diffy = pos.Y - screen.Bounds.Y
                        ' The characters from position 8 on are parsed as a one-based monitor
                        ' number, so a trailing "2" selects index 1.
                        Dim index = Integer.Parse(param(MouseMoveParameterKey.Screen).Substring(8)) - 1
                        Dim selectScreen = MouseHelper.ScreenFromIndex(index)
                        NativeMethodManaged.SendMousePosition(selectScreen.Bounds.X + diffx, selectScreen.Bounds.Y + diffy)
                End Select
        End Select

        MyBase.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    Public Overrides ReadOnly Property CanWithoutParameterExecute As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New MouseMoveParameterControl()
    End Function
End Class
