Namespace IO

    ''' <summary>An icon inside a file: the file and the icon's index in it. An empty File means none.</summary>
    Public Class IconLocation

        Public Sub New()
            Me.New(String.Empty, 0)
        End Sub

        Public Sub New(ByVal file As String, ByVal index As Integer)
            Me.File = file
            Me.Index = index
        End Sub

        Public Property File As String

        Public Property Index As Integer

    End Class

    ''' <summary>Show command of a shortcut (the SW_* value Windows starts the target with).</summary>
    Public Enum SW As Integer
        Show_Normal = 1
        NORMAL = 1
    End Enum

End Namespace
