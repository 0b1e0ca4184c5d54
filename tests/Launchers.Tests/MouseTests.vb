Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

Public Class MouseTests

    Private Const Mouse As String = "RalletorOneTouchKeyboardPluginMouse"

    <Fact>
    Public Sub MoveGoesToAPositionThenByADistance()
        ' The first move type places the pointer at Left and Top directly.
        Execute(Mouse, "MouseMove", New Dictionary(Of String, String) From {{"0_SelectMoveType", "位置"}, {"1_Left", "300"}, {"2_Top", "200"}})
        Assert.Equal(New Point(300, 200), Cursor.Position)
        ' The second move type adds X and Y to where the pointer is: 300 - 50 = 250 and 200 + 25 =
        ' 225.
        Execute(Mouse, "MouseMove", New Dictionary(Of String, String) From {{"0_SelectMoveType", "移動"}, {"3_X", "-50"}, {"4_Y", "25"}})
        Assert.Equal(New Point(250, 225), Cursor.Position)
    End Sub

    <Fact>
    Public Sub DualPointerTogglesBetweenTwoSpots()
        ' This Effect value shows nothing at the pointer's position, so each call only moves the
        ' pointer.
        Dim quiet As New Dictionary(Of String, String) From {{"Effect", "マウスの位置を表示しない"}}
        Cursor.Position = New Point(100, 100)
        ' The first call stores (100,100). The second is made at (400,300) and jumps to the stored
        ' spot. The third jumps back, so each call after the first alternates between the two
        ' spots.
        Execute(Mouse, "MouseDualPointer", quiet)
        Cursor.Position = New Point(400, 300)
        Execute(Mouse, "MouseDualPointer", quiet)
        Assert.Equal(New Point(100, 100), Cursor.Position)
        Execute(Mouse, "MouseDualPointer", quiet)
        Assert.Equal(New Point(400, 300), Cursor.Position)
    End Sub

    <Fact>
    Public Sub SpeedIsSetThenRestored()
        ' A known starting speed lets the second call's restore be checked.
        NativeMethodManaged.SetMouseSpeed(10)
        Dim fast As New Dictionary(Of String, String) From {{"Speed", "17"}}
        Execute(Mouse, "MouseSpeedAdjust", fast)
        Assert.Equal(17, NativeMethodManaged.GetMouseSpeed())
        ' Running again with the same parameter puts back the speed saved by the first call, which
        ' is 10.
        Execute(Mouse, "MouseSpeedAdjust", fast)
        Assert.Equal(10, NativeMethodManaged.GetMouseSpeed())
        ' With no Speed entry the command reports Break.
        Assert.True(Execute(Mouse, "MouseSpeedAdjust", New Dictionary(Of String, String)).Break)
    End Sub

    <Fact>
    Public Sub ResidentSendsTheWheelToTheWindowUnderThePointer()
        Dim residentType = Ralletor.IO.PluginReader.GetPlugins(GetType(ResidentBase), Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = Mouse).Types.Single()
        Dim resident = CType(residentType.GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Dim setting = resident.CreateDefaultSetting()
        ' Turns on wheel handling, which the default setting does not guarantee.
        setting("ScrollEnabled") = "True"
        ' The global hook is installed before the resident runs. Both are undone in reverse order
        ' once the messages are logged.
        GlobalHooker.Install()
        resident.Run(setting)
        Using form As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(600, 400, 300, 200)}
            form.Show()
            Application.DoEvents()
            ' (750,500) lies inside the form's bounds, x 600 to 900 and y 400 to 600, so the form
            ' is the window under the pointer.
            Cursor.Position = New Point(750, 500)
            ' The prefix holds the form's handle in lowercase hex, so only messages posted to this
            ' form match.
            Dim expected = String.Format("PostMessageW(0x{0:x}, 0x20a,", form.Handle.ToInt64())
            Dim lines = LogLines("WIN32STAND_LOG", expected, Sub() NativeMethodManaged.SendMouseWheel(-120))
            ' A tilt to the left scrolls a window without scroll bars a line left (SB_LINELEFT), by the sign of its delta.
            Dim left = String.Format("PostMessageW(0x{0:x}, 0x114, 0x0,", form.Handle.ToInt64())
            Dim tilted = LogLines("WIN32STAND_LOG", left, Sub() NativeMethodManaged.SendMouseHWheel(-120))
            ' Shutdown and Uninstall run before the asserts, so a failed assertion does not leave
            ' the resident and the hook active.
            resident.Shutdown(setting)
            GlobalHooker.Uninstall()
            Assert.Contains(lines, Function(l) l.Contains(expected))
            Assert.Contains(tilted, Function(l) l.Contains(left))
        End Using
    End Sub

    ''' <summary>
    ''' Filled by the hook callback and read by the test thread, so additions are locked.
    ''' </summary>
    Private ReadOnly rightPresses As New List(Of MouseActionType)

    ''' <summary>
    ''' Records every right-button event except releases. handled is left alone, so the clicks still
    ''' pass on.
    ''' </summary>
    Private Sub RecordRightPress(wParam As IntPtr, ByRef lParam As MouseLowLevelHookStructure, ByRef handled As Boolean)
        If lParam.Button = MouseButtons.Right AndAlso lParam.ActionType <> MouseActionType.Up Then
            SyncLock rightPresses
                rightPresses.Add(lParam.ActionType)
            End SyncLock
        End If
    End Sub

    <Fact>
    Public Sub AThirdQuickPressAtOneSpotStartsANewClick()
        ' Keeping the delegate in a local means RemoveProc gets the very instance that AddProc
        ' registered.
        Dim proc As LowLevelMouseProcHooker.LowLevelMouseProc = AddressOf RecordRightPress
        GlobalHooker.Install()
        LowLevelMouseProcHooker.AddProc(proc)
        ' All three clicks happen at one spot, so only their timing tells them apart.
        Cursor.Position = New Point(1000, 900)
        For i = 1 To 3
            NativeMethodManaged.SendMouseRightClick()
        Next
        Dim until = DateTime.Now.AddSeconds(10)
        ' Waits up to ten seconds, pumping messages while the hook reports presses. On timeout,
        ' the array assertion below shows what arrived.
        Do While rightPresses.Count < 3 AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        LowLevelMouseProcHooker.RemoveProc(proc)
        GlobalHooker.Uninstall()
        ' The first press is Down and the second quick press at the same spot is DoubleClick. The
        ' third starts a new click (Down) rather than extending the pair.
        Assert.Equal(New MouseActionType() {MouseActionType.Down, MouseActionType.DoubleClick, MouseActionType.Down}, rightPresses.ToArray())
    End Sub

End Class
