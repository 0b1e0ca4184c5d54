' Carries a Rectangle, given to the constructor, as event data.
Imports System.Drawing

Public Class ScreenDockingEventArgs
    Inherits EventArgs

    Public Sub New(ByVal bounds As Rectangle)
        Me._Bounds = bounds
    End Sub

    Public Property Bounds As Rectangle
End Class
