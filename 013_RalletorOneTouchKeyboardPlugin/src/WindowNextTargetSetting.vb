''' <summary>
''' Edits the single screen setting read by WindowLeftRightPosition. Load shows the saved text or
''' selects the first item. UpdateParameter removes the key when the first item is selected and
''' otherwise stores the combo text, so the first item is never stored and a missing key stands for
''' it.
''' </summary>
Public NotInheritable Class WindowNextTargetSettingKey
    Public Shared ReadOnly Screen As String = "0_Screen"
    Private Sub New()
    End Sub
End Class

Partial Public Class WindowNextTargetSettingControl
    Inherits CommandParameterControl

    Public Property LabelName() As String
        Get
            Return Me.lblScreen.Text
        End Get
        Set(ByVal value As String)
            Me.lblScreen.Text = value
        End Set
    End Property

    Public Property LabelSubName() As String
        Get
            Return Me.lblScreenSub.Text
        End Get
        Set(ByVal value As String)
            Me.lblScreenSub.Text = value
        End Set
    End Property

    Public Overrides Sub UpdateParameter()
        If Me.cmbScreen.SelectedIndex = 0 Then
            Me.Parameter.Remove(WindowNextTargetSettingKey.Screen)
        Else
            Me.Parameter(WindowNextTargetSettingKey.Screen) = Me.cmbScreen.Text
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function

    Private Sub WindowNextTargetSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Done on Load because LabelName can change the label's text and so its right edge; the
        ' combo box is placed 6 pixels past that edge.
        Me.cmbScreen.Left = Me.lblScreen.Right + 6
        If Me.Parameter.ContainsKey(WindowNextTargetSettingKey.Screen) Then
            Me.cmbScreen.Text = Me.Parameter(WindowNextTargetSettingKey.Screen)
        Else
            Me.cmbScreen.SelectedIndex = 0
        End If
    End Sub
End Class
