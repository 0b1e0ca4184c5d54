''' <summary>
''' Holds the dictionary key strings that VolumeAdjust and its parameter control share for storing
''' each setting.
''' </summary>
Public NotInheritable Class VolumeAdjustParameterKey
    Private Sub New()
    End Sub

    Public Shared ReadOnly ShowNotifyState As String = "ShowNotifyStateHidden"

    Public Shared ReadOnly VolumeType As String = "0_VolumeType"
    Public Shared ReadOnly VolumeUpDown As String = "1_VolumeUpDown"
    Public Shared ReadOnly VolumeSet As String = "2_VolumeUpDown"
End Class
