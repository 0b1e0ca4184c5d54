Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class CommandExecuterTests

    ''' <summary>
    ''' Ids of the RecordCommand entries that ran. Run, and the menu test, clear it before each
    ''' chain.
    ''' </summary>
    Public Shared ReadOnly Ran As New List(Of String)

    ''' <summary>
    ''' The smallest concrete command: its name and description come from the type name, and it has
    ''' no image.
    ''' </summary>
    Public MustInherit Class TestCommand
        Inherits CommandBase
        Public Overrides ReadOnly Property Name As String
            Get
                Return Me.GetType().Name
            End Get
        End Property
        Public Overrides ReadOnly Property Description As String
            Get
                Return Name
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
    End Class

    Public Class RecordCommand
        Inherits TestCommand
        ''' <summary>
        ''' Records the id from its parameter, then reports success.
        ''' </summary>
        Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
            Ran.Add(param("id"))
            OnExecuted(ExecutedEventArgs.Empty)
        End Sub
    End Class

    Public Class BreakCommand
        Inherits TestCommand
        Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
            ' Reports Break, which stops the chain after this command.
            OnExecuted(New ExecutedEventArgs(True))
        End Sub
    End Class

    Public Class FailCommand
        Inherits TestCommand
        Public Overrides Sub Execute(ByVal param As Dictionary(Of String, String))
            ' Fails by throwing, or with id "report" through its Executed event.
            If param("id") = "report" Then OnExecuted(New ExecutedEventArgs(New InvalidOperationException("failed"))) Else Throw New InvalidOperationException("failed")
        End Sub
    End Class

    ''' <summary>
    ''' Each entry carries its id in its parameter under the key "id". Entries are enabled unless
    ''' stated otherwise.
    ''' </summary>
    Private Shared Function Entry(ByVal command As CommandBase, Optional ByVal id As String = "", Optional ByVal enabled As Boolean = True) As CommandSetting
        Return New CommandSetting With {.Command = command, .Enabled = enabled, .Parameter = New Dictionary(Of String, String) From {{"id", id}}}
    End Function

    ''' <summary>
    ''' Runs the entries as one chain at Point.Empty. Returns the CommandExecuted arguments, or
    ''' Nothing if the event is not raised during Execute.
    ''' </summary>
    Private Shared Function Run(ByVal executer As CommandExecuter, ParamArray entries As CommandSetting()) As CommandExecutedEventArgs
        Ran.Clear()
        Dim result As CommandExecutedEventArgs = Nothing
        AddHandler executer.CommandExecuted, Sub(s, e) result = e
        executer.Execute(New OneTouchSetting With {.CommandSettings = entries.ToList()}, Point.Empty)
        Return result
    End Function

    <Fact>
    Public Sub RunsInOrderSkippingDisabledUntilBreak()
        ' "1" runs, "x" is disabled and skipped, "2" runs, and BreakCommand stops the chain, so
        ' "3" never runs.
        Dim result = Run(New CommandExecuter(), Entry(New RecordCommand, "1"), Entry(New RecordCommand, "x", False),
                         Entry(New RecordCommand, "2"), Entry(New BreakCommand), Entry(New RecordCommand, "3"))
        Assert.Equal({"1", "2"}, Ran)
        Assert.True(result.Break)
        Assert.Null(result.Error)

        ' A chain that ends without a break reports Break as False.
        result = Run(New CommandExecuter(), Entry(New RecordCommand, "1"), Entry(New RecordCommand, "2"))
        Assert.Equal({"1", "2"}, Ran)
        Assert.False(result.Break)
    End Sub

    <Fact>
    Public Sub ErrorStopsTheChainAndIsRaisedFromANestedChain()
        ' In an executer built with True, both a thrown exception and one reported through
        ' Executed stop the chain. Each time the exception reaches CommandExecuted as Error.
        Dim result = Run(New CommandExecuter(True), Entry(New RecordCommand, "1"), Entry(New FailCommand), Entry(New RecordCommand, "2"))
        Assert.Equal({"1"}, Ran)
        Assert.Equal("failed", result.Error.Message)

        result = Run(New CommandExecuter(True), Entry(New RecordCommand, "1"), Entry(New FailCommand, "report"), Entry(New RecordCommand, "2"))
        Assert.Equal({"1"}, Ran)
        Assert.Equal("failed", result.Error.Message)
    End Sub

    <Fact>
    Public Sub ErrorInAMultiCommandChosenFromAMenuReachesTheMenuCommand()
        ' A MultiCommand whose bookmark list holds one named chain, with the failing command
        ' between two records.
        Dim multi As CommandSetting = Entry(New MultiCommand)
        multi.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From {
            New KeyValuePair(Of String, List(Of CommandSetting))("マルチ", New List(Of CommandSetting) From {Entry(New RecordCommand, "1"), Entry(New FailCommand), Entry(New RecordCommand, "2")})}
        Dim item As New ExecuteCommandItem(multi, Point.Empty, String.Empty)
        Dim result As CommandExecutedEventArgs = Nothing
        AddHandler item.CommandExecuted, Sub(s, e) result = e
        Ran.Clear()
        ' Calls the private menu handler through reflection, so picking the multi command is
        ' simulated without showing a menu.
        GetType(ExecuteCommandItem).GetMethod("commandMenuManager_MenuSelected", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(item,
            {New MenuCommandSelector(multi, New ToolStripItem() {}, Point.Empty), New Ralletor.OneTouchKeyboard.MenuSelectedEventArgs(multi)})
        Assert.Equal({"1"}, Ran)
        ' The inner chain stops at FailCommand, and its error reaches the menu item's
        ' CommandExecuted.
        Assert.Equal("failed", result.Error.Message)
    End Sub

End Class
