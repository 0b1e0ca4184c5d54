''' <summary>
''' Defines the two parameter keys and the control that edits them. UpdateParameter writes each
''' non-empty text box under its key with a label prefix and removes the key when the box is empty;
''' Load strips that prefix to refill the boxes.
''' </summary>
Public NotInheritable Class ClipboardEnclosedParameterKey
    Public Shared ReadOnly Left As String = "0_Left"
    Public Shared ReadOnly Right As String = "1_Right"
    Private Sub New()
    End Sub
End Class
Public Class ClipboardEnclosedParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        If txtLeft.Text = String.Empty Then
            Parameter.Remove(ClipboardEnclosedParameterKey.Left)
        Else
            ' Example: txtLeft holding "[" is stored as "前 = [". Load's Substring(4) skips the
            ' four prefix characters to get "[" back, so stored values must carry this prefix.
            Parameter(ClipboardEnclosedParameterKey.Left) = String.Concat("前 = ", txtLeft.Text)
        End If
        If txtRight.Text = String.Empty Then
            Parameter.Remove(ClipboardEnclosedParameterKey.Right)
        Else
            Parameter(ClipboardEnclosedParameterKey.Right) = String.Concat("後 = ", txtRight.Text)
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        ' Valid only when at least one side is non-empty; Nothing means valid.
        If txtLeft.Text = String.Empty AndAlso txtRight.Text = String.Empty Then
            Return "前か後のどちらかに値を入力します。"
        End If
        Return Nothing
    End Function

    Private Sub ClipboardEnclosedParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Parameter.ContainsKey(ClipboardEnclosedParameterKey.Left) Then txtLeft.Text = Parameter(ClipboardEnclosedParameterKey.Left).Substring(4)
        If Parameter.ContainsKey(ClipboardEnclosedParameterKey.Right) Then txtRight.Text = Parameter(ClipboardEnclosedParameterKey.Right).Substring(4)
    End Sub
End Class
