''' <summary>
''' Holds the Speed key shared by MouseSpeedAdjust and its parameter control.
''' </summary>
Public NotInheritable Class MouseSpeedAdjustParameterKey

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 速度。
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Speed As String = "Speed"

End Class
