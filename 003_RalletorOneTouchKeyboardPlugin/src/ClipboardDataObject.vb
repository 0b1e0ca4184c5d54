' Extends the Windows Forms DataObject with a Pasted event. Code outside the object raises it
' through the public OnPasted, passing its own arguments. Handlers receive this object as the
' sender.
Imports System.Windows.Forms

Public Class ClipboardDataObject
    Inherits DataObject

    Public Event Pasted As EventHandler(Of ClipboardPastedEventArgs)

    Public Sub New()
        ' 既定のデータオブジェクト
        MyBase.New()
    End Sub

    Public Sub New(ByVal data As Object)
        MyBase.New(data)
    End Sub

    Public Sub New(ByVal format As String, ByVal data As Object)
        ' format 引数で指定されたフォーマットのデータオブジェクト
        MyBase.New(format, data)
    End Sub

    Private Sub OnPasted()
        Call OnPasted(ClipboardPastedEventArgs.Empty)
    End Sub

    Public Sub OnPasted(ByVal e As ClipboardPastedEventArgs)
        RaiseEvent Pasted(Me, e)
    End Sub

End Class
