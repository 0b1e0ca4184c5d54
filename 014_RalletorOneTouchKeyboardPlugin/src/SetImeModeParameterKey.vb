''' <summary>
''' Dictionary key under which SetImeMode stores its mode name.
''' </summary>
Public NotInheritable Class SetImeModeParameterKey
  Public Shared ReadOnly ImeMode As String = "0_ImeMode"
  Private Sub New()
  End Sub
End Class
