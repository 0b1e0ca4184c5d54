' Defines fixed string keys for window position parameters, reached only through shared fields
' because the class can be neither inherited nor instantiated.
Imports System.Windows.Forms

Public NotInheritable Class WindowOptionPositionParameterKey
    Public Shared ReadOnly Position As String = "0_Position"
    Public Shared ReadOnly Top As String = "2_Top"
    ''' <summary>
    ''' Numeric prefixes order keys when compared as strings, so Left sorts before Top despite
    ''' declaration order.
    ''' </summary>
    Public Shared ReadOnly Left As String = "1_Left"
    Public Shared ReadOnly Width As String = "3_Width"
    Public Shared ReadOnly Height As String = "4_Height"
    Public Shared ReadOnly WindowState As String = "5_WindowState"
    Public Shared ReadOnly Screen As String = "6_Screen"
    Public Shared ReadOnly Restore As String = "7_RestoreHidden"

    Private Sub New()
    End Sub
End Class
