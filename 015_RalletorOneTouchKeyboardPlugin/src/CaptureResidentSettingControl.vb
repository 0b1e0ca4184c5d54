''' <summary>
''' Settings page for the capture resident. On load it fills the item-count box and the save check
''' box from the shared dictionary, using defaults when a key is missing, and UpdateParameter writes
''' both back as strings.
''' </summary>
Public Class CaptureResidentSettingControl
    Public Overrides Sub UpdateParameter()
        ' Copying Value into Text first makes the stored string the numeric Value's text rather
        ' than whatever was typed.
        Me.SnudMaxItemCount.Text = Me.SnudMaxItemCount.Value.ToString
        Setting(CaptureResidentSettingKey.SMaxItemCount) = Me.SnudMaxItemCount.Text
        Setting(CaptureResidentSettingKey.SSave) = Me.SchkSave.Checked.ToString
    End Sub

    Public Overrides Function ValidateMessage() As String
        Return Nothing
    End Function

    Private Sub CaptureResidentSettingControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Setting.ContainsKey(CaptureResidentSettingKey.SMaxItemCount) Then
            ' A stored count must parse as Integer; when no count is stored the box starts at 10.
            Me.SnudMaxItemCount.Value = New Decimal(Integer.Parse(Setting(CaptureResidentSettingKey.SMaxItemCount)))
        Else
            Me.SnudMaxItemCount.Value = New Decimal(10)
        End If
        If Setting.ContainsKey(CaptureResidentSettingKey.SSave) Then
            Me.SchkSave.Checked = Boolean.Parse(Setting(CaptureResidentSettingKey.SSave))
        Else
            Me.SchkSave.Checked = False
        End If
    End Sub
End Class
