' Form that edits one one-touch key setting: its key, its command list, and its hot key, which is
' either an ordinary key chord or a special trigger (double key, hot spot, mouse, screen line or
' joystick). Before showing the form, the caller sets the edited setting, the list of all
' settings, the key items and the keyboard type; the OneTouchSetting setter seeds the command
' control, and Load fills both combos from that same object. OK, Run and Ctrl+Enter all go through
' OKCommand, which validates the inputs, asks before taking a key that another setting already
' uses, and writes the results back into the edited OneTouchSetting. Delete only raises IsDelete.
' Closing saves the window bounds to App.Settings.
Imports Ralletor.Runtime.InteropServices

Public Class OneTouchKeyEditForm

  Public Sub New()
    InitializeComponent()
    AddHandler Me.FormClosed, AddressOf OneTouchKeyEditForm_FormClosed
  End Sub

#Region "プロパティー"

  Private _CommandMode As Boolean
  ''' <summary>
  ''' When True, the form shows its icon and a taskbar entry, and Load moves OK and Cancel left by
  ''' 92 pixels and shows Run and Delete. Ctrl+Enter runs the command, and OK and Cancel close the
  ''' form themselves. Set this before the form loads, because Load reads it.
  ''' </summary>
  Public Property CommandMode() As Boolean
    Get
      Return _CommandMode
    End Get
    Set(value As Boolean)
      _CommandMode = value
      Me.ShowIcon = _CommandMode
      Me.Icon = If(_CommandMode, My.Resources.OneTouchKeyboard, Nothing)
      Me.ShowInTaskbar = _CommandMode
    End Set
  End Property

  Private _CommandRun As Boolean
  ''' <summary>
  ''' Set to True only by CommandRunCommand, after OKCommand has succeeded, so the caller can tell
  ''' "save and run" apart from a plain OK.
  ''' </summary>
  Public Property CommandRun() As Boolean
    Get
      Return _CommandRun
    End Get
    Set(value As Boolean)
      _CommandRun = value
    End Set
  End Property

  Private _IsDelete As Boolean
  ''' <summary>
  ''' Set only by the Delete button, which also sets DialogResult to OK without validating or
  ''' changing the setting. Callers must therefore check this before treating OK as a save.
  ''' </summary>
  Public ReadOnly Property IsDelete() As Boolean
    Get
      Return _IsDelete
    End Get
  End Property

  Private _EditKey As Keys
  Public Property EditKey() As Keys
    Get
      Return _EditKey
    End Get
    Set(value As Keys)
      _EditKey = value
    End Set
  End Property

  Private _KeyItems As List(Of KeyItem)
  Public Property KeyItems() As List(Of KeyItem)
    Get
      Return _KeyItems
    End Get
    Set(value As List(Of KeyItem))
      _KeyItems = value
    End Set
  End Property

  Private _KeyboardType As KeyboardType
  Public Property KeyboardType() As KeyboardType
    Get
      Return _KeyboardType
    End Get
    Set(value As KeyboardType)
      _KeyboardType = value
    End Set
  End Property

  Private _OneTouchSetting As OneTouchSetting
  ''' <summary>
  ''' Must be assigned before Load, which reads the key and hot-key fields from it. OKCommand writes
  ''' the edited values back into this same object.
  ''' </summary>
  Public Property OneTouchSetting() As OneTouchSetting
    Get
      Return _OneTouchSetting
    End Get
    Set(value As OneTouchSetting)
      _OneTouchSetting = value
      ' The setting's command list is passed to the plugin manager before its items are appended
      ' to the command control's list; this setter does not clear that list.
      App.PluginManager.SetToCommandSettings(_OneTouchSetting.CommandSettings)
      CommandControl.CommandSettings.AddRange(_OneTouchSetting.CommandSettings.ToArray())
    End Set
  End Property

  Private _OneTouchSettings As List(Of OneTouchSetting)
  ''' <summary>
  ''' Holds every setting, including the one being edited. This is why each duplicate check below
  ''' compares a match against OneTouchSetting before reporting it.
  ''' </summary>
  Public Property OneTouchSettings() As List(Of OneTouchSetting)
    Get
      Return _OneTouchSettings
    End Get
    Set(value As List(Of OneTouchSetting))
      _OneTouchSettings = value
    End Set
  End Property

#End Region

#Region "内部変数"

  ''' <summary>
  ''' Measured in Load at the fixed 440x387 client size. On close it converts RestoreBounds, which
  ''' is the outer size, back to a client size.
  ''' </summary>
  Private nonClientWidthDiff As Integer

  Private nonClientHeightDiff As Integer

  Private listViewFont As Font

#End Region

#Region "内部関数"

  ''' <summary>
  ''' すべての項目の入力チェック
  ''' </summary>
  Private Function ValidateAll() As String
    ' Joins the key, command and hot-key messages in that order. An empty result means the inputs
    ' are valid, and that is the only thing OKCommand tests for.
    Dim message As New System.Text.StringBuilder

    message.Append(ValidateKey())
    message.Append(ValidateCommand())
    message.Append(ValidateHotKey())

    Return message.ToString()
  End Function

  ''' <summary>
  ''' キーの入力チェック
  ''' </summary>
  Private Function ValidateKey() As String
    Dim message As New System.Text.StringBuilder

    ' Checks only that some text was entered, not that the text names a listed key.
    If cmbKey.Text = String.Empty Then
      message.AppendLine("・キーを入力します。")
    End If

    Return message.ToString()
  End Function

  ''' <summary>
  ''' コマンドの入力チェック
  ''' </summary>
  Private Function ValidateCommand() As String
    Return CommandControl.ValidateMessage()
  End Function

  ''' <summary>
  ''' ホットキーの入力チェック
  ''' </summary>
  Private Function ValidateHotKey() As String
    ' A hot key that is not set at all always passes.
    If cmbHotKey.IsHotKeyEmpty Then
      Return String.Empty
    End If

    Dim message As New System.Text.StringBuilder

    ' A non-None HotKey means an ordinary key chord. Otherwise the special-trigger fields are
    ' compared instead.
    If cmbHotKey.HotKey <> Keys.None Then
      Dim existsSetting = Me.OneTouchSettings.FirstOrDefault(Function(p) p.HotKey = cmbHotKey.HotKey AndAlso
                                                                         p.HotKeyWin = cmbHotKey.HotKeyWin)
      If existsSetting IsNot Nothing Then
        ' A match whose chord equals the edited setting's stored chord is taken to be the setting
        ' itself, left unchanged, and is not reported. Example: editing a setting saved with
        ' Ctrl+F1 and keeping Ctrl+F1 finds a match but adds no message.
        If existsSetting.HotKey <> Me.OneTouchSetting.HotKey OrElse
           existsSetting.HotKeyWin <> Me.OneTouchSetting.HotKeyWin Then
          Dim existsKeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = existsSetting.Key)
          message.AppendLine(String.Format("・{0} キーで同じホットキーが使用されています。", KeyHelper.GetKeyName(existsKeyItem, Me.KeyboardType)))
        End If
      End If
      ' Also rejects the chord used to show the keyboard, but only when that chord is set.
      If App.Settings.KeyboardSetting.HotKey <> Keys.None Then
        If cmbHotKey.HotKey = App.Settings.KeyboardSetting.HotKey AndAlso
           cmbHotKey.HotKeyWin = App.Settings.KeyboardSetting.HotKeyWin Then
          message.AppendLine("・ホットキーがワンタッチ キーボードを表示するホットキーで使用されています。")
        End If
      End If
    Else
      Dim existsSetting = Me.OneTouchSettings.FindSpecialHotKey(cmbHotKey.HotDoubleKey, cmbHotKey.HotSpot, cmbHotKey.HotMouseButton,
                                                                    cmbHotKey.HotScreenLineMouseWheel, cmbHotKey.HotScreenLineMouseButton, cmbHotKey.HotScreenLine,
                                                                    cmbHotKey.HotJoyNum, cmbHotKey.HotJoyPos, cmbHotKey.HotJoyState)
      If existsSetting IsNot Nothing Then
        ' Uses the same self-exclusion as the chord branch, applied to all nine special fields:
        ' any difference from the stored values means the match belongs to another setting.
        If existsSetting.HotDoubleKey <> Me.OneTouchSetting.HotDoubleKey OrElse
           existsSetting.HotSpot <> Me.OneTouchSetting.HotSpot OrElse
           existsSetting.HotMouseButton <> Me.OneTouchSetting.HotMouseButton OrElse
           existsSetting.HotScreenLineMouseWheel <> Me.OneTouchSetting.HotScreenLineMouseWheel OrElse
           existsSetting.HotScreenLineMouseButton <> Me.OneTouchSetting.HotScreenLineMouseButton OrElse
           existsSetting.HotScreenLine <> Me.OneTouchSetting.HotScreenLine OrElse
           existsSetting.HotJoyNum <> Me.OneTouchSetting.HotJoyNum OrElse
           existsSetting.HotJoyPos <> Me.OneTouchSetting.HotJoyPos OrElse
           existsSetting.HotJoyState <> Me.OneTouchSetting.HotJoyState Then
          Dim existsKeyItem = Me.KeyItems.FirstOrDefault(Function(p) p.Key = existsSetting.Key)
          message.AppendLine(String.Format("{0} キーで同じホットキーが使用されています。", KeyHelper.GetKeyName(existsKeyItem, Me.KeyboardType)))
        End If
      End If

      ' Reports a clash with the keyboard's own trigger only when all nine fields are equal.
      If cmbHotKey.HotDoubleKey = App.Settings.KeyboardSetting.HotDoubleKey AndAlso
         cmbHotKey.HotSpot = App.Settings.KeyboardSetting.HotSpot AndAlso
         cmbHotKey.HotMouseButton = App.Settings.KeyboardSetting.HotMouseButton AndAlso
         cmbHotKey.HotScreenLineMouseWheel = App.Settings.KeyboardSetting.HotScreenLineMouseWheel AndAlso
         cmbHotKey.HotScreenLineMouseButton = App.Settings.KeyboardSetting.HotScreenLineMouseButton AndAlso
         cmbHotKey.HotScreenLine = App.Settings.KeyboardSetting.HotScreenLine AndAlso
         cmbHotKey.HotJoyNum = App.Settings.KeyboardSetting.HotJoyNum AndAlso
         cmbHotKey.HotJoyPos = App.Settings.KeyboardSetting.HotJoyPos AndAlso
         cmbHotKey.HotJoyState = App.Settings.KeyboardSetting.HotJoyState Then
        message.AppendLine("・ホットキーがワンタッチ キーボードを表示するホットキーで使用されています。")
      End If
    End If

    Return message.ToString()
  End Function

  ''' <summary>
  ''' エラー メッセージが表示されていないときの画面の高さ
  ''' </summary>
  Private ErrorDefaultHeight As Integer = 26

  ''' <summary>
  ''' enlargeheight is how far the label's bottom, in form coordinates, reaches below lblFormLine.
  ''' Example: panel top 300, label bottom 60 and line top 340 give 20, so the form and the panel
  ''' each grow by 22 (2 pixels of margin). The form only grows here; the panel is reset to the
  ''' default height only when the label is shorter than it.
  ''' </summary>
  Private Sub EnsureVisibleErrorMessage()
    Dim enlargeheight As Integer = pnlError.Top + lblError.Bounds.Bottom - lblFormLine.Top
    Dim panelEnlargeHeight As Integer = pnlError.Height - ErrorDefaultHeight

    If enlargeheight > 0 Then
      Me.Height += enlargeheight + 2
      pnlError.Height += enlargeheight + 2
    Else
      If lblError.Height < ErrorDefaultHeight Then
        pnlError.Height = ErrorDefaultHeight
      End If
    End If
  End Sub

