''' <summary>
''' Carries the outcome of a clipboard read to event handlers: the item that was read, whether the
''' read timed out, or the exception it raised. The exception constructor stores a
''' ClipboardNoneItem, so Item is not Nothing on that path.
''' </summary>
Public Class ClipboardEventArgs
    Inherits EventArgs

    Private _Item As IClipboardItem
    Public ReadOnly Property Item() As IClipboardItem
        Get
            Return _Item
        End Get
    End Property

    ''' <summary>
    ''' Stays False unless the two-argument constructor sets it.
    ''' </summary>
    Private _Timeout As Boolean = False
    Public ReadOnly Property Timeout() As Boolean
        Get
            Return _Timeout
        End Get
    End Property

    Private _Exception As Exception = Nothing
    Public ReadOnly Property Exception() As Exception
        Get
            Return _Exception
        End Get
    End Property

    Public Sub New()
        ' [Empty]
    End Sub

    Public Sub New(ByVal item As IClipboardItem)
        Me.New()
        _Item = item
    End Sub

    Public Sub New(ByVal item As IClipboardItem, ByVal timeout As Boolean)
        Me.New()
        _Item = item
        _Timeout = timeout
    End Sub

    Public Sub New(ByVal ex As Exception)
        Me.New()
        _Item = New ClipboardNoneItem
        _Exception = ex
    End Sub
End Class
