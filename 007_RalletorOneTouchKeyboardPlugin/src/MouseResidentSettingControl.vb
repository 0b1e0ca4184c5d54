''' <summary>
''' Keeps three checkboxes in step with string entries in the inherited Setting dictionary, keyed by
''' the names in MouseResidentSettingKey. The Load handler fills each box from its stored value or a
''' default, and UpdateParameter writes the checked states back as "True"/"False" text.
''' </summary>
Public Class MouseResidentSettingControl
    Inherits ResidentSettingControl

    Public Overrides Sub UpdateParameter()
        '設定をアップデート
        Me.Setting.Item(MouseResidentSettingKey.ScrollEnabled) = Me.chkScrollEnabled.Checked.ToString
        Me.Setting.Item(MouseResidentSettingKey.VtoHScroll) = Me.chkVtoHScroll.Checked.ToString
        Me.Setting.Item(MouseResidentSettingKey.HWheelToHScroll) = Me.chkHWheelToHScroll.Checked.ToString
    End Sub

    Public Overrides Function ValidateMessage() As String
        ' No check is made, so the result is always Nothing.
        Return Nothing
    End Function

    Private Sub MouseResidentSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.Setting.ContainsKey(MouseResidentSettingKey.ScrollEnabled) = True Then
            ' Boolean.Parse throws FormatException when a stored value is not "True" or "False"
            ' (case-insensitive).
            Me.chkScrollEnabled.Checked = Boolean.Parse(Me.Setting.Item(MouseResidentSettingKey.ScrollEnabled))
        Else
            Me.chkScrollEnabled.Checked = False
        End If
        If Me.Setting.ContainsKey(MouseResidentSettingKey.VtoHScroll) = True Then
            Me.chkVtoHScroll.Checked = Boolean.Parse(Me.Setting.Item(MouseResidentSettingKey.VtoHScroll))
        Else
            Me.chkVtoHScroll.Checked = False
        End If
        If Me.Setting.ContainsKey(MouseResidentSettingKey.HWheelToHScroll) = True Then
            Me.chkHWheelToHScroll.Checked = Boolean.Parse(Me.Setting.Item(MouseResidentSettingKey.HWheelToHScroll))
        Else
            ' Unlike the other two keys, a missing HWheelToHScroll entry defaults to checked.
            Me.chkHWheelToHScroll.Checked = True
        End If
    End Sub
End Class

''' <summary>
''' 常駐化する設定に使用されるキー
''' </summary>
Public NotInheritable Class MouseResidentSettingKey
    ''' <summary>
    ''' The private constructor blocks instances, so the class only serves its shared key names.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared ReadOnly ScrollEnabled As String = "ScrollEnabled"
    Public Shared ReadOnly VtoHScroll As String = "VtoHScroll"
    Public Shared ReadOnly HWheelToHScroll As String = "HWheelToHScroll"
End Class
