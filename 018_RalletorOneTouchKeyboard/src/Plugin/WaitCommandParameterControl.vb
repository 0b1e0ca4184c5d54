Namespace Plugin
Partial Public Class WaitCommandParameterControl
    Inherits CommandParameterControl

#Region "パラメータ更新"

    ''' <summary>
    ''' パラメータ更新
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub UpdateParameter()
        ' nudWait allows 1 to 999999 with no decimals, so the text parses as an Integer in
        ' Execute.
        Me.Parameter(WaitCommandParameterKey.Timeout) = Me.nudWait.Value.ToString
    End Sub

    ''' <summary>
    ''' 検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateMessage() As String
        ' Nothing means no messages, because nudWait already enforces the range.
        Return Nothing
    End Function

#End Region

#Region "イベント"

    ''' <summary>
    ''' ロード時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WaitCommandParameterControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If Me.Parameter.ContainsKey(WaitCommandParameterKey.Timeout) Then
            ' The Value setter throws if the number is outside nudWait's Minimum to Maximum.
            Me.nudWait.Value = Integer.Parse(Me.Parameter(WaitCommandParameterKey.Timeout))
        Else
            ' The default of 1 ms equals nudWait's Minimum.
            Me.nudWait.Value = 1
        End If
    End Sub

#End Region


End Class

''' <summary>
''' 遅延時間 コマンドのパラメータ キー定数
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class WaitCommandParameterKey
    ''' <summary>
    ''' タイムアウト
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared ReadOnly Timeout As String = "Timeout"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub New()

    End Sub

End Class
End Namespace
