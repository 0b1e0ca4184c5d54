''' <summary>
''' Serializable value holding a history entry's path, display name and tooltip; the one-argument
''' constructor sets name and tooltip to empty strings.
''' </summary>
<Serializable()> _
Friend Structure ExplorerHistoryItem
    Sub New(ByVal path As String)
        Me.Path = path
        Me.Name = String.Empty
        Me.ToolTip = String.Empty
    End Sub

    Sub New(ByVal path As String, ByVal name As String, ByVal tooltip As String)
        Me.Path = path
        Me.Name = name
        Me.ToolTip = tooltip
    End Sub

    Public Path As String
    Public Name As String
    Public ToolTip As String
End Structure
