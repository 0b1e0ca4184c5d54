' Holds the dictionary key for JoystickHotkeyCommand's notification setting; never instantiated.
Namespace Plugin
Public NotInheritable Class JoystickHotkeyCommandParameterKey
    Private Sub New()
    End Sub

    Public Shared ReadOnly ShowNotifyState As String = "ShowNotifyStateHidden"
End Class
End Namespace
