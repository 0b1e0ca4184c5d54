''' <summary>
''' The settings half of the capture resident: Run and the settings page hand their setting here.
''' </summary>
Partial Public Class CaptureResident

    Public Overrides Sub UpdateSetting(ByVal setting As Dictionary(Of String, String))
        Me.setting = setting

        If setting.ContainsKey(CaptureResidentSettingKey.SSave) Then
            saveHistory = Boolean.Parse(setting(CaptureResidentSettingKey.SSave))
        Else
            saveHistory = False
        End If

        ' The ring keeps 10 snapshots unless the settings page chose 1 to 19.
        If setting.ContainsKey(CaptureResidentSettingKey.SMaxItemCount) Then
            snapShots.MaxItemCount = Integer.Parse(setting(CaptureResidentSettingKey.SMaxItemCount))
        Else
            snapShots.MaxItemCount = 10
        End If

        If setting.ContainsKey(CaptureResidentSettingKey.SLastBoundsLeft) Then
            _LastBounds = New Rectangle(Integer.Parse(setting(CaptureResidentSettingKey.SLastBoundsLeft)), _
                                        Integer.Parse(setting(CaptureResidentSettingKey.SLastBoundsTop)), _
                                        Integer.Parse(setting(CaptureResidentSettingKey.SLastBoundsWidth)), _
                                        Integer.Parse(setting(CaptureResidentSettingKey.SLastBoundsHeight)))
        End If
    End Sub

End Class
