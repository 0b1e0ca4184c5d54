''' <summary>
''' Defines the single DeleteTop key and a control that stores it while the check box is ticked and
''' removes it otherwise.
''' </summary>
Public NotInheritable Class ClipboardPasteSecondHistoryParameterKey
    Public Shared ReadOnly DeleteTop As String = "0_DeleteTop"
    Private Sub New()
    End Sub
End Class
Public Class ClipboardPasteSecondHistoryParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        If chkDeleteTop.Checked Then
            Parameter(ClipboardPasteSecondHistoryParameterKey.DeleteTop) = "最新の履歴を削除"
        Else
            Parameter.Remove(ClipboardPasteSecondHistoryParameterKey.DeleteTop)
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return Nothing
    End Function

    Private Sub ClipboardPasteSecondHistoryParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the key's presence is checked on load, so the stored text does not affect the check
        ' box; ValidateMessage accepts every state.
        If Parameter.ContainsKey(ClipboardPasteSecondHistoryParameterKey.DeleteTop) Then chkDeleteTop.Checked = True
    End Sub
End Class
