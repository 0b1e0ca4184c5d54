' Edits the window-list gadget's settings: six per-screen check boxes and a maximum item count. On
' load, values are read from the Setting dictionary, defaulting to all screens checked and 10
' items. UpdateParameter writes them back as strings under keys built from
' WindowListGadgetSettingKey, and the two buttons check or clear every screen at once.
Imports Ralletor.OneTouchKeyboard

Public Class WindowListGadgetSettingControl
    Inherits Ralletor.OneTouchKeyboard.Plugin.GadgetSettingControl

#Region " 実装メソッド "

    Public Overrides Sub UpdateParameter()
        For i As Integer = 0 To 5
            ' For i = 3 the key is "ShowScreen3"; Boolean.ToString stores "True" or "False", which
            ' Boolean.Parse in Load reads back.
            Setting(WindowListGadgetSettingKey.ShowScreen & CStr(i)) = chlShowScreen.GetItemChecked(i).ToString
        Next

        ' The stored text is taken from Value, so the saved count is the control's numeric value.
        nudShowCount.Text = nudShowCount.Value.ToString
        Setting(WindowListGadgetSettingKey.ShowItemCount) = nudShowCount.Text
    End Sub

    ''' <summary>
    ''' Always empty, so no input is ever rejected.
    ''' </summary>
    Public Overrides Function ValidateMessage() As String
        Return String.Empty
    End Function

#End Region

#Region " イベント "

    Private Sub WindowListGadgetSettingControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' スクリーンごとのチェック情報が設定に存在する場合、復元する
        For i As Integer = 0 To 5
            ' A missing key means the screen is checked; a stored value that is not a Boolean
            ' string makes Boolean.Parse throw.
            If Setting.ContainsKey(WindowListGadgetSettingKey.ShowScreen & CStr(i)) Then
                chlShowScreen.SetItemChecked(i, Boolean.Parse(Setting(WindowListGadgetSettingKey.ShowScreen & CStr(i))))
            Else
                chlShowScreen.SetItemChecked(i, True)
            End If
        Next

        ' 最大表示件数を復元する
        If Setting.ContainsKey(WindowListGadgetSettingKey.ShowItemCount) Then
            ' Non-numeric text throws in Integer.Parse, and a number outside the control's
            ' Minimum–Maximum range throws when assigned to Value.
            nudShowCount.Value = Integer.Parse(Setting(WindowListGadgetSettingKey.ShowItemCount))
        Else
            nudShowCount.Value = 10
        End If
    End Sub

    Private Sub btnAllCheckScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckScreen.Click
        For i As Integer = 0 To 5
            chlShowScreen.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub btnAllCheckoutScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAllCheckoutScreen.Click
        For i As Integer = 0 To 5
            chlShowScreen.SetItemChecked(i, False)
        Next
    End Sub
#End Region

End Class


''' <summary>
''' Holds only the setting key names; the private constructor prevents instances.
''' </summary>
Public NotInheritable Class WindowListGadgetSettingKey

    Private Sub New()
        'nop; インスタンスは作らない
    End Sub

    Public Shared ReadOnly ShowScreen As String = "ShowScreen"
    Public Shared ReadOnly ShowItemCount As String = "ShowItemCount"
End Class
