''' <summary>
''' Holds the dictionary keys shared by the command and its parameter control, and cannot be
''' instantiated.
''' </summary>
Public NotInheritable Class CDTrayOpenCloseParameterKey

    Public Shared ReadOnly SelectDriveType As String = "0_SelectDriveType"

    Public Shared ReadOnly DriveLetter As String = "1_DriveLetter"

    Private Sub New()
    End Sub
End Class
