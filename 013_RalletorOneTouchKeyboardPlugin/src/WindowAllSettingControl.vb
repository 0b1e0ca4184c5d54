' Edits the monitor setting used by the all-window commands, keeping the combo box text under
' WindowAllSettingKey.Screen in Parameter.
Imports System.Windows.Forms

''' <summary>
''' 全てのウィンドウを対象とするコマンドの設定コントロール。
''' </summary>
Public Class WindowAllSettingControl : Inherits CommandParameterControl


    ' パラメータ更新
    Public Overrides Sub UpdateParameter()
        ' Index 0 removes the key instead of storing text, so Execute in those commands falls back
        ' to its all-monitors literal. Selecting index 2, for example, stores that entry's text.
        If cmbScreen.SelectedIndex = 0 Then
            Me.Parameter.Remove(WindowAllSettingKey.Screen)
        Else
            Me.Parameter(WindowAllSettingKey.Screen) = cmbScreen.Text
        End If
    End Sub


    ' エラーメッセージ
    Public Overrides Function ValidateMessage() As String
        Return MyBase.ValidateMessage()
    End Function


    ''' <summary>
    ''' A missing key selects index 0, which mirrors UpdateParameter removing the key for that
    ''' index, so the setting round-trips.
    ''' </summary>
    Private Sub WindowAllSettingControl_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        If Me.Parameter.ContainsKey(WindowAllSettingKey.Screen) Then
            cmbScreen.Text = Me.Parameter(WindowAllSettingKey.Screen)
        Else
            cmbScreen.SelectedIndex = 0
        End If
    End Sub

End Class
