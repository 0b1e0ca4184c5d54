Imports Ralletor.OneTouchKeyboard.Plugin

Public Class CommandTests

    ''' <summary>
    ''' Finishes the way the param asks: with an error, stopped (break), or normally.
    ''' </summary>
    Private Class FinishingCommand
        Inherits CommandBase

        Public Overrides ReadOnly Property Name As String
            Get
                Return "finish"
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return String.Empty
            End Get
        End Property

        Public Overrides ReadOnly Property Category As String
            Get
                Return "test"
            End Get
        End Property

        Default Public Overrides ReadOnly Property Image(ByVal param As Dictionary(Of String, String)) As Image
            Get
                Return Nothing
            End Get
        End Property

        Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
            Select Case param("how")
                Case "error"
                    OnExecuted(New ExecutedEventArgs(New InvalidOperationException("failed")))
                Case "break"
                    OnExecuted(New ExecutedEventArgs(True))
                Case Else
                    OnExecuted(ExecutedEventArgs.Empty)
            End Select
        End Sub
    End Class

    ''' <summary>
    ''' Runs the command and reads its Executed event as the program's CommandExecuter does:
    ''' an Error first, then Break, else a normal completion.
    ''' </summary>
    Private Shared Function Run(ByVal how As String) As String
        Dim result As String = Nothing
        Dim command As CommandBase = New FinishingCommand()
        AddHandler command.Executed, Sub(sender, e)
                                         If e.Error IsNot Nothing Then
                                             result = "error:" & e.Error.Message
                                         ElseIf e.Break Then
                                             result = "break"
                                         Else
                                             result = "done"
                                         End If
                                     End Sub
        command.Execute(New Dictionary(Of String, String) From {{"how", how}})
        Return result
    End Function

    <Fact()> _
    Public Sub ExecutedReportsErrorBreakOrCompletion()
        Assert.Equal("error:failed", Run("error"))
        Assert.Equal("break", Run("break"))
        Assert.Equal("done", Run("done"))
        ' The shadowing Empty is the SDK's own, never EventArgs.Empty.
        Assert.IsType(Of ExecutedEventArgs)(ExecutedEventArgs.Empty)
    End Sub

End Class