#End Region

#Region "イベント"

  Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
    ' Ctrl+Enter in command mode. Moving focus to the Run button first raises the current
    ' control's leave and validation events before OKCommand reads the inputs. Returning True
    ' consumes the key.
    If Me.CommandMode AndAlso keyData = (Keys.Enter Or Keys.Control) Then
      btnCommandRun.Focus()
      Me.CommandRunCommand()
      Return True
    End If
    Return MyBase.ProcessCmdKey(msg, keyData)
  End Function

  Private Sub OneTouchKeyEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' The fixed default client size also becomes the minimum size. The non-client differences are
    ' measured before any saved size is applied.
    ClientSize = New Size(440, 387)
    MinimumSize = Size

    nonClientWidthDiff = Width - ClientSize.Width
    nonClientHeightDiff = Height - ClientSize.Height

    ' A saved ClientWidth greater than 0 means bounds were stored at an earlier close. Location
    ' and size are applied first and the window state last.
    If App.Settings.OneTouchKeyEditFormSetting.ClientWidth > 0 Then
      Me.StartPosition = FormStartPosition.Manual

      Dim settings = App.Settings.OneTouchKeyEditFormSetting
      Me.Location = New Point(settings.Left, settings.Top)
      Me.ClientSize = New Size(settings.ClientWidth, settings.ClientHeight)
      Me.OutOfScreenToScreen()
      Me.WindowState = settings.WindowState
    End If

    cmbKey.KeyItems = KeyHelper.KeyOneTouchItems
    cmbKey.KeyboardType = Me.KeyboardType

    Using upblock As New UpdateBlock(cmbKey)
      Dim orders As IEnumerable(Of KeyItem)
      ' Keys are listed in romaji or kana order to match the keyboard type.
      If cmbKey.KeyboardType = KeyboardType.Romaji Then
        orders = KeyHelper.OrderRomajiKey(cmbKey.KeyItems)
      Else
        orders = KeyHelper.OrderKanaKey(cmbKey.KeyItems)
      End If

      For Each item In orders
        cmbKey.Items.Add(New ComboBoxKeyItem(cmbKey, item))
      Next
    End Using

    ' Keys.None marks a setting that has no key yet. The combo stays empty, so ValidateKey will
    ' require a key.
    If OneTouchSetting.Key <> Keys.None Then
      Dim currentItem = cmbKey.KeyItems.FirstOrDefault(Function(param) param.Key = OneTouchSetting.Key)
      cmbKey.Text = KeyHelper.GetKeyName(currentItem, Me.KeyboardType)
    End If

    ' Turns off two menu entries of the command control, picked by their captions.
    CommandControl.DisableMenu("マルチ コマンド")
    CommandControl.DisableMenu("セパレーター")

    cmbHotKey.KeyItems = KeyHelper.KeyHotItems
    cmbHotKey.KeyboardType = Me.KeyboardType
    cmbHotKey.ContextMenuStrip = New ContextMenuStrip
    cmbHotKey.HotKeyWin = OneTouchSetting.HotKeyWin
    cmbHotKey.HotKey = OneTouchSetting.HotKey
    cmbHotKey.HotDoubleKey = OneTouchSetting.HotDoubleKey
    cmbHotKey.HotSpot = OneTouchSetting.HotSpot
    cmbHotKey.HotMouseButton = OneTouchSetting.HotMouseButton
    cmbHotKey.HotScreenLineMouseWheel = OneTouchSetting.HotScreenLineMouseWheel
    cmbHotKey.HotScreenLineMouseButton = OneTouchSetting.HotScreenLineMouseButton
    cmbHotKey.HotScreenLine = OneTouchSetting.HotScreenLine
    cmbHotKey.HotJoyNum = OneTouchSetting.HotJoyNum
    cmbHotKey.HotJoyPos = OneTouchSetting.HotJoyPos
    cmbHotKey.HotJoyState = OneTouchSetting.HotJoyState
    ' The display text is refreshed once, after all hot-key fields are loaded.
    cmbHotKey.UpdateHotkeyText()

    ' エラー メッセージを空にする。
    lblError.Text = String.Empty

    If Me.CommandMode Then
      CommandControl.FocusParameterControl()
      btnOK.Left -= 92
      btnCancel.Left -= 92
      btnCommandRun.Show()
      ' Delete is disabled when the setting has no commands yet.
      If OneTouchSetting.CommandSettings.Count = 0 Then btnDelete.Enabled = False
      ' ●削除ボタン表示
      btnDelete.Show()
    End If
  End Sub

  Private Sub OneTouchKeyEditForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Only these close reasons save the bounds; for example, a close caused by Windows shutting
    ' down skips saving.
    Select Case e.CloseReason
      Case CloseReason.None, CloseReason.UserClosing, CloseReason.ApplicationExitCall, _
           CloseReason.FormOwnerClosing
        ' The main form is shown again only when the user closed this form and the main form still
        ' exists.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not App.MainForm.IsDisposed Then App.MainForm.Show()

        Dim settings = App.Settings.OneTouchKeyEditFormSetting
        If Me.WindowState = FormWindowState.Normal Then
          settings.Left = Me.Left
          settings.Top = Me.Top
          settings.ClientWidth = Me.ClientSize.Width
          settings.ClientHeight = Me.ClientSize.Height
          settings.WindowState = Me.WindowState
        Else
          ' When the form is maximized or minimized, RestoreBounds holds the normal bounds.
          ' Example: a restore width of 456 minus a nonClientWidthDiff of 16 saves a ClientWidth
          ' of 440. Minimized is saved as Normal, so the next open does not start minimized.
          settings.Left = Me.RestoreBounds.Left
          settings.Top = Me.RestoreBounds.Top
          settings.ClientWidth = Me.RestoreBounds.Width - nonClientWidthDiff
          settings.ClientHeight = Me.RestoreBounds.Height - nonClientHeightDiff
          settings.WindowState = If(Me.WindowState = FormWindowState.Minimized, FormWindowState.Normal, Me.WindowState)
        End If
        App.Settings.Save()
    End Select
  End Sub

  Private Sub cmbKey_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbKey.DrawItem
    If e.Index = -1 Then
      Exit Sub
    End If

    Dim combo = DirectCast(sender, ComboBox)
    Dim comboItem = TryCast(combo.Items(e.Index), ComboBoxKeyItem)
    If comboItem Is Nothing Then
      Exit Sub
    End If

    Using brush As New SolidBrush(combo.BackColor)
      e.Graphics.FillRectangle(brush, e.Bounds)

      ' 描画
      ' 選択されている場合
      If (e.State And DrawItemState.Selected) <> 0 Then
        ' 選択されているアイテムの背景を描画する
        Dim rect As New Rectangle(e.Bounds.X, e.Bounds.Y, combo.Width, combo.GetItemHeight(e.Index))
        Using br As New SolidBrush(SystemColors.Highlight)
          e.Graphics.FillRectangle(br, rect)
        End Using
        ' フォーカスを示す四角を描画する
        e.DrawFocusRectangle()
      End If
      ' The text is inset 2 pixels from the left and 1 pixel from the top of the item bounds.
      Dim textArea As New Rectangle(e.Bounds.X + 2, e.Bounds.Y + 1, e.Bounds.Width - 2, e.Bounds.Height - 1)
      Dim textColor As Color
      If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
        textColor = SystemColors.HighlightText
      Else
        ' Keys already taken by another setting are drawn in gray text but can still be chosen;
        ' OKCommand asks before taking them. The edited setting's own key is drawn in normal text.
        Dim existsSetting = Me.OneTouchSettings.FirstOrDefault(Function(p) p.Key = comboItem.Source.Key)
        If existsSetting IsNot Nothing AndAlso existsSetting.Key <> Me.OneTouchSetting.Key Then
          textColor = SystemColors.GrayText
        Else
          textColor = SystemColors.WindowText
        End If
      End If
      TextRenderer.DrawText(e.Graphics, comboItem.ToString(), e.Font, textArea, textColor, TextFormatFlags.EndEllipsis)
    End Using
  End Sub

