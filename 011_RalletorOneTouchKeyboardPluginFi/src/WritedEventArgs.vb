' Carries a write's outcome to event handlers as an inherited cancel flag plus an optional
' exception, with a shared default instance reporting neither.
Imports System.ComponentModel
Public Class WritedEventArgs
    Inherits CancelEventArgs
    Public Shared Empty As New WritedEventArgs
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Sub New()
        Cancel = False
        _Error = Nothing
    End Sub
    Sub New(cancel As Boolean)
        Me.Cancel = cancel
        _Error = Nothing
    End Sub
    ''' <summary>
    ''' Cancel stays false here, so reporting an error does not by itself cancel the operation.
    ''' </summary>
    Sub New(ByVal [error] As Exception)
        Cancel = False
        _Error = [error]
    End Sub

    ''' <summary>
    ''' Exceptionオブジェクトを取得します。
    ''' </summary>
    Public ReadOnly Property [Error] As Exception
        Get
            Return CType(Me._Error, Exception)
        End Get
    End Property
    Private _Error As Exception
End Class
