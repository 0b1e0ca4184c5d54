''' <summary>
''' Shared, read-only string keys for a parameter dictionary. The private constructor prevents
''' instances, so the keys are reached only through the type.
''' </summary>
Public NotInheritable Class MouseMoveParameterKey

    Private Sub New()
    End Sub

    Public Shared ReadOnly SelectMoveType As String = "0_SelectMoveType"
    Public Shared ReadOnly ForegroundBase As String = "01_ForegroundBase"
    Public Shared ReadOnly Left As String = "1_Left"
    Public Shared ReadOnly Top As String = "2_Top"
    Public Shared ReadOnly X As String = "3_X"
    Public Shared ReadOnly Y As String = "4_Y"
    Public Shared ReadOnly [Screen] As String = "5_Screen"

End Class
