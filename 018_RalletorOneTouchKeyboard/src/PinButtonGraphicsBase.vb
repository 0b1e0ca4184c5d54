' Draw hooks that do nothing by default; subclasses override only the states they render.
Imports System.Drawing.Drawing2D

Public Class PinButtonGraphicsBase
    Public Overridable Sub Draw(ByVal g As Graphics)
    End Sub
    Public Overridable Sub DrawHover(ByVal g As Graphics)
    End Sub
    Public Overridable Sub DrawDeactive(ByVal g As Graphics)
    End Sub
End Class
