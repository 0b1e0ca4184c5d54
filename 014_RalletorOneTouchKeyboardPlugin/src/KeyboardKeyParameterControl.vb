' Edits the KeyboardKey parameter dictionary through a key combo box and four modifier check
' boxes. On load it fills the combo from KeyboardHelper's key items, then restores the saved key
' text and check states. UpdateParameter writes them back, storing modifiers by presence, because
' KeyboardKey tests only ContainsKey and ignores the stored text.
Imports System.Text
Public Class KeyboardKeyParameterControl
  Inherits Ralletor.OneTouchKeyboard.Plugin.CommandParameterControl
  Public Overrides Sub UpdateParameter()
    ' Key is written even when empty, and ValidateMessage reports that case.
    Parameter(KeyboardKeyParameterKey.Key) = Me.cmbKey.Text
    If Me.chkControl.Checked Then
      Parameter(KeyboardKeyParameterKey.Control) = "Control"
    Else
      ' Removing the entry, rather than storing a false value, is what clears the flag.
      Parameter.Remove(KeyboardKeyParameterKey.Control)
    End If
    If Me.chkShift.Checked Then
      Parameter(KeyboardKeyParameterKey.Shift) = "Shift"
    Else
      Parameter.Remove(KeyboardKeyParameterKey.Shift)
    End If
    If Me.chkAlt.Checked Then
      Parameter(KeyboardKeyParameterKey.Alt) = "Alt"
    Else
      Parameter.Remove(KeyboardKeyParameterKey.Alt)
    End If
    If Me.chkWin.Checked Then
      Parameter(KeyboardKeyParameterKey.Win) = "Win"
    Else
      Parameter.Remove(KeyboardKeyParameterKey.Win)
    End If
  End Sub
  ''' <summary>
  ''' An empty string means valid; otherwise the text describes what is missing.
  ''' </summary>
  Public Overrides Function ValidateMessage() As String
    Dim msgb As New StringBuilder
    If Me.cmbKey.Text = String.Empty Then
      msgb.Append("キーを入力します。")
    End If
    Return msgb.ToString()
  End Function

  Private Sub KeyboardInputParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.cmbKey.KeyItems = KeyboardHelper.GetKeyItems()

    ' BeginUpdate and EndUpdate suppress redraws while the list is rebuilt.
    Me.cmbKey.BeginUpdate()
    Me.cmbKey.Items.Clear()
    For Each item As KeyItem In Me.cmbKey.KeyItems
      Me.cmbKey.Items.Add(item.Text)
    Next
    Me.cmbKey.EndUpdate()


    ' Without a saved Key, the combo keeps its default text.
    If Me.Parameter.ContainsKey(KeyboardKeyParameterKey.Key) Then
      Me.cmbKey.Text = Parameter(KeyboardKeyParameterKey.Key)
    End If
    Me.chkControl.Checked = Me.Parameter.ContainsKey(KeyboardKeyParameterKey.Control)
    Me.chkShift.Checked = Me.Parameter.ContainsKey(KeyboardKeyParameterKey.Shift)
    Me.chkAlt.Checked = Me.Parameter.ContainsKey(KeyboardKeyParameterKey.Alt)
    Me.chkWin.Checked = Me.Parameter.ContainsKey(KeyboardKeyParameterKey.Win)
  End Sub

End Class
