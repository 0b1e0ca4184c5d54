''' <summary>
''' Edits the single Effect entry through one check box. Load checks the box when the stored value
''' is the "show" string or when no value is stored. UpdateParameter always writes one of two fixed
''' strings, and MouseDualPointer.Execute compares against that same "show" literal, so the two must
''' stay identical.
''' </summary>
Public Class MouseDualPointerParameterControl

    Public Overrides Sub UpdateParameter()
        If Me.chkEffect.Checked = True Then
            Me.Parameter(MouseDualPointerParameterKey.Effect) = "マウスの位置を表示する"
        Else
            Me.Parameter(MouseDualPointerParameterKey.Effect) = "マウスの位置を表示しない"
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function


    Private Sub MouseDualPointerParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Parameter.ContainsKey(MouseDualPointerParameterKey.Effect) = True Then
            Me.chkEffect.Checked = Me.Parameter(MouseDualPointerParameterKey.Effect) = "マウスの位置を表示する"
        Else
            Me.chkEffect.Checked = True
        End If
    End Sub

End Class

Public NotInheritable Class MouseDualPointerParameterKey
#Region "キー定数"
    Public Shared ReadOnly Effect As String = "Effect"
#End Region

#Region "コンストラクタ"
    Private Sub New()
    End Sub
#End Region
End Class
