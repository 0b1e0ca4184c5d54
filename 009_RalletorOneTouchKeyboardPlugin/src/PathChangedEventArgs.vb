''' <summary>
''' Event data carrying one Explorer history item; the parameterless constructor and the shared
''' Empty instance leave Item as Nothing.
''' </summary>
Class PathChangedEventArgs
    Inherits EventArgs

    Public Shared ReadOnly Empty As New PathChangedEventArgs

    Public Sub New()

    End Sub
    Public Sub New(ByVal item As ExplorerHistoryItem)
        _Item = item
    End Sub

    Private _Item As ExplorerHistoryItem
    Public ReadOnly Property Item() As ExplorerHistoryItem
        Get
            Return _Item
        End Get
    End Property

End Class
