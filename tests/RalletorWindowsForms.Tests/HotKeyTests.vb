Imports Ralletor.Windows.Forms

Public Class HotKeyTests
    Private Const WM_HOTKEY As Integer = &H312

    Private Class HotkeyWindow
        Inherits Form
        Public Received As Message?
        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_HOTKEY Then Received = m
            MyBase.WndProc(m)
        End Sub
    End Class

    ''' <summary>
    ''' A registered hotkey, pressed on the keyboard, comes back as WM_HOTKEY carrying its ID and
    ''' its lParam, and HotkeyManager finds it by that lParam (as MainForm does); the same
    ''' combination cannot be registered twice.
    ''' </summary>
    <Fact()> _
    Public Sub PressedHotkeyIsFoundByTheWmHotkeyLParam()
        Using form As New HotkeyWindow()
            form.Show()
            Dim manager As New HotkeyManager()
            Dim ctrlShiftF5 As New HotKey(form.Handle, Keys.Control Or Keys.Shift Or Keys.F5, False)
            Dim winF5 As New HotKey(form.Handle, Keys.F5, True)
            Assert.True(manager.Register(ctrlShiftF5))
            Assert.True(manager.Register(winF5))
            Assert.False(manager.Register(New HotKey(form.Handle, Keys.Control Or Keys.Shift Or Keys.F5, False)))
            Try
                Process.Start("xdotool", "key ctrl+shift+F5").WaitForExit()
                Dim until = DateTime.Now.AddSeconds(5)
                While form.Received Is Nothing AndAlso DateTime.Now < until
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While

                Dim m = form.Received.Value
                Assert.Equal(ctrlShiftF5.ID, m.WParam.ToInt32())
                ' MOD_CONTROL | MOD_SHIFT in the low word, VK_F5 in the high word.
                Assert.Equal((&H74 << 16) Or &H6, m.LParam.ToInt32())
                Assert.Same(ctrlShiftF5, manager.GetHotkey(m.LParam))
                Assert.Equal(Keys.Control Or Keys.Shift Or Keys.F5, manager.GetHotkey(m.LParam).GetKeys())
            Finally
                manager.Clear()
            End Try
        End Using
    End Sub
End Class
