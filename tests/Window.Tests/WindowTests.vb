Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

''' <summary>The window plug-in's commands and resident on windows of the test's own, read back by their bounds.</summary>
Public Class WindowTests
    Implements IClassFixture(Of Desk)

    Private ReadOnly desk As Desk
    Private Shared ReadOnly Original As New Rectangle(100, 100, 400, 300)
    Private Shared ReadOnly Area As Rectangle = Screen.PrimaryScreen.WorkingArea

    Public Sub New(desk As Desk)
        Me.desk = desk
    End Sub

    <Fact>
    Public Sub MaximizeThenRestoreOriginalSize()
        Dim form = desk.Open(Original)
        Try
            Assert.False(Desk.Execute("WindowMaximized").Break)
            Assert.Equal(Area, Desk.BoundsOnceAt(form, Area))
            Desk.Execute("WindowNomal")
            Assert.Equal(Original, Desk.BoundsOnceAt(form, Original))
        Finally
            desk.Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub LeftHalfCyclesToTheRightHalfThenBack()
        Dim form = desk.Open(Original)
        Try
            Dim left As New Rectangle(Area.X, Area.Y, Area.Width \ 2, Area.Height)
            Dim right As New Rectangle(Area.X + Area.Width \ 2, Area.Y, Area.Width - Area.Width \ 2, Area.Height)
            For Each expected In {left, right, Original}
                Desk.Execute("WindowLeftPosition")
                Assert.Equal(expected, Desk.BoundsOnceAt(form, expected))
            Next
        Finally
            desk.Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub FitWidthTogglesBack()
        Dim form = desk.Open(Original)
        Try
            Dim wide As New Rectangle(Area.X, Original.Y, Area.Width, Original.Height)
            Desk.Execute("WindowMaxWidth")
            Assert.Equal(wide, Desk.BoundsOnceAt(form, wide))
            Desk.Execute("WindowMaxWidth")
            Assert.Equal(Original, Desk.BoundsOnceAt(form, Original))
        Finally
            desk.Close(form)
        End Try
    End Sub

    <Fact>
    Public Sub NextWindowAndRotationFollowTheZOrder()
        Dim a = desk.Open(New Rectangle(50, 50, 300, 200), "a")
        Dim b = desk.Open(New Rectangle(100, 100, 300, 200), "b")
        Dim c = desk.Open(New Rectangle(150, 150, 300, 200), "c")
        Try
            Desk.Execute("WindowActiveNextWindow")
            Desk.Wait(Function() NativeMethodManaged.GetForegroundWindow() = b.Handle)
            Assert.Equal(b.Handle, NativeMethodManaged.GetForegroundWindow())

            ' b, c, a rotated among the top three: b goes below a, c becomes active.
            Desk.Execute("WindowRotation", New Dictionary(Of String, String) From {{"1_RotationCount", "3"}})
            Desk.Wait(Function() NativeMethodManaged.GetForegroundWindow() = c.Handle)
            Assert.Equal(c.Handle, NativeMethodManaged.GetForegroundWindow())
            Assert.Equal(a.Handle, NativeMethodManaged.GetNextTopWindow(c.Handle))
            Assert.Equal(b.Handle, NativeMethodManaged.GetNextTopWindow(a.Handle))
        Finally
            desk.Close(a, b, c)
        End Try
    End Sub

    <Fact>
    Public Sub MarksNumberWindowsFrontToBack()
        Dim a = desk.Open(New Rectangle(50, 50, 300, 200), "a")
        Dim b = desk.Open(New Rectangle(100, 100, 300, 200), "b")
        Try
            Assert.False(Desk.Execute("WindowMarking", New Dictionary(Of String, String) From {{"ShowNotifyStateHidden", "False"}}).Break)
            Desk.Execute("WindowMarkActive2")
            Desk.Wait(Function() NativeMethodManaged.GetForegroundWindow() = a.Handle)
            Assert.Equal(a.Handle, NativeMethodManaged.GetForegroundWindow())
            Desk.Execute("WindowMarkActive1")
            Desk.Wait(Function() NativeMethodManaged.GetForegroundWindow() = b.Handle)
            Assert.Equal(b.Handle, NativeMethodManaged.GetForegroundWindow())
        Finally
            desk.Close(a, b)
        End Try
    End Sub

    ''' <summary>
    ''' The resident: a drag by the title bar ending in a snap zone runs its command, a click on the title bar gives
    ''' the size back, a border double-click and the wheel in a screen corner run theirs.
    ''' </summary>
    <Fact>
    Public Sub ResidentSnapsRestoresAndRunsClickAndWheelCommands()
        Dim form = desk.Open(New Rectangle(300, 300, 400, 300))
        Try
            Dim leftHalf As New Rectangle(Area.X, Area.Y, Area.Width \ 2, Area.Height)
            Drag(form, New Point(Area.X + 3, Area.Y + Area.Height \ 2), New Point(310, 320))
            Assert.Equal(leftHalf, Desk.BoundsOnceAt(form, leftHalf))

            Cursor.Position = New Point(100, 10)
            Dim restored As New Rectangle(Area.X, Area.Y, 400, 300)
            NativeMethod.PostMessage(form.Handle, NativeMethod.WM_NCLBUTTONDOWN, New IntPtr(NativeMethod.HitTestType.Caption), IntPtr.Zero)
            Assert.Equal(restored, Desk.BoundsOnceAt(form, restored))

            ' The top edge's zone is set to maximize.
            Drag(form, New Point(Area.X + Area.Width \ 2, Area.Y + 2), New Point(320, 330))
            Assert.Equal(Area, Desk.BoundsOnceAt(form, Area))
            Desk.Execute("WindowNomal")
            Desk.BoundsOnceAt(form, New Rectangle(320, 330, 400, 300))

            ' Double-click on the left border: stretched to the left edge of the screen.
            NativeMethod.PostMessage(form.Handle, NativeMethod.WM_NCLBUTTONDBLCLK, New IntPtr(NativeMethod.HitTestType.Left), IntPtr.Zero)
            Dim stretched As New Rectangle(Area.X, 330, 720 - Area.X, 300)
            Assert.Equal(stretched, Desk.BoundsOnceAt(form, stretched))

            ' Wheel up in the top-left corner of the desktop: the active window is maximized.
            Cursor.Position = Area.Location
            NativeMethodManaged.SendMouseWheel(120)
            Assert.Equal(Area, Desk.BoundsOnceAt(form, Area))
        Finally
            desk.Close(form)
        End Try
    End Sub

    ''' <summary>Presses on the title bar, moves the window with the pointer at a point, and lets go.</summary>
    Private Sub Drag(form As Form, pointer As Point, location As Point)
        ' A move begun by an earlier press ends (WM_EXITSIZEMOVE clears Moving) before this press begins one.
        Dim info = CObj(desk.Resident).GetWindowInfoInstance(form.Handle)
        Desk.Wait(Function() Not info.Moving)
        NativeMethod.PostMessage(form.Handle, NativeMethod.WM_NCLBUTTONDOWN, New IntPtr(NativeMethod.HitTestType.Caption), IntPtr.Zero)
        Desk.Wait(Function() info.Moving)
        Cursor.Position = pointer
        form.Invoke(Sub() form.Location = location)
    End Sub

End Class
