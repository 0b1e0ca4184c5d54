' Editor for JoystickHotkeyCommand's one option: Load shows the stored ShowNotifyState value,
' checked when absent, and UpdateParameter writes the checkbox back as True/False text that
' Execute parses; ValidateMessage never reports a problem.
Namespace Plugin
Public Class JoystickHotkeyCommandParameterControl

    Public Overrides Sub UpdateParameter()
        Parameter(JoystickHotkeyCommandParameterKey.ShowNotifyState) = chkShowNotifyState.Checked.ToString()
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub JoystickHotkeyCommandParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Parameter.ContainsKey(JoystickHotkeyCommandParameterKey.ShowNotifyState) Then
            Me.chkShowNotifyState.Checked = Boolean.Parse(Parameter(JoystickHotkeyCommandParameterKey.ShowNotifyState))
        Else
            Me.chkShowNotifyState.Checked = True
        End If
    End Sub
End Class
End Namespace
