' Settings panel for adding a new one-touch button, or for editing, executing or deleting an
' existing one. All buttons live in one Base64-encoded list stored under a single Setting key.
' Load decodes that list to fill the command editor, and UpdateParameter decodes it again, changes
' it and writes the whole list back. With no SettingKey a new button is appended; with one, its
' Index selects the entry and the radio buttons choose the action. Load must run before
' UpdateParameter, because Load creates commandControl.
Namespace Plugin
Partial Public Class GadgetButtonSettingControl
  Inherits GadgetSettingControl

  Private commandControl As CommandEditControl
  ''' <summary>
  ''' Set only when SettingKey is given: Index picks the entry in the decoded list, and
  ''' FileDropBase64 is copied onto that entry when it is executed.
  ''' </summary>
  Private settingKeyData As GadgetButtonSettingKeyData

  Public Sub New()
    InitializeComponent()
    AddHandler Me.Load, AddressOf GadgetButtonSettingControl_Load
  End Sub

  ''' <summary>
  ''' コマンドの編集コントロールを配置します。SettingKey があるときは、そのボタンのコマンドを編集します。
  ''' </summary>
  Private Sub GadgetButtonSettingControl_Load(ByVal sender As Object, ByVal e As EventArgs)
    Me.commandControl = New CommandEditControl()
    Me.commandControl.Location = New Point(0, 24)
    ' Starts 24 pixels down and fills the rest of the client area; the anchors keep it filling the
    ' panel on resize.
    Me.commandControl.Size = New Size(Me.ClientSize.Width, Me.ClientSize.Height - 24)
    Me.commandControl.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    If Me.SettingKey IsNot Nothing Then
      Me.settingKeyData = DirectCast(Me.SettingKey, GadgetButtonSettingKeyData)
      Dim list As List(Of GadgetButtonSetting) = CommandHelper.FromBase64(Of List(Of GadgetButtonSetting))(Me.Setting.Item(GadgetButtonSettingKey.GadgetButtonSetting))
      ' Index must lie within the stored list, or this lookup throws.
      Dim commands As List(Of CommandSetting) = list(Me.settingKeyData.Index).CommandSettings
      App.PluginManager.SetToCommandSettings(commands)
      Me.commandControl.CommandSettings.AddRange(commands.ToArray())

      ' The edit, execute and delete choices sit in the editor's left margin.
      Me.lblMainMessage.Text = "ワンタッチ ボタンを編集します。"
      Me.commandControl.MarginLeft = 70
      Me.rdbEdit.Visible = True
      Me.rdbExecute.Visible = True
      Me.rdbDelete.Visible = True
    End If

    ' The editor is added last, so the radio buttons are brought to the front to stay visible in
    ' its left margin.
    Me.Controls.Add(Me.commandControl)
    Me.rdbEdit.BringToFront()
    Me.rdbExecute.BringToFront()
    Me.rdbDelete.BringToFront()
  End Sub

  Public Overrides Sub UpdateParameter()
    Me.commandControl.UpdateCommand()

    If Me.SettingKey Is Nothing Then
      Dim buttonSetting As GadgetButtonSetting = New GadgetButtonSetting
      buttonSetting.CommandSettings = Me.commandControl.CommandSettings

      Dim list As List(Of GadgetButtonSetting) = Nothing
      ' When no button has been saved yet, the key is missing, so the code starts from an empty
      ' list.
      If Me.Setting.ContainsKey(GadgetButtonSettingKey.GadgetButtonSetting) Then
        list = CommandHelper.FromBase64(Of List(Of GadgetButtonSetting))(Me.Setting.Item(GadgetButtonSettingKey.GadgetButtonSetting))
      Else
        list = New List(Of GadgetButtonSetting)
      End If
      list.Add(buttonSetting)
      Me.Setting.Item(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(Of List(Of GadgetButtonSetting))(list)
    Else
      Dim list As List(Of GadgetButtonSetting) = CommandHelper.FromBase64(Of List(Of GadgetButtonSetting))(Me.Setting.Item(GadgetButtonSettingKey.GadgetButtonSetting))
      Dim buttonSetting As GadgetButtonSetting = list(Me.settingKeyData.Index)
      ' Deleting removes the entry, so every later button moves down one index.
      If Me.rdbDelete.Checked Then
        list.RemoveAt(Me.settingKeyData.Index)
      ElseIf Me.rdbExecute.Checked Then
        buttonSetting.IsExecute = True
        buttonSetting.FileDropBase64 = Me.settingKeyData.FileDropBase64
        buttonSetting.CommandSettings = Me.commandControl.CommandSettings
      Else
        ' A plain edit clears the execute flag and drops any file-drop data.
        buttonSetting.IsExecute = False
        buttonSetting.FileDropBase64 = String.Empty
        buttonSetting.CommandSettings = Me.commandControl.CommandSettings
      End If
      Me.Setting.Item(GadgetButtonSettingKey.GadgetButtonSetting) = CommandHelper.ToBase64(Of List(Of GadgetButtonSetting))(list)
    End If
  End Sub

  Public Overrides Function ValidateMessage() As String
    ' Delete skips command validation, because its commands are thrown away.
    If Me.rdbDelete.Checked Then Return String.Empty
    Return Me.commandControl.ValidateMessage
  End Function

  Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
    ' Ctrl+Enter selects execute and clicks the parent form's accept button, which must be a
    ' Button for the cast to succeed. Returning True stops any further handling of the key.
    If keyData = (Keys.Control Or Keys.Enter) Then
      Me.rdbExecute.Checked = True
      Dim button As Button = CType(Me.ParentForm.AcceptButton, Button)
      button.Focus()
      Me.ParentForm.AcceptButton.PerformClick()
      Return True
    End If

    Return MyBase.ProcessCmdKey(msg, keyData)
  End Function

  Private Sub rdbEdit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbEdit.CheckedChanged
    ' These handlers may fire before Load has created the editor, so they return early until it
    ' exists.
    If Me.commandControl Is Nothing Then Exit Sub
    If Me.rdbEdit.Checked = False Then Exit Sub
    Me.commandControl.Enabled = True
  End Sub

  Private Sub rdbExecute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbExecute.CheckedChanged
    If Me.commandControl Is Nothing Then Exit Sub
    If Me.rdbExecute.Checked = False Then Exit Sub
    Me.commandControl.Enabled = True
  End Sub

  Private Sub rdbDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbDelete.CheckedChanged
    If Me.commandControl Is Nothing Then Exit Sub
    If Me.rdbDelete.Checked = False Then Exit Sub
    ' Only delete disables the editor; edit and execute turn it back on.
    Me.commandControl.Enabled = False
  End Sub

End Class
End Namespace
