Option Strict On

Partial Public Class KeyboardAutoInputParameterControl
    Inherits CommandParameterControl

    Public Overrides Sub UpdateParameter()
        If Me.chkLastEnter.Checked Then
            ' Load only checks whether this key exists, so the stored text is never read back.
            Me.Parameter(KeyboardAutoInputParameterKey.LastEnter) = "Enter 入力"
        Else
            Me.Parameter.Remove(KeyboardAutoInputParameterKey.LastEnter)
        End If
        If Me.txtName.Text = String.Empty Then
            Me.Parameter.Remove(KeyboardAutoInputParameterKey.Name)
        Else
            Me.Parameter(KeyboardAutoInputParameterKey.Name) = Me.txtName.Text
        End If
        For i As Integer = 1 To 5
            ' Controls are found by their designer names txtItem1..txtItem5 and
            ' chkPassword1..chkPassword5, so they must stay direct children of this control
            ' under those names. A renamed or moved control makes the cast yield Nothing and
            ' fails on first use.
            Dim txtItem As TextBox = DirectCast(Me.Controls("txtItem" & i.ToString()), TextBox)
            Dim chkPassword As CheckBox = DirectCast(Me.Controls("chkPassword" & i.ToString()), CheckBox)
            ' An emptied entry drops all three of its keys, so no stale value or hidden flag
            ' is left behind.
            If txtItem.Text = String.Empty Then
                Parameter.Remove(KeyboardAutoInputParameterKey.Item(i))
                Parameter.Remove(KeyboardAutoInputParameterKey.DumyItem(i))
                Parameter.Remove(KeyboardAutoInputParameterKey.Password(i))
            ElseIf chkPassword.Checked Then
                ' Item holds encrypted text only while the Password key is present. Load
                ' decrypts based on that key, so the two must change together.
                Parameter(KeyboardAutoInputParameterKey.Item(i)) = Ralletor.OneTouchKeyboard.Plugin.CommandHelper.EncryptText(txtItem.Text)
                ' The display copy gets a fixed mask, so a hidden entry is never stored as
                ' plain text.
                Parameter(KeyboardAutoInputParameterKey.DumyItem(i)) = "●●●●"
                Parameter(KeyboardAutoInputParameterKey.Password(i)) = Boolean.TrueString
            Else
                Parameter(KeyboardAutoInputParameterKey.Item(i)) = txtItem.Text
                Parameter(KeyboardAutoInputParameterKey.DumyItem(i)) = txtItem.Text
                Parameter.Remove(KeyboardAutoInputParameterKey.Password(i))
            End If
        Next
    End Sub

    Public Overrides Function ValidateMessage() As String
        Dim msg As New System.Text.StringBuilder
        ' Only empty text counts as missing, so an entry of spaces passes.
        If Me.txtItem1.Text = String.Empty AndAlso Me.txtItem2.Text = String.Empty AndAlso Me.txtItem3.Text = String.Empty AndAlso Me.txtItem4.Text = String.Empty AndAlso Me.txtItem5.Text = String.Empty Then
            msg.Append("一つ以上の項目に入力します。")
        End If

        Return msg.ToString()
    End Function

    Private Sub UpdateItemValue(ByVal index As Integer)
        Dim txtItem As TextBox = DirectCast(Me.Controls("txtItem" & index.ToString()), TextBox)
        Dim chkPassword As CheckBox = DirectCast(Me.Controls("chkPassword" & index.ToString()), CheckBox)
        txtItem.UseSystemPasswordChar = chkPassword.Checked
    End Sub

    Private Sub KeyboardAutoInputParameterControl_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' An empty parameter set means a new command. Enter is then on by default.
        If Me.Parameter.Count = 0 Then
            Me.chkLastEnter.Checked = True
        ElseIf Me.Parameter.ContainsKey(KeyboardAutoInputParameterKey.LastEnter) Then
            Me.chkLastEnter.Checked = True
        End If
        If Me.Parameter.ContainsKey(KeyboardAutoInputParameterKey.Name) Then
            Me.txtName.Text = Me.Parameter(KeyboardAutoInputParameterKey.Name)
        End If
        Me.txtName.Focus()
        For i As Integer = 1 To 5
            Dim txtItem As TextBox = DirectCast(Me.Controls("txtItem" & i.ToString()), TextBox)
            Dim chkPassword As CheckBox = DirectCast(Me.Controls("chkPassword" & i.ToString()), CheckBox)
            ' The box is set before the value is read because it decides whether to decrypt.
            If Me.Parameter.ContainsKey(KeyboardAutoInputParameterKey.Password(i)) Then
                chkPassword.Checked = True
            End If
            If Me.Parameter.ContainsKey(KeyboardAutoInputParameterKey.Item(i)) Then
                If chkPassword.Checked Then
                    txtItem.Text = Ralletor.OneTouchKeyboard.Plugin.CommandHelper.DecryptText(Me.Parameter(KeyboardAutoInputParameterKey.Item(i)))
                Else
                    txtItem.Text = Me.Parameter(KeyboardAutoInputParameterKey.Item(i))
                End If
            End If
        Next
        ' Checking this box fires its CheckedChanged handler, which masks entry 2.
        If Me.Parameter.Count = 0 Then
            Me.chkPassword2.Checked = True
        End If
    End Sub

    Private Sub chkPassword1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPassword1.CheckedChanged
        Me.UpdateItemValue(1)
    End Sub

    Private Sub chkPassword2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPassword2.CheckedChanged
        Me.UpdateItemValue(2)
    End Sub

    Private Sub chkPassword3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPassword3.CheckedChanged
        Me.UpdateItemValue(3)
    End Sub

    Private Sub chkPassword4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPassword4.CheckedChanged
        Me.UpdateItemValue(4)
    End Sub

    Private Sub chkPassword5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPassword5.CheckedChanged
        Me.UpdateItemValue(5)
    End Sub
End Class
