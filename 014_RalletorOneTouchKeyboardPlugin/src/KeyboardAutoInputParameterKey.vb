''' <summary>
''' Builds the string keys for an auto-input parameter dictionary: fixed keys for the name and the
''' final enter, and per-index keys made of the index and a suffix, so Item(3) gives "3_ItemHidden".
''' </summary>
Public NotInheritable Class KeyboardAutoInputParameterKey
  Public Shared ReadOnly Name As String = "0_Name"
  Private Sub New()
  End Sub
  Public Shared Function Item(ByVal index As Int32) As String
    Return String.Format("{0}_ItemHidden", index)
  End Function
  Public Shared Function DumyItem(ByVal index As Int32) As String
    Return String.Format("{0}_DumyItem", index)
  End Function
  Public Shared Function Password(ByVal index As Int32) As String
    Return String.Format("{0}_PasswordHidden", index)
  End Function
  Public Shared ReadOnly LastEnter As String = "9_LastEnter"
End Class
