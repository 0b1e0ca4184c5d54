''' <summary>
''' Edits the free-text explorer argument stored under ArgumentParameterKey.Argument. On load it
''' shows any stored value. UpdateParameter writes the text back, or removes the key when the box is
''' empty, so Explorer.Execute then finds no argument.
''' </summary>
Public Class ArgumentParameterControl

    Public Overrides Sub UpdateParameter()
        If txtArgment.Text = String.Empty Then
            Parameter.Remove(ArgumentParameterKey.Argument)
        Else
            Parameter(ArgumentParameterKey.Argument) = txtArgment.Text
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub ArgmentParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Parameter.ContainsKey(ArgumentParameterKey.Argument) Then
            txtArgment.Text = Parameter(ArgumentParameterKey.Argument)
        End If
    End Sub

End Class
