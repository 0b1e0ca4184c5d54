' Moves, resizes and changes the show state of the foreground window according to a parameter
' dictionary filled by WindowOptionPositionParameterControl. Execute first records the window's
' restore bounds and current state. It then optionally picks a target screen, computes new bounds
' and a new show state, and applies them through the window placement. Afterwards it updates the
' shared WindowInfo for that handle from WindowResident, keeping the original bounds in Bounds and
' the applied ones in ModifiedBounds. Every exit path raises Executed.
Imports System.Collections.Generic
Imports Ralletor.Runtime.InteropServices
Imports System.Drawing
Imports System.Windows.Forms

Public Class WindowOptionPosition
    Inherits CommandBase

#Region "Common"

    Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.WindowOptionPosition

#End Region

#Region "Executable"

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ウィンドウを表示"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "アクティブ ウィンドウを設定した内容で表示します。"
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As String
        Get
            Return "ウィンドウ"
        End Get
    End Property

    ''' <summary>
    ''' The image and icon members ignore param, so every configuration of this command shows the
    ''' same picture and icon index 0.
    ''' </summary>
    Default Public Overrides ReadOnly Property [Image](ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As System.Drawing.Image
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
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property IsWindowExecuted(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Parameter values are the display strings offered by the parameter control, compared as
    ''' literal Japanese text; a value that matches no branch leaves the corresponding setting
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
        Dim handle As IntPtr = Runtime.InteropServices.NativeMethodManaged.GetForegroundWindow()

        ' With no foreground window there is nothing to change, but Executed is still raised so
        ' the caller sees the command finish.
        If handle = IntPtr.Zero Then
            Me.OnExecuted(ExecutedEventArgs.Empty)
            Return
        End If

        Dim restoreSize As Rectangle
        ' Starts as the window's current state so that, without a WindowState parameter or with
        ' the keep-current option, SetWindowPlacement reapplies the same state.
        Dim windowState As NativeMethod.SW

        If NativeMethodManaged.IsMaximized(handle) Then
            windowState = Runtime.InteropServices.NativeMethod.SW.SW_MAXIMIZE
        ElseIf NativeMethodManaged.IsMinimized(handle) Then
            windowState = Runtime.InteropServices.NativeMethod.SW.SW_MINIMIZE
        Else
            windowState = Runtime.InteropServices.NativeMethod.SW.SW_SHOWNORMAL
        End If

        ' Restore bounds are used rather than the visible ones, so a maximized or minimized window
        ' is positioned by its normal-state rectangle.
        restoreSize = WindowHelper.GetBoundsShowWindowRestore(handle)
        Dim curScreen = Screen.FromHandle(handle)
        ' The original screen is kept because GetMoveBounds needs both the source and the target
        ' screen to translate the rectangle.
        Dim orignalCurScreen = curScreen
        Dim movedPos = restoreSize

        If param.ContainsKey(WindowOptionPositionParameterKey.Screen) _
            AndAlso param(WindowOptionPositionParameterKey.Screen) <> "現在のモニター" Then

            If param(WindowOptionPositionParameterKey.Screen) = "次のモニター" Then
                Dim scnext = WindowHelper.NextScreen(curScreen)

                If curScreen IsNot scnext Then
                    curScreen = scnext
                End If

                movedPos = WindowHelper.GetMoveBounds(movedPos, orignalCurScreen, curScreen)

            ElseIf param(WindowOptionPositionParameterKey.Screen) = "前のモニター" Then
                Dim scprev = WindowHelper.PrevScreen(curScreen)

                If curScreen IsNot scprev Then
                    curScreen = scprev
                End If

                movedPos = WindowHelper.GetMoveBounds(movedPos, orignalCurScreen, curScreen)

            Else
                ' For a numbered monitor option, the text from the ninth character on is parsed
                ' and made zero-based; for example, a remaining "2" gives index 1. If
                ' ScreenFromIndex returns Nothing, the window stays on its current screen.
                Dim index = Integer.Parse(param(WindowOptionPositionParameterKey.Screen).Substring(8)) - 1
                Dim num = WindowHelper.ScreenFromIndex(index)

                If num IsNot Nothing Then
                    curScreen = num
                End If

                movedPos = WindowHelper.GetMoveBounds(movedPos, orignalCurScreen, curScreen)
            End If
        End If

        If param.ContainsKey(WindowOptionPositionParameterKey.Position) Then
            Dim key = param(WindowOptionPositionParameterKey.Position)

            If key = "変更しない" Then

            ElseIf key = "移動する" Then
                ' Left and Top must be present and numeric, otherwise the dictionary lookup or
                ' Integer.Parse throws before the window is touched.
                movedPos.X = Integer.Parse(param(WindowOptionPositionParameterKey.Left))
                movedPos.Y = Integer.Parse(param(WindowOptionPositionParameterKey.Top))
                ' After an explicit move the rectangle is pulled back onto a screen; the size-only
                ' option skips this step.
                movedPos = WindowHelper.OutOfScreenToScreen(movedPos)

            ElseIf key = "サイズ変更する" Then

                ' Width and height are applied only when the window allows resizing; otherwise
                ' this option keeps the current size without any error.
                If NativeMethodManaged.CanSizeChange(handle) Then
                    movedPos.Width = Integer.Parse(param(WindowOptionPositionParameterKey.Width))
                    movedPos.Height = Integer.Parse(param(WindowOptionPositionParameterKey.Height))
                End If

            ElseIf key = "移動とサイズ変更をする" Then
                movedPos.X = Integer.Parse(param(WindowOptionPositionParameterKey.Left))
                movedPos.Y = Integer.Parse(param(WindowOptionPositionParameterKey.Top))

                If NativeMethodManaged.CanSizeChange(handle) Then
                    movedPos.Width = Integer.Parse(param(WindowOptionPositionParameterKey.Width))
                    movedPos.Height = Integer.Parse(param(WindowOptionPositionParameterKey.Height))
                End If

                movedPos = WindowHelper.OutOfScreenToScreen(movedPos)

            ElseIf key = "上側" Then
                ' The edge options take their whole rectangle from WindowHelper for curScreen,
                ' replacing any translation GetMoveBounds did above.
                movedPos = WindowHelper.GetTopPosition(curScreen, handle)

            ElseIf key = "下側" Then
                movedPos = WindowHelper.GetBottomPosition(curScreen, handle)

            ElseIf key = "左側" Then
                movedPos = WindowHelper.GetLeftPosition(curScreen, handle)

            ElseIf key = "右側" Then
                movedPos = WindowHelper.GetRightPosition(curScreen, handle)

            ElseIf key = "中央" Then
                movedPos = WindowHelper.GetCenterPosition(movedPos, curScreen)

            ElseIf key = "中央でサイズ変更する" Then

                ' Resizing happens before centering, so GetCenterPosition centers the new size.
                If NativeMethodManaged.CanSizeChange(handle) Then
                    movedPos.Width = Integer.Parse(param(WindowOptionPositionParameterKey.Width))
                    movedPos.Height = Integer.Parse(param(WindowOptionPositionParameterKey.Height))
                End If

                movedPos = WindowHelper.GetCenterPosition(movedPos, curScreen)
            End If
        End If

        If param.ContainsKey(WindowOptionPositionParameterKey.WindowState) Then
            Dim stateKey = param(WindowOptionPositionParameterKey.WindowState)

            If stateKey = "現在の状態" Then

            ElseIf stateKey = "元のサイズに戻す" Then
                windowState = Runtime.InteropServices.NativeMethod.SW.SW_SHOWNORMAL

            ElseIf stateKey = "最大化" Then

                ' A window that cannot be maximized falls back to the normal state rather than
                ' keeping its current one, so a minimized window asked to maximize ends up
                ' restored.
                If NativeMethodManaged.CanMaximize(handle) Then
                    windowState = Runtime.InteropServices.NativeMethod.SW.SW_MAXIMIZE
                Else
                    windowState = Runtime.InteropServices.NativeMethod.SW.SW_SHOWNORMAL
                End If

            ElseIf stateKey = "最小化" Then

                If NativeMethodManaged.CanMinimize(handle) Then
                    windowState = Runtime.InteropServices.NativeMethod.SW.SW_MINIMIZE
                Else
                    windowState = Runtime.InteropServices.NativeMethod.SW.SW_SHOWNORMAL
                End If
            End If
        End If

        ' The bounds are applied first. The current placement is then read back and only its flags
        ' and show command are replaced before it is written, so the chosen state is set on top of
        ' the newly applied position.
        NativeMethodManaged.ShowWindowRestoreBounds(handle, movedPos)
        Dim placement = NativeMethodManaged.GetWindowPlacement(handle)
        placement.flags = Nothing
        placement.showCmd = windowState
        Runtime.InteropServices.NativeMethod.SetWindowPlacement(handle, placement)
        Dim info = WindowResident.Instance.GetWindowInfoInstance(handle)

        ' restoreSize is stored as the original Bounds only when it does not already look like a
        ' modified size, so repeated runs keep the earlier recorded bounds instead of a size this
        ' command produced.
        If Not info.IsModifiedBounds(restoreSize) Then
            info.Bounds = restoreSize
        End If

        ' With Restore True, ModifiedBounds takes the restore bounds the window reports after
        ' placement. With Restore False it is left unchanged. Without the key, the computed
        ' movedPos is stored.
        If param.ContainsKey(WindowOptionPositionParameterKey.Restore) Then

            If Boolean.Parse(param(WindowOptionPositionParameterKey.Restore)) Then
                movedPos = NativeMethodManaged.GetWindowRestoreBounds(info.Handle)
                info.ModifiedBounds = movedPos
            End If
        Else
            info.ModifiedBounds = movedPos
        End If

        Me.OnExecuted(ExecutedEventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The command cannot run without parameters; they come from the control returned by
    ''' CreateParameterControl.
    ''' </summary>
    Public Overrides ReadOnly Property CanWithoutParameterExecute() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property UseParameterControl() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function CreateParameterControl() As CommandParameterControl
        Return New WindowOptionPositionParameterControl
    End Function

#End Region

End Class
