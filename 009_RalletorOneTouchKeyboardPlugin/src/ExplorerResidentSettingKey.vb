''' <summary>
''' Setting key names held as shared read-only strings; the private constructor means the class is
''' never instantiated.
''' </summary>
Public NotInheritable Class ExplorerResidentSettingKey
    Public Shared ReadOnly MaxItemCount As String = "MaxItemCount"
    Public Shared ReadOnly Save As String = "Save"
    Public Shared ReadOnly HistoryItems As String = "HistoryItems"
    Public Shared ReadOnly EndOnly As String = "EndOnly"
    Public Shared ReadOnly PathChange As String = "PathChange"

    Private Sub New()
    End Sub
End Class
