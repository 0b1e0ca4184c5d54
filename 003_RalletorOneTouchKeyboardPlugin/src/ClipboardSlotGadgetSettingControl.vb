''' <summary>
''' Edits a clipboard slot gadget's settings. On load, it lists the ten ClipboardResident slots with
''' their text and ticks each one from its stored flag, or ticks it if no flag is stored. It also
''' sets the line count from its stored value, or to 2 if none is stored. UpdateParameter writes the
''' ticks and the line count back into Setting as strings, and validation accepts every input.
''' </summary>
Public Class ClipboardSlotGadgetSettingControl
    Inherits GadgetSettingControl

    ''' <summary>
    ''' パラメータを更新します。
    ''' </summary>
    Public Overrides Sub UpdateParameter()
        For i As Integer = 0 To 9
            ' Keys are ShowSlot followed by the index (for example ShowSlot3) and hold "True" or
            ' "False", so Boolean.Parse can read them back on load.
            Me.Setting.Item(ClipboardSlotGadgetSettingKey.ShowSlot & i) = Me.chlShowSlot.GetItemChecked(i).ToString()
        Next
        ' Copying Value into Text means the saved string is the control's numeric value, not
        ' unvalidated typed text.
        Me.nudShowLine.Text = Me.nudShowLine.Value.ToString()
        Me.Setting.Item(ClipboardSlotGadgetSettingKey.ShowLines) = Me.nudShowLine.Text
    End Sub

    ''' <summary>
    ''' パラメータを検証し、エラーメッセージを返します。ただし、エラーがない場合には空文字を返します。
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

    Private Sub ClipboardSlotGadgetSettingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Clearing first keeps exactly ten items, so list index i always matches slot i.
        Me.chlShowSlot.Items.Clear()

        For i As Integer = 0 To 9
            Me.chlShowSlot.Items.Add("クリップボード スロット" & i.ToString() & " (" & ClipboardResident.Instance.SlotItems(i).CreateText() & ")")

            If (Me.Setting.ContainsKey(ClipboardSlotGadgetSettingKey.ShowSlot & i)) Then
                Me.chlShowSlot.SetItemChecked(i, Boolean.Parse(Me.Setting.Item(ClipboardSlotGadgetSettingKey.ShowSlot & i)))
            Else
                Me.chlShowSlot.SetItemChecked(i, True)
            End If
        Next

        If (Me.Setting.ContainsKey(ClipboardSlotGadgetSettingKey.ShowLines)) Then
            ' Integer.Parse throws on non-numeric text, and the control throws if the number is
            ' outside its Minimum to Maximum range.
            Me.nudShowLine.Value = Integer.Parse(Me.Setting.Item(ClipboardSlotGadgetSettingKey.ShowLines))
        Else
            Me.nudShowLine.Value = 2
        End If
    End Sub

    ''' <summary>
    ''' These buttons only change the ticks; nothing is saved until UpdateParameter runs.
    ''' </summary>
    Private Sub btnAllCheckSlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckSlot.Click
        For i As Integer = 0 To 9
            Me.chlShowSlot.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnAllCheckoutSlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckoutSlot.Click
        For i As Integer = 0 To 9
            Me.chlShowSlot.SetItemChecked(i, False)
        Next
    End Sub

End Class
