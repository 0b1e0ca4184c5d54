' Edits the single conversion-mode parameter of SetImeSentence through a combo box whose text is
' stored as is.
Namespace KeyboardPlugin
    Public Partial Class SetImeSentenceParameterControl
        Inherits CommandParameterControl

        Public Overrides Sub UpdateParameter()
            Parameter(SetImeSentenceParameterKey.Sentence) = cmbSentence.Text
        End Sub

        Public Overrides Function ValidateMessage() As String
            Return String.Empty
        End Function

        Private Sub SetImeSentenceParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            If Parameter.ContainsKey(SetImeSentenceParameterKey.Sentence) Then
                cmbSentence.Text = Parameter(SetImeSentenceParameterKey.Sentence)
            Else
                ' With no stored value the first combo item is shown, so an untouched control
                ' saves that item's text.
                cmbSentence.SelectedIndex = 0
            End If
        End Sub
    End Class
End Namespace
