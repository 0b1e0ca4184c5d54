''' <summary>
''' Holds the shared setting key names. ShowSlot is used as a per-slot prefix, and the private
''' constructor prevents instances.
''' </summary>
Public NotInheritable Class ClipboardSlotGadgetSettingKey
    ' 表示するスロット番号
    Public Shared ReadOnly ShowSlot As String = "ShowSlot"
    ' 表示スロットの最大行数
    Public Shared ReadOnly ShowLines As String = "ShowLines"

    Private Sub New()
    End Sub
End Class
