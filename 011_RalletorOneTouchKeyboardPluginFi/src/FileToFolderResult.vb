''' <summary>
''' Stores four independent Boolean flags, all False by default, which callers set either together
''' through the four-argument constructor or one at a time through the matching read-write
''' properties; nothing here links the flags, so any combination, including all True at once, can be
''' held.
''' </summary>
Public Class FileToFolderResult
    Private _NoMove As Boolean = False
    Private _NotFound As Boolean = False
    Private _LongName As Boolean = False
    Private _NotOverride As Boolean = False

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Arguments map by position to noMove, notFound, longName, notOverride, so swapping two
    ''' Booleans at a call site still compiles but sets the wrong flags.
    ''' </summary>
    Public Sub New(ByVal noMove As Boolean, ByVal notFound As Boolean, ByVal longName As Boolean, ByVal notOverride As Boolean)
        _NoMove = noMove
        _NotFound = notFound
        _LongName = longName
        _NotOverride = notOverride
    End Sub

    Public Property NoMove() As Boolean
        Get
            Return _NoMove
        End Get
        Set(ByVal value As Boolean)
            _NoMove = value
        End Set
    End Property
    Public Property NotFound() As Boolean
        Get
            Return _NotFound
        End Get
        Set(ByVal value As Boolean)
            _NotFound = value
        End Set
    End Property
    Public Property LongName() As Boolean
        Get
            Return _LongName
        End Get
        Set(ByVal value As Boolean)
            _LongName = value
        End Set
    End Property
    Public Property NotOverride() As Boolean
        Get
            Return _NotOverride
        End Get
        Set(ByVal value As Boolean)
            _NotOverride = value
        End Set
    End Property
End Class
