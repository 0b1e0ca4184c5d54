' Lets the user choose whether the marking command shows its summary and which monitors it marks
' on. It does so by reading and writing the Parameter dictionary under the keys in
' WindowMarkingParameterKey. On load, a missing summary key checks the box and a missing screen
' key selects the first combo item. UpdateParameter always writes "True" or "False", and removes
' the screen key when the first item is chosen, which WindowMarking treats as all monitors.
Public Partial Class WindowMarkingParameterControl
	Inherits CommandParameterControl

	Public Sub New()
		InitializeComponent()
	End Sub

	Public Overrides Sub UpdateParameter()
		Me.Parameter.Item(WindowMarkingParameterKey.ShowNotifyState) = Me.chkShowNotifyState.Checked.ToString()
		If Me.cmbScreen.SelectedIndex = 0 Then
			Me.Parameter.Remove(WindowMarkingParameterKey.Screen)
		Else
			Me.Parameter.Item(WindowMarkingParameterKey.Screen) = Me.cmbScreen.Text
		End If
	End Sub

	Public Overrides Function ValidateMessage() As String
		Return MyBase.ValidateMessage()
	End Function

	Private Sub WindowNextTargetSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		If Me.Parameter.ContainsKey(WindowMarkingParameterKey.ShowNotifyState) Then
			Me.chkShowNotifyState.Checked = Boolean.Parse(Me.Parameter.Item(WindowMarkingParameterKey.ShowNotifyState))
		Else
			Me.chkShowNotifyState.Checked = True
		End If
		If Me.Parameter.ContainsKey(WindowMarkingParameterKey.Screen) Then
			Me.cmbScreen.Text = Me.Parameter.Item(WindowMarkingParameterKey.Screen)
		Else
			Me.cmbScreen.SelectedIndex = 0
		End If
	End Sub
End Class

Public NotInheritable Class WindowMarkingParameterKey
	Public Shared ReadOnly ShowNotifyState As String = "ShowNotifyStateHidden"
	Public Shared ReadOnly Screen As String = "0_Screen"

	Private Sub New()
	End Sub
End Class
