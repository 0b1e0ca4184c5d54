''' <summary>
''' Edits the text for ClipboardPaste: Load fills the box from an existing Text parameter,
''' UpdateParameter writes it back, and ValidateMessage returns a message for an empty box and
''' Nothing otherwise; the checkbox toggles word wrap.
''' </summary>
Public Class ClipboardPasteParameterControl

    Public Overrides Sub UpdateParameter()
        Me.Parameter(ClipboardPasteParameterKey.Text) = Me.txtPaste.Text
    End Sub

    Public Overrides Function ValidateMessage() As String
        If Me.txtPaste.Text = String.Empty Then
            Return "文字列を入力します。"
        End If

        Return Nothing
    End Function

    Private Sub ClipboardPasteParameterControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Me.Parameter.ContainsKey(ClipboardPasteParameterKey.Text) Then
            Me.txtPaste.Text = Me.Parameter(ClipboardPasteParameterKey.Text)
        End If
    End Sub

    Private Sub chkWordWrap_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkWordWrap.CheckedChanged
        Me.txtPaste.WordWrap = Me.chkWordWrap.Checked
    End Sub
End Class
