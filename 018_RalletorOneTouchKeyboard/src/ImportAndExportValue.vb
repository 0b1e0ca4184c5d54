''' <summary>
''' 設定ファイル (.otk) に保存する設定。書き出さなかった設定は Nothing です。
''' </summary>
<Serializable()> _
Public Class ImportAndExportValue

    Public Property OneTouchSettings As List(Of OneTouchSetting)

    Public Property ResidentSettings As List(Of ResidentSetting)

    Public Property OneTouchBarSettings As List(Of OneTouchBarSetting)

End Class
