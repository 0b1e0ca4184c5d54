' Orders menu items by Text through culture-sensitive String.Compare, for use with List.Sort.
Imports System.Collections.Generic

Public Class ToolStripMenuItemComparer
    Implements IComparer(Of ToolStripMenuItem)
    Public Function Compare(ByVal x As ToolStripMenuItem, ByVal y As ToolStripMenuItem) As Integer Implements IComparer(Of ToolStripMenuItem).Compare
        Return String.Compare(x.Text, y.Text)
    End Function
End Class
