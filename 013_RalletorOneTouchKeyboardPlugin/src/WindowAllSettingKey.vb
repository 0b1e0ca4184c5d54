''' <summary>
''' 全ウィンドウに関する設定関連コマンドライン コードを定義します。
''' </summary>
Public NotInheritable Class WindowAllSettingKey

    ''' <summary>対象モニター</summary>
    Public Shared ReadOnly Screen As String = "0_Screen"

    ' NotInheritable かつ 必要なぶんのフィールドを Shared で宣言して対応
    Private Sub New()
    End Sub

End Class
