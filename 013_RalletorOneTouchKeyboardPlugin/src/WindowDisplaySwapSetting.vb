''' <summary>
''' Keeps two screen choices in the command's parameter dictionary. Load fills the two combo boxes
''' from values saved under the key class's keys, or from defaults, and UpdateParameter writes both
''' combo texts back under the same keys.
''' </summary>
Public NotInheritable Class WindowDisplaySwapSettingKey
    Public Shared ReadOnly Screen1 As String = "0_Screen1"
    Public Shared ReadOnly Screen2 As String = "0_Screen2"
    Private Sub New()
    End Sub
End Class

Partial Public Class WindowDisplaySwapSettingControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        Me.Parameter(WindowDisplaySwapSettingKey.Screen1) = Me.cmbScreen1.Text
        Me.Parameter(WindowDisplaySwapSettingKey.Screen2) = Me.cmbScreen2.Text
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function

    Private Sub WindowDisplaySwapSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.Parameter.ContainsKey(WindowDisplaySwapSettingKey.Screen1) Then
            Me.cmbScreen1.Text = Me.Parameter(WindowDisplaySwapSettingKey.Screen1)
        Else
            Me.cmbScreen1.SelectedIndex = 0
        End If
        If Me.Parameter.ContainsKey(WindowDisplaySwapSettingKey.Screen2) Then
            Me.cmbScreen2.Text = Me.Parameter(WindowDisplaySwapSettingKey.Screen2)
        Else
            ' The defaults select items 0 and 1, so an unsaved setting names two different
            ' entries; cmbScreen2 needs at least two items here.
            Me.cmbScreen2.SelectedIndex = 1
        End If
    End Sub
End Class
