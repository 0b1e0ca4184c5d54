' Holds one key of the on-screen keyboard: the Keys value it stands for, its label text for romaji
' and kana, the matching key names, a size type and the top-left corner of its rectangle. Every
' property is plain storage with no validation or change notification, so callers must keep the
' values consistent themselves.
Imports Ralletor.Drawing
Imports Ralletor.OneTouchKeyboard.Runtime

Public Class KeyItem
    ''' <summary>
    ''' A new item starts as Keys.None with empty label texts, while the two key-name fields start
    ''' as Nothing.
    ''' </summary>
    Private _Key As Keys = Keys.None
    Private _RomajiText As String = String.Empty
    Private _KanaText As String = String.Empty
    Private _RomajiKeyName As String
    Private _KanaKeyName As String
    ''' <summary>キー幅の増大の度合い。</summary>
    Private _KeySizeType As KeySizeType

    Public Sub New()
    End Sub
    Public Sub New(ByVal key As Keys)
        Me.New()
        _Key = key
    End Sub
    ''' <summary>
    ''' The same text fills both the romaji and the kana label, so set KanaText afterwards when the
    ''' two should differ.
    ''' </summary>
    Public Sub New(ByVal key As Keys, ByVal text As String)
        Me.New()
        _RomajiText = text
        _KanaText = text
        _Key = key
    End Sub

    Public Property Key() As Keys
        Get
            Return _Key
        End Get
        Set(ByVal value As Keys)
            _Key = value
        End Set
    End Property

    Public Property RomajiText() As String
        Get
            Return _RomajiText
        End Get
        Set(ByVal value As String)
            _RomajiText = value
        End Set
    End Property

    Public Property KanaText() As String
        Get
            Return _KanaText
        End Get
        Set(ByVal value As String)
            _KanaText = value
        End Set
    End Property

    Public Property RomajiKeyName() As String
        Get
            Return _RomajiKeyName
        End Get
        Set(ByVal value As String)
            _RomajiKeyName = value
        End Set
    End Property

    Public Property KanaKeyName() As String
        Get
            Return _KanaKeyName
        End Get
        Set(ByVal value As String)
            _KanaKeyName = value
        End Set
    End Property

    Public Property KeySizeType() As KeySizeType
        Get
            Return _KeySizeType
        End Get
        Set(ByVal value As KeySizeType)
            _KeySizeType = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing here derives Top or Left from the size type, so whoever lays the keys out must
    ''' assign them.
    ''' </summary>
    Private _Top As Integer
    ''' <summary> Rectangle のY 座標 </summary>
    Public Property Top() As Integer
        Get
            Return _Top
        End Get
        Set(ByVal value As Integer)
            _Top = value
        End Set
    End Property

    Private _Left As Integer
    ''' <summary> Rectangle のX 座標 </summary>
    Public Property Left() As Integer
        Get
            Return _Left
        End Get
        Set(ByVal value As Integer)
            _Left = value
        End Set
    End Property

End Class
