''' <summary>
''' ワンタッチ入力設定の一覧の列
''' </summary>
Public Enum OneTouchColumn
    ''' <summary>キー</summary>
    Key = 0
    ''' <summary>コマンド</summary>
    Command
    ''' <summary>ホットキー</summary>
    HotKey
End Enum
