''' <summary>属性変更の状態オブジェクト</summary>
''' <remarks>パフォーマンスのため構造体</remarks>
Public Structure AttributeChangeState

    ''' <summary>コンストラクタ</summary>
    Public Sub New(ByVal changeCount As Integer, ByVal allCount As Integer)
        ' Me is required because the parameters share the field names, and Visual Basic ignores
        ' case; without it the parameter would assign itself.
        Me.ChangeCount = changeCount
        Me.AllCount = allCount
    End Sub

    ''' <summary>変更が完了しているファイル数</summary>
    Public ChangeCount As Integer

    ''' <summary>変更を行うすべてのファイル数</summary>
    Public AllCount As Integer
End Structure
