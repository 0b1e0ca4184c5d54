''' <summary>
''' Lets the user choose whether a volume command shows a notification. The choice is stored as
''' "True" or "False" under VolumeNotifyParameterKey.ShowNotifyState.
''' </summary>
Public Class VolumeNotifyParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        Parameter(VolumeNotifyParameterKey.ShowNotifyState) = chkShowNotifyState.Checked.ToString()
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub JoystickHotkeyCommandParameterControl_Load( _
            ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Parameter.ContainsKey(VolumeNotifyParameterKey.ShowNotifyState) Then
            ' A missing key loads as checked, the same default the commands apply when executing.
            chkShowNotifyState.Checked = Boolean.Parse(Parameter(VolumeNotifyParameterKey.ShowNotifyState))
        Else
            chkShowNotifyState.Checked = True
        End If

    End Sub
End Class

Public NotInheritable Class VolumeNotifyParameterKey
    ''' <summary>
    ''' The private constructor keeps the class limited to its shared key.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly ShowNotifyState As String = "ShowNotifyStateHidden"
End Class
