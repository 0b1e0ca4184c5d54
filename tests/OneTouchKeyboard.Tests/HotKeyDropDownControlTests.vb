Imports System.Reflection
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.Runtime.InteropServices

Partial Public Class StartupTests

    ''' <summary>
    ''' The hot key drop-down reopened on a stored joystick trigger keeps it when OK is pressed without new input.
    ''' </summary>
    <Fact>
    Public Sub HotKeyDropDownKeepsTheStoredJoystickTrigger()
        Using dropDown As New HotKeyDropDownControl With {.HotJoyNum = 3, .HotJoyState = NativeMethodManaged.JoyButtonState.JOYSTATE_OFF}
            dropDown.InitDropDown()
            GetType(HotKeyDropDownControl).GetMethod("btnOK_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dropDown, {dropDown, EventArgs.Empty})
            Assert.Equal(3, dropDown.HotJoyNum)
            Assert.Equal(NativeMethodManaged.JoyButtonState.JOYSTATE_OFF, dropDown.HotJoyState)
        End Using
    End Sub

End Class
