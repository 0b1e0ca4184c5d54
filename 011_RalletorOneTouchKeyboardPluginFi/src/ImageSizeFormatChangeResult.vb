''' <summary>
''' Outcome holding two flags, NotFound and NoChange, both False unless the two-argument constructor
''' or the setters change them.
''' </summary>
Public Class ImageSizeFormatChangeResult

    Public Sub New()
    End Sub

    Public Sub New(ByVal notFound As Boolean, ByVal noChange As Boolean)
        Me._NotFound = notFound
        Me._NoChange = noChange
    End Sub

    Public Property NotFound As Boolean = False

    Public Property NoChange As Boolean = False

End Class
