''' <summary>
''' String keys for the parameters of an image size and format change, each starting with a digit
''' and underscore, with Percent and Width sharing "5_". The private constructor and NotInheritable
''' keep the class a holder of shared values that cannot be instantiated or subclassed.
''' </summary>
Public NotInheritable Class ImageSizeFormatChangeParameterKey

    Public Shared ReadOnly Files As String = "0_FilesHidden"

    Public Shared ReadOnly FilesDisplay As String = "0_FilesFilesDisplay"

    Public Shared ReadOnly Save As String = "1_Save"

    Public Shared ReadOnly AddName As String = "2_AddName"

    Public Shared ReadOnly Format As String = "3_Format"

    Public Shared ReadOnly Size As String = "4_SizeHidden"

    Public Shared ReadOnly Percent As String = "5_Percent"

    Public Shared ReadOnly Width As String = "5_Width"

    Public Shared ReadOnly Height As String = "6_Height"

    Public Shared ReadOnly Layout As String = "7_Layout"

    Private Sub New()
    End Sub

End Class
