' ReSharper disable UnusedMember.Global

Public Class CommandExecutedEventArgs
    Inherits EventArgs

#Region " コンストラクタ "

    ''' <summary>
    ''' Each constructor sets at most one of Break and Error; the other keeps its default of False
    ''' or Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal break As Boolean)
        MyBase.New()
        _Break = break
    End Sub

    Public Sub New(ByVal [error] As Exception)
        MyBase.New()
        _Error = [error]
    End Sub

#End Region

#Region " フィールド "

    ''' <summary>
    ''' Shared instance that means normal completion, with Break False and Error Nothing. Neither
    ''' property has a setter, so one instance can be handed to every caller.
    ''' </summary>
    Public Shared ReadOnly Empty As New CommandExecutedEventArgs()

    Private _Break As Boolean = False
    ''' <summary>
    ''' マルチコマンドを中断するかどうかの値を取得します。
    ''' </summary>
    Public ReadOnly Property [Break]() As Boolean
        Get
            Return _Break
        End Get
    End Property

    Private _Error As Exception = Nothing
    ''' <summary>
    ''' エラー内容を取得します。
    ''' </summary>
    Public ReadOnly Property [Error]() As Exception
        Get
            Return _Error
        End Get
    End Property

#End Region

End Class

' ReSharper restore UnusedMember.Global
