' Editor for the speed command's parameter. The trackbar is loaded from the Speed entry, its value
' is echoed to a label on every change, and UpdateParameter writes it back as a string under the
' same key.
Imports Ralletor.Runtime.InteropServices

Public Class MouseSpeedAdjustParameterControl

    Public Sub New()
        InitializeComponent()

    End Sub


    Public Overrides Sub UpdateParameter()
        MyBase.Parameter(MouseSpeedAdjustParameterKey.Speed) = Me.trbSpeed.Value.ToString()
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub DisplaySpeed()
        Me.lblSpeedValue.Text = Me.trbSpeed.Value.ToString()
    End Sub

    Private Sub MouseSpeedAdjustParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If MyBase.Parameter.ContainsKey(MouseSpeedAdjustParameterKey.Speed) Then
            ' Setting Value raises ValueChanged only when the value actually changes, so
            ' DisplaySpeed is also called directly below. A stored value outside the trackbar's
            ' range throws.
            Me.trbSpeed.Value = Integer.Parse(MyBase.Parameter(MouseSpeedAdjustParameterKey.Speed))
        Else
            Me.trbSpeed.Value = 1
        End If

        Me.DisplaySpeed()
        ' Reading the live speed may throw; if it does, the label shows the failure text instead.
        Try
            Me.lblCurrent.Text = String.Format("現在の速度：{0}", NativeMethodManaged.GetMouseSpeed().ToString)
        Catch ex As Exception
            Me.lblCurrent.Text = "現在の速度：取得失敗"
        End Try

    End Sub

    Private Sub trbSpeed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbSpeed.ValueChanged
        DisplaySpeed()
    End Sub
End Class
