''' <summary>
''' Holds shared read-only string keys naming the move source, destination and overwrite parameters;
''' the private constructor blocks creating instances.
''' </summary>
Public NotInheritable Class FileToFolderParameterKey
    Public Shared ReadOnly MoveFrom As String = "0_MoveFromHidden" '移動するファイルリストを隠しパラメータとして渡す
    Public Shared ReadOnly MoveFromDisplay As String = "0_MoveFromDisplay" '移動するファイルリストを表示項目として渡す
    Public Shared ReadOnly MoveTo As String = "1_MoveTo"
    Public Shared ReadOnly [Override] As String = "2_Override"

    Private Sub New()
    End Sub
End Class
