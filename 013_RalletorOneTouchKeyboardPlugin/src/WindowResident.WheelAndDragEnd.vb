Imports Ralletor.Runtime.InteropServices

''' <summary>
''' The rest of WindowResident: the monitor lists it hit-tests against, the wheel on the title bar
''' (low-level mouse hook) and the commands that end a drag to a screen edge.
''' </summary>
Partial Public Class WindowResident

    Private Const WM_NCHITTEST As Integer = &H84

    Public Sub New()
        Me.ScreensBounds = New List(Of Rectangle)
        Me.ScreenPointCorners = New Dictionary(Of ContentAlignment, List(Of Point))
        Me.noneAction = AddressOf WindowResidentCommands.None
        ' A wheel turn sends several notches; one command runs per burst.
        Me.wheelIntarval = TimeSpan.FromMilliseconds(300)
    End Sub

#Region " マウスホイールを時間軸でチェックする "

    ''' <summary>
    ''' Runs the wheel command on the window whose title bar is under the pointer, or on the
    ''' active window when the pointer is pushed into an outer corner or edge of the desktop.
    ''' </summary>
    Private Sub LowLevelMouseHookProc(ByVal wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)
        If handled OrElse Not Me.mouseWheelEnabled Then
            Return
        End If
        Dim commandType As ResidentCommandType
        If lParam.ActionType = MouseActionType.Wheel AndAlso lParam.Delta <> 0 Then
            commandType = If(lParam.Delta > 0, ResidentCommandType.MouseWheelUp, ResidentCommandType.MouseWheelDown)
        ElseIf lParam.ActionType = MouseActionType.HWheel AndAlso lParam.Delta <> 0 Then
            commandType = If(lParam.Delta > 0, ResidentCommandType.MouseWheelRight, ResidentCommandType.MouseWheelLeft)
        Else
            Return
        End If

        Dim handle As IntPtr = NativeMethod.WindowFromPoint(lParam.Location)
        Dim hitTest As Integer = 0
        If handle <> IntPtr.Zero AndAlso Not WindowHelper.IsChildWindow(handle) Then
            hitTest = NativeMethod.SendMessage(handle, WM_NCHITTEST, 0, (lParam.Y << 16) Or (lParam.X And &HFFFF)).ToInt32
        End If
        If hitTest <> NativeMethod.HitTestType.Caption Then
            If Not Me.IsCornerFromPoint(lParam.Location) AndAlso Not Me.IsScreenLineFromPoint(lParam.Location) Then
                Return
            End If
            handle = NativeMethodManaged.GetForegroundWindow
        End If
        If handle = IntPtr.Zero OrElse WindowHelper.IsChildWindow(handle) Then
            Return
        End If

        Dim command As Action(Of WindowInfo) = Me.GetCommand(commandType)
        If command.Equals(Me.noneAction) Then
            Return
        End If
        handled = True
        If Date.Now - Me.lastWheelTime < Me.wheelIntarval Then
            Return
        End If
        Me.lastWheelTime = Date.Now
        Try
            command.Invoke(Me.GetWindowInfoInstance(handle))
        Catch ex As Exception
            BalloonTip.Show(5000, Me.Name, ex.Message, ToolTipIcon.Warning)
        End Try
    End Sub
#End Region

#Region " ドラッグの終了 "

    ''' <summary>
    ''' The snap zone of the pointer, chosen as WindowMove chooses the guide: 10 px bands along the
    ''' working area, corner zones 15 % of its width, left and right before top and bottom.
    ''' Nothing when the pointer is in no band.
    ''' </summary>
    Private Function GetMoveCommandType(ByVal location As Point) As ResidentCommandType?
        Dim area As Rectangle = WindowHelper.GetScreenFromPoint(location).WorkingArea
        Dim stickDistance As Integer = Convert.ToInt32(area.Width * 0.15)
        Dim screenLineThreshold As Integer = 10

        If location.X < area.Left + screenLineThreshold Then
            If location.Y < area.Top + stickDistance Then Return ResidentCommandType.MouseScreenLeftTop
            If location.Y > area.Bottom - stickDistance Then Return ResidentCommandType.MouseScreenLeftBottom
            Return ResidentCommandType.MouseScreenLeft
        ElseIf location.X > area.Right - 1 - screenLineThreshold Then
            If location.Y < area.Top + stickDistance Then Return ResidentCommandType.MouseScreenRightTop
            If location.Y > area.Bottom - stickDistance Then Return ResidentCommandType.MouseScreenRightBottom
            Return ResidentCommandType.MouseScreenRight
        ElseIf location.Y < area.Top + screenLineThreshold Then
            If location.X < area.Left + stickDistance Then Return ResidentCommandType.MouseScreenTopLeft
            If location.X > area.Right - stickDistance Then Return ResidentCommandType.MouseScreenTopRight
            Return ResidentCommandType.MouseScreenTop
        ElseIf location.Y > area.Bottom - 1 - screenLineThreshold Then
            If location.X < area.Left + stickDistance Then Return ResidentCommandType.MouseScreenBottomLeft
            If location.X > area.Right - stickDistance Then Return ResidentCommandType.MouseScreenBottomRight
            Return ResidentCommandType.MouseScreenBottom
        End If
        Return Nothing
    End Function

    ''' <summary>The border band of the pointer at the end of a border drag; border drags have no corners.</summary>
    Private Function GetSizeCommandType(ByVal location As Point) As ResidentCommandType?
        Dim area As Rectangle = WindowHelper.GetScreenFromPoint(location).WorkingArea
        Dim screenLineThreshold As Integer = 10

        If location.X < area.Left + screenLineThreshold Then Return ResidentCommandType.BorderScreenLeft
        If location.X > area.Right - 1 - screenLineThreshold Then Return ResidentCommandType.BorderScreenRight
        If location.Y < area.Top + screenLineThreshold Then Return ResidentCommandType.BorderScreenTop
        If location.Y > area.Bottom - 1 - screenLineThreshold Then Return ResidentCommandType.BorderScreenBottom
        Return Nothing
    End Function

    Private Sub WindowMoveEnd(ByVal handle As IntPtr, ByVal location As Point)
        Me.RunDragEndCommand(handle, Me.GetMoveCommandType(location))
    End Sub

    Private Sub WindowSizeEnd(ByVal handle As IntPtr, ByVal location As Point)
        Me.RunDragEndCommand(handle, Me.GetSizeCommandType(location))
    End Sub

    ''' <summary>
    ''' Runs the command of the zone and records the bounds it left, so that a later click on the
    ''' title bar puts back the size from before the drag.
    ''' </summary>
    Private Sub RunDragEndCommand(ByVal handle As IntPtr, ByVal commandType As ResidentCommandType?)
        If Not commandType.HasValue Then
            Return
        End If
        Dim command As Action(Of WindowInfo) = Me.GetCommand(commandType.Value)
        If command.Equals(Me.noneAction) Then
            Return
        End If
        Dim info As WindowInfo = Me.GetWindowInfoInstance(handle)
        command.Invoke(info)
        info.MoveEndBounds = NativeMethodManaged.GetWindowBounds(handle)
    End Sub
#End Region

End Class
