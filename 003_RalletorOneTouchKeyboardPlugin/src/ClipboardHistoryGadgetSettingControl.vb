' Moves four clipboard-history options between string entries in the Setting dictionary and the
' form's checkboxes and numeric spinners. The Load handler fills the controls from stored strings,
' with defaults for absent keys, and UpdateParameter writes them back as strings.
Imports System.Windows.Forms

Public Class ClipboardHistoryGadgetSettingControl

#Region " Methods "

  Public Overrides Sub UpdateParameter()

    Setting(ClipboardHistoryGadgetSettingKey.ShowTextItem) = Me.chkTextItem.Checked.ToString
    Setting(ClipboardHistoryGadgetSettingKey.ShowFileItem) = Me.chkFileItem.Checked.ToString

    ' Text is set from Value first, so the stored entry is the spinner's Value as text.
    Me.nudShowHistoryCount.Text = Me.nudShowHistoryCount.Value.ToString
    Setting(ClipboardHistoryGadgetSettingKey.ShowItemCount) = Me.nudShowHistoryCount.Text
    Me.nudShowLine.Text = Me.nudShowLine.Value.ToString
    Setting(ClipboardHistoryGadgetSettingKey.ShowLines) = Me.nudShowLine.Text

  End Sub

  ''' <summary>
  ''' An empty string reports no validation problem.
  ''' </summary>
  Public Overrides Function ValidateMessage() As String
    Return String.Empty

  End Function

  Private Sub ClipboardHistoryGadgetSettingControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    If (Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowTextItem)) Then
      Me.chkTextItem.Checked = Boolean.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowTextItem))
    Else
      Me.chkTextItem.Checked = True
    End If

    If (Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowFileItem)) Then
      Me.chkFileItem.Checked = Boolean.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowFileItem))
    Else
      Me.chkFileItem.Checked = True
    End If

    If (Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowItemCount)) Then
      ' A stored string that is not an integer throws here, as does a number outside the spinner's
      ' range.
      Me.nudShowHistoryCount.Value = Int32.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowItemCount))
    Else
      Me.nudShowHistoryCount.Value = 10
    End If

    If (Me.Setting.ContainsKey(ClipboardHistoryGadgetSettingKey.ShowLines)) Then
      Me.nudShowLine.Value = Int32.Parse(Me.Setting(ClipboardHistoryGadgetSettingKey.ShowLines))
    Else
      Me.nudShowLine.Value = 2
    End If

  End Sub

#End Region

End Class
