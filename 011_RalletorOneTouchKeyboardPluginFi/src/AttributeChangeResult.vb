''' <summary>属性変更結果</summary>
Public Class AttributeChangeResult

    ''' <summary>デフォルト コンストラクタ</summary>
    Public Sub New()
        ' Both flags start False, which matches New(False, False).
        _NotFound = False
        _NoChange = False
    End Sub


    ''' <summary>コンストラクタ</summary>
    Public Sub New(ByVal notFound As Boolean, ByVal noChange As Boolean)
        _NotFound = notFound
        _NoChange = noChange
    End Sub

    ''' <param name="value">変更に失敗した項目</param>
    Public Property NotFound As Boolean
        Get
            Return _NotFound
        End Get
        Set(value As Boolean)
            _NotFound = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for NotFound, set by either constructor or the setter.
    ''' </summary>
    Private _NotFound As Boolean

    ''' <param name="value">変更を行わなかった項目</param>
    Public Property NoChange As Boolean
        Get
            Return _NoChange
        End Get
        Set(value As Boolean)
            _NoChange = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for NoChange. Both flags are independent, so both may be True at once.
    ''' </summary>
    Private _NoChange As Boolean
End Class
