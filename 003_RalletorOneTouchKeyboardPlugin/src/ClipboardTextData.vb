''' <summary>
''' Holds the forms one clipboard text entry can take: plain text, CSV, HTML as both a string and a
''' MemoryStream, and RTF. The constructor fills every field, and each property can be replaced
''' afterwards. ContainsCsv, ContainsHtml and ContainsRtf report which extra forms carry content,
''' and ClipboardTextItem uses them to build its format label. Text has no such check.
''' </summary>
<Serializable()> _
Public Class ClipboardTextData

    '--------------------------------------------------------------------------------
    ' 変数
    '--------------------------------------------------------------------------------
    Private _Text As String
    Private _Rtf As String
    Private _Html As String
    Private _HtmlStream As System.IO.MemoryStream
    Private _Csv As String

    '--------------------------------------------------------------------------------
    ' メソッド
    '--------------------------------------------------------------------------------
    Public Sub New(ByVal text As String, ByVal csv As String, ByVal html As String, ByVal htmlStream As System.IO.MemoryStream, ByVal rtf As String)
        _Text = text
        _Csv = csv
        _Html = html
        _HtmlStream = htmlStream
        _Rtf = rtf
    End Sub

    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            _Text = value
        End Set
    End Property

    Public Property Rtf() As String
        Get
            Return _Rtf
        End Get
        Set(ByVal value As String)
            _Rtf = value
        End Set
    End Property

    Public Property Html() As String
        Get
            Return _Html
        End Get
        Set(ByVal value As String)
            _Html = value
        End Set
    End Property

    Public Property HtmlStream() As System.IO.MemoryStream
        Get
            Return _HtmlStream
        End Get
        Set(ByVal value As System.IO.MemoryStream)
            _HtmlStream = value
        End Set
    End Property

    Public Property Csv() As String
        Get
            Return _Csv
        End Get
        Set(ByVal value As String)
            _Csv = value
        End Set
    End Property

    Public Function ContainsCsv() As Boolean
        ' Visual Basic's <> treats Nothing as equal to String.Empty, so a Nothing Csv also gives
        ' False here, as it does for Rtf below.
        Return Me.Csv <> String.Empty
    End Function

    Public Function ContainsHtml() As Boolean
        ' HTML counts only when both parts are present. A non-empty Html string with a Nothing
        ' HtmlStream still reports False.
        Return (Me.Html <> String.Empty AndAlso Me.HtmlStream IsNot Nothing)
    End Function

    Public Function ContainsRtf() As Boolean
        Return Me.Rtf <> String.Empty
    End Function

End Class
