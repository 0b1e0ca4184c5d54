''' <summary>
''' Holds the shared key name for the typed argument; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class ArgumentParameterKey
    Public Shared ReadOnly Argument As String = "Argument"

    Private Sub New()
    End Sub
End Class
