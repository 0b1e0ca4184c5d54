Imports Ralletor.Runtime.InteropServices.NativeMethod
Imports Ralletor.Runtime.InteropServices.ImmGetContextException
Imports System.Windows.Forms
Namespace KeyboardPlugin
Public Class SetImeModeParameterControl
  Inherits CommandParameterControl

  ''' <summary>
  ''' The combo text is stored verbatim, and SetImeMode matches it against fixed names.
  ''' </summary>
  Public Overrides Sub UpdateParameter()
    Parameter(SetImeModeParameterKey.ImeMode) = Me.cmbImeMode.Text
  End Sub
  Public Overrides Function ValidateMessage() As String
    Return String.Empty
  End Function

  Private Sub SetImeModeParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If Parameter.ContainsKey(SetImeModeParameterKey.ImeMode) Then
      Me.cmbImeMode.Text = Parameter(SetImeModeParameterKey.ImeMode)
    Else
      Me.cmbImeMode.SelectedIndex = 0
    End If
  End Sub

End Class
End Namespace
