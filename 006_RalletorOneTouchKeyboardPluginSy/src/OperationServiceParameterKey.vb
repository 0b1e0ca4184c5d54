''' <summary>
''' パラメータキー
''' </summary>
Public NotInheritable Class OperationServiceParameterKey

    ''' <summary>
    ''' The service list (Base64 of List(Of String()) {service, operation, start parameter}) and its text for display.
    ''' </summary>
    Public Shared ReadOnly ServiceList As String = "0_ServiceListHidden"
    Public Shared ReadOnly ServiceListDisplay As String = "0_ServiceList"

    Private Sub New()
    End Sub

End Class
