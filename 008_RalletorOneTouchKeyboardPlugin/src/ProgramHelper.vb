Imports System.Collections.Generic
Imports System.IO

''' <summary>
''' Holds only shared values and helpers; the private constructor keeps it from being created.
''' </summary>
Friend MustInherit Class ProgramHelper

    Public Shared ReadOnly IconPackName As String = "ProgramIconPack.dll"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Existing paths are each wrapped in quotes, ` "a" "b"`; any other text is joined with spaces, ` -x 5`.
    ''' </summary>
    Public Shared Function CreateArgument(ByVal lines As List(Of String)) As String
        For Each line As String In lines
            Try
                If Not (File.Exists(line) OrElse Directory.Exists(line)) Then
                    Return " " & String.Join(" ", lines.ToArray())
                End If
            Catch ex As Exception
                Return " " & String.Join(" ", lines.ToArray())
            End Try
        Next line
        Return " """ & String.Join(String.Format("{0} {0}", """"c), lines.ToArray()) & """"
    End Function

End Class
