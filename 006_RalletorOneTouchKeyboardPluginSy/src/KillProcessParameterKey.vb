''' <summary>
''' パラメータキー
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class KillProcessParameterKey

    ''' <summary>
    ''' Dictionary keys shared by KillProcess and KillProcessParameterControl for both settings.
    ''' </summary>
    Public Shared ReadOnly ProcessName As String = "0_ProcessName"
    Public Shared ReadOnly Path As String = "1_Path"

    Private Sub New()

    End Sub

End Class
