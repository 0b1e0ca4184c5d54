''' <summary>
''' Holds the icon pack file name that all these commands share; it cannot be instantiated.
''' </summary>
Friend MustInherit Class ControlPanelHelper

    Public Shared ReadOnly IconPackName As String = "ControlPanelIconPack.dll"

    Private Sub New()
    End Sub

End Class
