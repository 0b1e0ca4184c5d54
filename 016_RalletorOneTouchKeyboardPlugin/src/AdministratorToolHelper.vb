''' <summary>
''' Holds the shared icon pack file name; the private constructor blocks instances.
''' </summary>
Friend MustInherit Class AdministratorToolHelper

    ''' <summary>
    ''' A bare file name without a folder path.
    ''' </summary>
    Public Shared ReadOnly IconPackName As String = "AdministratorToolIconPack.dll"

    Private Sub New()
    End Sub

End Class
