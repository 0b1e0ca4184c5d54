''' <summary>
''' Shared read-only key strings, each equal to its own field name, for looking up clipboard
''' resident settings and stored items. The private constructor and NotInheritable block instances
''' and subclasses, so the keys are only reached through the class name.
''' </summary>
Public NotInheritable Class ClipboardResidentSettingKey

    Public Shared ReadOnly TextItem As String = "TextItem"
    Public Shared ReadOnly FileItem As String = "FileItem"
    Public Shared ReadOnly CategorySetEdit As String = "CategorySetEdit"
    Public Shared ReadOnly CategorySelection As String = "CategorySelection"
    Public Shared ReadOnly CategoryPaste As String = "CategoryPaste"
    Public Shared ReadOnly MaxItemCount As String = "MaxItemCount"
    Public Shared ReadOnly Save As String = "Save"
    Public Shared ReadOnly HistoryItems As String = "HistoryItems"
    Public Shared ReadOnly SlotItems As String = "SlotItems"
    Public Shared ReadOnly SlotSave As String = "SlotSave"

    Private Sub New()
    End Sub
End Class
