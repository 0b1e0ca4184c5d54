' Edits VolumeAdjust's parameters. Load fills the controls from the Parameter dictionary, using
' defaults for missing keys. The radio and track bar handlers keep enabled states and the
' percentage label in sync, and UpdateParameter writes the controls back. Values are stored as a
' number followed by a percent sign, and Load reverses that by dropping the last character before
' parsing, so both sides must keep the same format. Only the selected mode's value key is kept.
Imports System

Public Class VolumeAdjustParameterControl

    Public Overrides Sub UpdateParameter()
        Parameter(VolumeAdjustParameterKey.ShowNotifyState) = chkShowNotifyState.Checked.ToString()
        If rdbAdjustVolume.Checked Then
            Parameter(VolumeAdjustParameterKey.VolumeType) = "音量の増減"
            ' Removing the other mode's key keeps a stale value from being reloaded later; Remove
            ' on an absent key just returns False.
            Parameter.Remove(VolumeAdjustParameterKey.VolumeSet)
            Parameter(VolumeAdjustParameterKey.VolumeUpDown) = String.Format("{0}%", nudAdjustVolume.Value.ToString())
        Else
            Parameter(VolumeAdjustParameterKey.VolumeType) = "音量の設定"
            Parameter.Remove(VolumeAdjustParameterKey.VolumeUpDown)
            Parameter(VolumeAdjustParameterKey.VolumeSet) = String.Format("{0}%", trbVolume.Value.ToString())
        End If
    End Sub

    Public Overrides Function ValidateMessage() As String
        ' Returns Nothing for every control state, so this control never reports a validation
        ' message.
        Return Nothing
    End Function

    Private Sub UpdateControlState()
        lblAdjustVolumeSub.Enabled = rdbAdjustVolume.Checked
        nudAdjustVolume.Enabled = rdbAdjustVolume.Checked
        trbVolume.Enabled = rdbSetVolume.Checked
        lblVolumeValue.Enabled = rdbSetVolume.Checked
    End Sub

    Private Sub SetVolumeValueLabel()
        lblVolumeValue.Text = String.Format("{0}%", trbVolume.Value)
    End Sub

    Private Sub VolumeAdjustParameterControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Parameter.ContainsKey(VolumeAdjustParameterKey.ShowNotifyState) Then
            chkShowNotifyState.Checked = Boolean.Parse(Parameter.Item(VolumeAdjustParameterKey.ShowNotifyState))
        Else
            chkShowNotifyState.Checked = True
        End If

        If Parameter.ContainsKey(VolumeAdjustParameterKey.VolumeType) Then
            ' Both radios are set explicitly, so any VolumeType other than the adjust text selects
            ' set mode.
            rdbAdjustVolume.Checked = (Parameter.Item(VolumeAdjustParameterKey.VolumeType) = "音量の増減")
            rdbSetVolume.Checked = (Parameter.Item(VolumeAdjustParameterKey.VolumeType) <> "音量の増減")
        Else
            rdbAdjustVolume.Checked = True
        End If

        If Parameter.ContainsKey(VolumeAdjustParameterKey.VolumeUpDown) Then
            Dim AdjustVolumeString As String = Parameter.Item(VolumeAdjustParameterKey.VolumeUpDown)
            nudAdjustVolume.Value = Integer.Parse(AdjustVolumeString.Substring(0, AdjustVolumeString.Length - 1))
        Else
            nudAdjustVolume.Value = 0
        End If

        If Parameter.ContainsKey(VolumeAdjustParameterKey.VolumeSet) Then
            Dim selectVolumeString As String = Parameter.Item(VolumeAdjustParameterKey.VolumeSet)
            ' "75%" loads as 75; when the keys are missing, the defaults are 0 for the step and 50
            ' for the level.
            trbVolume.Value = Integer.Parse(selectVolumeString.Substring(0, selectVolumeString.Length - 1))
        Else
            trbVolume.Value = 50
        End If

        ' These calls run even when the assignments above changed nothing and so raised no
        ' CheckedChanged or ValueChanged event.
        UpdateControlState()
        SetVolumeValueLabel()
    End Sub

    Private Sub rdbAdjustVolume_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbAdjustVolume.CheckedChanged
        ' Switching modes raises CheckedChanged on both radios; returning for the unchecked one
        ' makes UpdateControlState run once per switch.
        If rdbAdjustVolume.Checked = False Then
            Return
        End If
        UpdateControlState()
    End Sub

    Private Sub rdbSetVolume_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbSetVolume.CheckedChanged
        If rdbSetVolume.Checked = False Then
            Return
        End If
        UpdateControlState()
    End Sub

    Private Sub trbVolume_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles trbVolume.ValueChanged
        SetVolumeValueLabel()
    End Sub

End Class
