''' <summary>
''' テーマ ファイル (.otktheme) に保存するテーマの設定。
''' </summary>
Public Class ThemeValue

    Public Sub New(ByVal setting As Dictionary(Of String, String))
        Me.Setting = setting
    End Sub

    ''' <summary>
    ''' テーマの設定 (OneTouchBarSettingKey または OneTouchResidentSettingKey をキーとする値)
    ''' </summary>
    Public Property Setting As Dictionary(Of String, String)

End Class
