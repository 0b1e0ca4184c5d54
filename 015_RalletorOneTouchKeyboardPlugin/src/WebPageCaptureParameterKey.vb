''' <summary>
''' Holds the fixed key strings under which capture settings are stored in the parameter map. The
''' class cannot be instantiated.
''' </summary>
Public NotInheritable Class WebPageCaptureParameterKey
    Private Sub New()

    End Sub

    Public Shared ReadOnly OutputType As String = "0_OutputType"
    Public Shared ReadOnly Path As String = "1_Path"
    Public Shared ReadOnly PathHidden As String = "1_PathHidden"
    Public Shared ReadOnly MinWidth As String = "2_MinWidth"
    Public Shared ReadOnly Timeout As String = "3_Timeout"
End Class
