' Shared string keys for bookmark menu parameter dictionaries; never instantiated.
Namespace Plugin
Public NotInheritable Class BookmarkMenuParameterKey
    Private Sub New()
    End Sub

    Public Shared ReadOnly Name As String = "0_Name"

    Public Shared ReadOnly IconColor As String = "1_IconColorHidden"
End Class
End Namespace
