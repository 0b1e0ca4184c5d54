''' <summary>
''' Dictionary keys for KeyboardKey; a modifier entry acts as a flag by its presence, not its value.
''' </summary>
Public NotInheritable Class KeyboardKeyParameterKey
  Public Shared ReadOnly Key As String = "0_Key"

  Public Shared ReadOnly Control As String = "1_Control"
  Public Shared ReadOnly Shift As String = "2_Shift"
  Public Shared ReadOnly Alt As String = "3_Alt"
  Public Shared ReadOnly Win As String = "4_Win"

  Private Sub New()
  End Sub

End Class