#End Region

  Private Sub btnHotKeyClear_Click(sender As Object, e As System.EventArgs) Handles btnHotKeyClear.Click
    ' Clears both the stored trigger fields and the displayed text.
    cmbHotKey.ClearHotKey()
    cmbHotKey.Text = String.Empty
  End Sub

  Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
    Dim result = OKCommand()
    If Not result Then Exit Sub
    ' Outside command mode, setting DialogResult in OKCommand is what ends the ShowDialog call. In
    ' command mode the form closes itself.
    If Me.CommandMode Then Me.Close()
  End Sub

  Private Function OKCommand() As Boolean
    ' 入力チェック
    Dim message = ValidateAll()
    ' On failure the messages are shown, the form grows to fit them, and the setting is left
    ' unchanged.
    If message <> String.Empty Then
      lblError.Text = message
      EnsureVisibleErrorMessage()
      Return False
    Else
      lblError.Text = String.Empty
    End If

    ' 値のチェック
    Dim comboItem = DirectCast(cmbKey.SelectedItem, ComboBoxKeyItem)

    If cmbKey.SelectedItem IsNot Nothing Then
      Dim existsSetting = OneTouchSettings.FirstOrDefault(Function(p) p.Key = comboItem.Source.Key)

      If existsSetting IsNot Nothing AndAlso existsSetting.Key <> Me.OneTouchSetting.Key Then
        ' Builds the key name and " キーは既に登録されています。", then a line break, then the key name again
        ' and " キーに上書きしますか？". Confirming changes only this setting's key, not the other setting
        ' that uses the same key.
        Dim confirmText = String.Format("{1}{2}{0}{1} {3}", vbCrLf, _
                                                     KeyHelper.GetKeyName(comboItem.Source, Me.KeyboardType), _
                                                     " キーは既に登録されています。", _
                                                     " キーに上書きしますか？")
        If MessageBox.Show(confirmText, Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = _
           System.Windows.Forms.DialogResult.Cancel Then
          Return False
        End If
      End If
    End If

    ' From here on the edited setting is changed in place, so Cancel after this point cannot undo
    ' these changes.
    Me.OneTouchSetting.Key = comboItem.Source.Key

    ' コマンドの更新
    Me.OneTouchSetting.CommandSettings.Clear()
    ' The setting's list is cleared and CommandControl.UpdateCommand is called before the
    ' control's list is copied back. Because the setter appended these same items to the control,
    ' skipping the clear would leave every command in the setting twice.
    CommandControl.UpdateCommand()
    Me.OneTouchSetting.CommandSettings.AddRange(CommandControl.CommandSettings.ToArray())

    ' ホットキーの更新
    Me.OneTouchSetting.HotKey = Me.cmbHotKey.HotKey
    Me.OneTouchSetting.HotKeyWin = Me.cmbHotKey.HotKeyWin
    Me.OneTouchSetting.HotDoubleKey = Me.cmbHotKey.HotDoubleKey
    Me.OneTouchSetting.HotSpot = Me.cmbHotKey.HotSpot
    Me.OneTouchSetting.HotMouseButton = Me.cmbHotKey.HotMouseButton
    Me.OneTouchSetting.HotScreenLineMouseWheel = Me.cmbHotKey.HotScreenLineMouseWheel
    Me.OneTouchSetting.HotScreenLineMouseButton = Me.cmbHotKey.HotScreenLineMouseButton
    Me.OneTouchSetting.HotScreenLine = Me.cmbHotKey.HotScreenLine
    Me.OneTouchSetting.HotJoyNum = Me.cmbHotKey.HotJoyNum
    Me.OneTouchSetting.HotJoyPos = Me.cmbHotKey.HotJoyPos
    Me.OneTouchSetting.HotJoyState = Me.cmbHotKey.HotJoyState

    ' OK is returned only after every field has been written back.
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Return True
  End Function

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    If Me.CommandMode Then Me.Close()
  End Sub

  Private Sub btnCommandRun_Click(sender As Object, e As EventArgs) Handles btnCommandRun.Click
    CommandRunCommand()
  End Sub

  Private Sub CommandRunCommand()
    Dim result = OKCommand()
    If Not result Then Exit Sub
    ' CommandRun is set only after a successful save, then the form closes.
    Me.CommandRun = True
    Me.Close()
  End Sub

  Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
    Me._IsDelete = True
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  ''' <summary>
  ''' Registered in the constructor with AddHandler, not with Handles. It disposes the list-view
  ''' font if one was created.
  ''' </summary>
  Private Sub OneTouchKeyEditForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
    ' 描画用フォントを開放する
    If Me.listViewFont IsNot Nothing Then Me.listViewFont.Dispose()
  End Sub

End Class
