''' <summary>
''' Edits two snapshot parameters, the capture screen and the show screen, through two combo boxes,
''' storing their text under the keys in SnapShotParameterKey. On Load, each box takes its saved
''' value if the key exists. UpdateParameter copies both texts back into the dictionary.
''' </summary>
Public Class SnapShotParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        Me.Parameter(SnapShotParameterKey.CaptureScreen) = Me.cmbScreen1.Text
        Me.Parameter(SnapShotParameterKey.ShowScreen) = Me.cmbScreen2.Text
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function

    Private Sub SnapShotParameterControl_Load( _
            ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MyBase.Parameter.ContainsKey(SnapShotParameterKey.CaptureScreen) Then
            Me.cmbScreen1.Text = MyBase.Parameter(SnapShotParameterKey.CaptureScreen)

        Else
            ' With no saved values, the boxes default to the first and second entries, so capture
            ' and show screens start out different. Each box must hold at least two items.
            Me.cmbScreen1.SelectedIndex = 0
        End If

        If MyBase.Parameter.ContainsKey(SnapShotParameterKey.ShowScreen) Then
            Me.cmbScreen2.Text = MyBase.Parameter(SnapShotParameterKey.ShowScreen)

        Else
            Me.cmbScreen2.SelectedIndex = 1
        End If
    End Sub
End Class

''' <summary>
''' Holds the dictionary keys only; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class SnapShotParameterKey
    Private Sub New()
    End Sub

    Public Shared ReadOnly CaptureScreen As String = "0_CaptureScreen"
    Public Shared ReadOnly ShowScreen As String = "1_ShowScreen"
End Class
