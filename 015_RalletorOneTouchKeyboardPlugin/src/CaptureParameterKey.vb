' Holds the string keys that capture commands use to read their settings from the parameter
' dictionary, and ScreenCapture looks up these keys by name.
Imports System.ComponentModel

Public NotInheritable Class CaptureParameterKey
    Public Shared ReadOnly OutputType As String = "0_OutputType"
    Public Shared ReadOnly Path As String = "1_Path"
    Public Shared ReadOnly PathHidden As String = "1_PathHidden"
    Public Shared ReadOnly Thumbnail As String = "2_Thumbnail"
    Public Shared ReadOnly Width As String = "3_Width"
    Public Shared ReadOnly Height As String = "4_Height"
    Public Shared ReadOnly Layout As String = "5_Layout"
    Public Shared ReadOnly ScreenNo As String = "6_1ScreenNo"
    Public Shared ReadOnly Cursor As String = "6_Cursor"

    ''' <summary>
    ''' The private constructor keeps the class from being instantiated, so its members are only
    ''' used as shared constants.
    ''' </summary>
    Private Sub New()

    End Sub

End Class
