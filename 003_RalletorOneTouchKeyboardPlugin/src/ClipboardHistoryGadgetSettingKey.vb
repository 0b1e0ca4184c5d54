''' <summary>
''' Holds the string keys the settings control uses to read and write its entries.
''' </summary>
Public NotInheritable Class ClipboardHistoryGadgetSettingKey

  Public Shared ReadOnly ShowTextItem As String = "ShowTextItem"
  Public Shared ReadOnly ShowFileItem As String = "ShowFileItem"
  Public Shared ReadOnly ShowItemCount As String = "ShowItemCount"
  Public Shared ReadOnly ShowLines As String = "ShowLines"

  Private Sub New()
  End Sub
End Class
