''' <summary>
''' Groups a name, a URL and an encoding string as one search entry.
''' </summary>
Friend Structure SearchValues

    Public Sub New(ByVal name As String, ByVal url As String, ByVal encode As String)
        Me.Name = name
        Me.Url = url
        Me.Encode = encode
    End Sub

    Public Name As String
    Public Url As String
    Public Encode As String

End Structure
