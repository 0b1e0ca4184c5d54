Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class CommandTests

    Public Shared ReadOnly Ran As New List(Of String)

    ''' <summary>
    ''' Finishes the way its param asks: with an error, stopped (break), or normally.
    ''' </summary>
    Public Class FinishingCommand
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
            Ran.Add(param("how"))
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
    ''' Runs the commands one after another through the program's own CommandExecuter, as a
    ''' multi-command does, and returns how the run ended and which commands ran.
    ''' </summary>
    Private Shared Function Run(ByVal ParamArray hows As String()) As String
        Ran.Clear()
        Dim oneTouch As New OneTouchSetting()
        oneTouch.CommandSettings = New List(Of CommandSetting)
        For Each how As String In hows
            Dim cs As New CommandSetting()
            cs.Command = New FinishingCommand()
            cs.Enabled = True
            cs.Parameter = New Dictionary(Of String, String) From {{"how", how}}
            oneTouch.CommandSettings.Add(cs)
        Next

        Dim result As String = Nothing
        Dim executer As New CommandExecuter(True)
        AddHandler executer.CommandExecuted, Sub(sender, e)
                                                 If e.Error IsNot Nothing Then
                                                     result = "error:" & e.Error.Message
                                                 ElseIf e.Break Then
                                                     result = "break"
                                                 Else
                                                     result = "done"
                                                 End If
                                             End Sub
        executer.Execute(oneTouch, Point.Empty, String.Empty)
        Return result & " ran " & String.Join(",", Ran)
    End Function

    <Fact()> _
    Public Sub ExecutedErrorAndBreakStopTheRun()
        Assert.Equal("done ran ok,ok", Run("ok", "ok"))
        Assert.Equal("break ran break", Run("break", "ok"))
        Assert.Equal("error:failed ran ok,error", Run("ok", "error", "ok"))
        ' The shadowing Empty is the SDK's own, never EventArgs.Empty.
        Assert.IsType(Of ExecutedEventArgs)(ExecutedEventArgs.Empty)
    End Sub

End Class
