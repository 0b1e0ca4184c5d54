''' <summary>
''' Reports how a paste finished: a timeout flag, an exception, or neither. The shared Empty
''' instance has Timeout False and no exception.
''' </summary>
Public Class ClipboardPastedEventArgs
    Inherits EventArgs

    Public Shared ReadOnly Empty As New ClipboardPastedEventArgs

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
        ' [EMPTY]
    End Sub

    Public Sub New(ByVal timeout As Boolean)
        _Timeout = timeout
    End Sub

    Public Sub New(ByVal ex As Exception)
        _Exception = ex
    End Sub
End Class
