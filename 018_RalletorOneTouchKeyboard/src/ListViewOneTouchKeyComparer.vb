' Sorts ListView rows by the text of one column and reverses that order only when the sort is
' Descending, so None counts as ascending. Both arguments must be ListViewItem values, or
' DirectCast throws.
Option Strict On
Public Class ListViewOneTouchKeyComparer
    Implements System.Collections.IComparer

    Private column As Integer
    Private order As System.Windows.Forms.SortOrder

    Public Sub New(ByVal column As Integer, ByVal order As System.Windows.Forms.SortOrder)
        Me.order = order
        Me.column = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim xListItem As System.Windows.Forms.ListViewItem = DirectCast(x, System.Windows.Forms.ListViewItem)
        Dim yListItem As System.Windows.Forms.ListViewItem = DirectCast(y, System.Windows.Forms.ListViewItem)
        Dim isDescending As Boolean = (System.Windows.Forms.SortOrder.Descending = Me.order)

        ' For example, "a" against "b" gives a negative result, which is negated when descending
        ' so that "b" sorts first.
        Dim ret As Integer = String.Compare(xListItem.SubItems(Me.column).Text, yListItem.SubItems(Me.column).Text)
        If ret <> 0 Then
            If isDescending Then
                Return -ret
            Else
                Return ret
            End If
        End If

        ' The tie-break by the first column ignores the sort order and always runs ascending.
        Return String.Compare(xListItem.SubItems(0).Text, yListItem.SubItems(0).Text)
    End Function

End Class
