' Opens the one-touch key edit form in add or edit mode and, when the form closes, merges the
' result into the shared OneTouchSettings list. While any edit form is open, a new request only
' brings that form forward. Edit mode hands the form a copy and unregisters the key's global
' hotkey. On close, the handler either re-registers the hotkey or posts UpdateOneTouchSetting to
' the main form. That method decides by key lookups whether to add, edit, overwrite or delete
' entries, keeps hotkey registration in step, refreshes the visible keyboard and setting forms,
' saves settings, and can run the command.
Imports Ralletor.Windows.Forms

Public Class OneTouchEditHelper
    ''' <summary>
    ''' Dropped-file data for the edit in progress. A request that opens a form overwrites it, and
    ''' UpdateOneTouchSetting passes it to CommandExecuter when the command is run.
    ''' </summary>
    Private fileDropBase64 As String

    Public Property KeyItems As List(Of KeyItem)

    Public Property KeyboardType As KeyboardType

    Public Property OneTouchSettings As List(Of OneTouchSetting)

    Public Sub ShowOneTouchSettingForm(ByVal key As Keys, ByVal oneTouch As OneTouchSetting, ByVal ownerForm As Form)
        ' String.Empty stands for "no dropped file" on the plain overload.
        ShowOneTouchSettingForm(key, oneTouch, ownerForm, String.Empty)
    End Sub
    Public Sub ShowOneTouchSettingForm(ByVal key As Keys, ByVal oneTouch As OneTouchSetting, ByVal ownerForm As Form, ByVal fileDropBase64 As String)
        ' The loop returns on its first item, so an open edit form is brought forward and the new
        ' request, with its key and file data, is dropped.
        For Each editForm As OneTouchKeyEditForm In My.Application.OpenForms.OfType(Of OneTouchKeyEditForm)()
            editForm.BringToFrontTopForm()
            editForm.ActiveTopForm()
            Return
        Next
        Me.fileDropBase64 = fileDropBase64
        ' A null setting selects add mode for the given key.
        If oneTouch Is Nothing Then
            ShowAddOneTouchKeyForm(key, ownerForm)
            Return
        End If
        ShowEditOneTouchKeyForm(oneTouch, ownerForm)
    End Sub

    ''' <summary>
    ''' The new entry starts with the requested key and an empty command list. EditKey None tells
    ''' UpdateOneTouchSetting there is no previous entry, since a lookup by None finds nothing
    ''' unless a stored setting has key None.
    ''' </summary>
    Private Sub ShowAddOneTouchKeyForm(ByVal key As Keys, ByVal ownerForm As Form)
        Dim newOneTouch As New OneTouchSetting()
        newOneTouch.Key = key
        newOneTouch.CommandSettings = New List(Of CommandSetting)()
        Dim editForm As New OneTouchKeyEditForm()
        editForm.Text = "ワンタッチキーの追加"
        editForm.KeyItems = Me.KeyItems
        editForm.KeyboardType = Me.KeyboardType
        editForm.OneTouchSetting = newOneTouch
        editForm.OneTouchSettings = Me.OneTouchSettings
        editForm.CommandMode = True
        ' The form is made topmost only when it has an owner form.
        editForm.TopMost = ownerForm IsNot Nothing
        editForm.EditKey = Keys.None
        If ownerForm IsNot Nothing Then
            ownerForm.AddOwnedForm(editForm)
        End If
        AddHandler editForm.FormClosing, AddressOf OneTouchKeyEditForm_Closing
        editForm.Show()
        editForm.Activate()
        newOneTouch.Key = Keys.None
    End Sub

    ''' <summary>
    ''' The form receives oneTouch.Copy() instead of the stored entry, so the list changes only
    ''' through the merge. EditKey keeps the original key so the merge can find the entry even if
    ''' the key is changed in the form.
    ''' </summary>
    Private Sub ShowEditOneTouchKeyForm(ByVal oneTouch As OneTouchSetting, ByVal ownerForm As Form)

        Dim editForm As New OneTouchKeyEditForm()
        editForm.Text = "ワンタッチキーの編集"
        editForm.KeyItems = Me.KeyItems
        editForm.KeyboardType = Me.KeyboardType
        editForm.OneTouchSetting = oneTouch.Copy()
        editForm.OneTouchSettings = Me.OneTouchSettings
        editForm.CommandMode = True
        editForm.TopMost = ownerForm IsNot Nothing
        editForm.EditKey = oneTouch.Key
        ' The stored hotkey stays unregistered while the form is open. It is registered again
        ' either by the close handler when the edit is not confirmed, or by the merge.
        If oneTouch.HotKey <> Keys.None Then
            Dim registeredHotKey As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
            If registeredHotKey IsNot Nothing Then
                App.HotkeyManager.Unregister(registeredHotKey)
            End If
        End If
        If ownerForm IsNot Nothing Then
            ownerForm.AddOwnedForm(editForm)
        End If
        AddHandler editForm.FormClosing, AddressOf OneTouchKeyEditForm_Closing
        editForm.Show()
        editForm.Activate()
    End Sub
    ''' <summary>
    ''' Detaches itself first so this form cannot trigger it twice. Only user-initiated closes are
    ''' acted on; other close reasons leave settings and hotkeys untouched.
    ''' </summary>
    Private Sub OneTouchKeyEditForm_Closing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        Dim editForm As OneTouchKeyEditForm = DirectCast(sender, OneTouchKeyEditForm)
        RemoveHandler editForm.FormClosing, AddressOf OneTouchKeyEditForm_Closing
        Select Case e.CloseReason
            Case CloseReason.UserClosing
                ' Ignore means there is nothing to merge and no hotkey to restore.
                If editForm.DialogResult = DialogResult.Ignore Then
                    Return
                End If
                If Not editForm.DialogResult = DialogResult.OK Then
                    ' The lookup uses the form's current key, which matches the original entry in
                    ' edit mode unless the key was changed in the form.
                    Dim settings As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault(Function(p) p.Key = editForm.OneTouchSetting.Key)
                    If settings IsNot Nothing Then
                        If editForm.OneTouchSetting.HotKey <> Keys.None Then
                            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, editForm.OneTouchSetting.HotKey, editForm.OneTouchSetting.HotKeyWin))
                        End If
                        Return
                    End If
                Else
                    ' BeginInvoke queues the merge on the main form's thread, so it runs after
                    ' this FormClosing handler returns rather than inside it.
                    App.MainForm.BeginInvoke(New Action(Of OneTouchSetting, Keys, Boolean, Boolean)(AddressOf UpdateOneTouchSetting), editForm.OneTouchSetting, editForm.EditKey, editForm.CommandRun, editForm.IsDelete)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Two lookups choose the merge: prevOneTouch is the entry under the key the edit started from,
    ''' and mergeKeyOneTouch is any entry already under the edited key. If neither exists, the edit
    ''' is added. If only the edited key's entry exists, it is overwritten. If only the previous one
    ''' exists, it is edited in place. If both exist under the same key, it is edited, or deleted
    ''' when isDelete is set. If both exist under different keys, the previous entry is removed and
    ''' the other is overwritten; for example, renaming A to an existing B removes A and gives B the
    ''' edit.
    ''' </summary>
    Public Sub UpdateOneTouchSetting(ByVal editOneTouch As OneTouchSetting, ByVal prevKey As Keys, ByVal run As Boolean, ByVal isDelete As Boolean)
        Dim mergeOneTouch As OneTouchSetting = Nothing
        Dim prevOneTouch As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault(Function(p) p.Key = prevKey)
        Dim mergeKeyOneTouch As OneTouchSetting = Me.OneTouchSettings.FirstOrDefault(Function(p) p.Key = editOneTouch.Key)
        If prevOneTouch Is Nothing AndAlso mergeKeyOneTouch Is Nothing Then
            AddOneTouchSetting(editOneTouch)
            mergeOneTouch = editOneTouch
        ElseIf prevOneTouch Is Nothing AndAlso mergeKeyOneTouch IsNot Nothing Then
            OverwriteOneTouchSetting(mergeKeyOneTouch, editOneTouch)
            mergeOneTouch = mergeKeyOneTouch
        ElseIf prevOneTouch IsNot Nothing AndAlso mergeKeyOneTouch Is Nothing Then
            EditOneTouchSetting(prevOneTouch, editOneTouch)
            mergeOneTouch = prevOneTouch
        ElseIf prevKey = editOneTouch.Key AndAlso Not isDelete Then
            EditOneTouchSetting(mergeKeyOneTouch, editOneTouch)
            mergeOneTouch = mergeKeyOneTouch
        ElseIf prevKey = editOneTouch.Key AndAlso isDelete Then
            DeleteOneTouchSetting(prevOneTouch)
            mergeOneTouch = prevOneTouch
        Else
            DeleteOneTouchSetting(prevOneTouch)
            ' PublicEditOneTouchSetting below receives only the merged entry, so the visible
            ' setting form is told to drop the removed key here.
            If OneTouchSettingForm.GetInstance().Visible Then
                OneTouchSettingForm.GetInstance().PublicDeleteOneTouchSetting(prevOneTouch.Key)
            End If
            OverwriteOneTouchSetting(mergeKeyOneTouch, editOneTouch)
            mergeOneTouch = mergeKeyOneTouch
        End If

        Dim keyboard As KeyboardForm = KeyboardForm.GetInstance()
        If keyboard.Visible Then
            ' The keyboard also receives prevKey and isDelete along with the merged entry.
            keyboard.UpdateKeySet(prevKey, mergeOneTouch, isDelete)
        End If
        Dim settingForm As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
        If settingForm.Visible Then
            settingForm.PublicEditOneTouchSetting(mergeOneTouch, isDelete)
        End If
        ' Writes the list back into the settings object before saving, so the saved file reflects
        ' this merge.
        App.Settings.KeyboardSetting.OneTouchSettings = Me.OneTouchSettings
        App.Settings.Save()
        If run Then
            ' Runs the edited setting at the mouse position with the dropped-file data kept from
            ' the request.
            CommandExecuter.ExecuteCommand(editOneTouch, Control.MousePosition, fileDropBase64)
        End If
    End Sub

    Private Sub AddOneTouchSetting(ByVal oneTouch As OneTouchSetting)
        Me.OneTouchSettings.Add(oneTouch)
        ' A hotkey is registered only when one is set; Keys.None means the entry has none.
        If oneTouch.HotKey <> Keys.None Then
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If
    End Sub

    ''' <summary>
    ''' Copies the edit's commands, every trigger field and the key onto the stored entry, so views
    ''' holding this entry see the change. Its old hotkey was already unregistered when the edit
    ''' form opened, so only the new one is registered here.
    ''' </summary>
    Private Sub EditOneTouchSetting(ByVal oneTouch As OneTouchSetting, ByVal editOneTouch As OneTouchSetting)
        oneTouch.CommandSettings = editOneTouch.CommandSettings
        oneTouch.HotKey = editOneTouch.HotKey
        oneTouch.HotKeyWin = editOneTouch.HotKeyWin
        oneTouch.HotDoubleKey = editOneTouch.HotDoubleKey
        oneTouch.HotSpot = editOneTouch.HotSpot
        oneTouch.HotMouseButton = editOneTouch.HotMouseButton
        oneTouch.HotScreenLineMouseWheel = editOneTouch.HotScreenLineMouseWheel
        oneTouch.HotScreenLineMouseButton = editOneTouch.HotScreenLineMouseButton
        oneTouch.HotScreenLine = editOneTouch.HotScreenLine
        oneTouch.HotJoyNum = editOneTouch.HotJoyNum
        oneTouch.HotJoyPos = editOneTouch.HotJoyPos
        oneTouch.HotJoyState = editOneTouch.HotJoyState
        oneTouch.Key = editOneTouch.Key
        If oneTouch.HotKey <> Keys.None Then
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If
    End Sub

    ''' <summary>
    ''' The hotkey is unregistered before removal, and only when the manager still holds it, so the
    ''' global hotkey does not outlive the entry.
    ''' </summary>
    Private Sub DeleteOneTouchSetting(ByVal oneTouch As OneTouchSetting)
        If oneTouch.HotKey <> Keys.None Then
            Dim registeredHotKey As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
            If registeredHotKey IsNot Nothing Then
                App.HotkeyManager.Unregister(registeredHotKey)
            End If
        End If
        Me.OneTouchSettings.Remove(oneTouch)
    End Sub
    ''' <summary>
    ''' The overwritten entry is not the one opened for editing, so its own hotkey is still
    ''' registered; it is unregistered before the trigger fields are replaced, and the new hotkey is
    ''' registered afterwards.
    ''' </summary>
    Private Sub OverwriteOneTouchSetting(ByVal oneTouch As OneTouchSetting, ByVal overwriteOneTouch As OneTouchSetting)
        oneTouch.Key = overwriteOneTouch.Key
        If oneTouch.HotKey <> Keys.None Then
            Dim registeredHotKey As HotKey = App.HotkeyManager.GetHotKeyByKeys(oneTouch.HotKey, oneTouch.HotKeyWin)
            App.HotkeyManager.Unregister(registeredHotKey)
        End If
        oneTouch.HotKey = overwriteOneTouch.HotKey
        oneTouch.HotKeyWin = overwriteOneTouch.HotKeyWin
        oneTouch.HotDoubleKey = overwriteOneTouch.HotDoubleKey
        oneTouch.HotSpot = overwriteOneTouch.HotSpot
        oneTouch.HotMouseButton = overwriteOneTouch.HotMouseButton
        oneTouch.HotScreenLineMouseWheel = overwriteOneTouch.HotScreenLineMouseWheel
        oneTouch.HotScreenLineMouseButton = overwriteOneTouch.HotScreenLineMouseButton
        oneTouch.HotScreenLine = overwriteOneTouch.HotScreenLine
        oneTouch.HotJoyNum = overwriteOneTouch.HotJoyNum
        oneTouch.HotJoyPos = overwriteOneTouch.HotJoyPos
        oneTouch.HotJoyState = overwriteOneTouch.HotJoyState
        If oneTouch.HotKey <> Keys.None Then
            App.HotkeyManager.Register(New HotKey(App.HotkeyHandle, oneTouch.HotKey, oneTouch.HotKeyWin))
        End If
        oneTouch.CommandSettings = overwriteOneTouch.CommandSettings
    End Sub
End Class
