Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Each power command is checked against the call it logs. The expected text serves both as the key
''' LogLines waits for and as the assertion.
''' </summary>
Public Class ExitOptionTests

    <Theory>
    <InlineData("Shutdown", "ExitWindowsEx(0xc,")>
    <InlineData("Reboot", "ExitWindowsEx(0x6,")>
    <InlineData("LogOff", "ExitWindowsEx(0x4,")>
    <InlineData("Lock", "LockWorkStation()")>
    <InlineData("Hibernate", "SetSuspendState(1,")>
    <InlineData("Suspend", "SetSuspendState(0,")>
    Public Sub EachCommandMakesItsWindowsCall(className As String, expected As String)
        Dim result As ExecutedEventArgs = Nothing
        ' result is filled only if Executed is raised during Execute. If it is not, it stays
        ' Nothing and the asserts below throw.
        Dim lines = LogLines("WIN32STAND_LOG", expected, Sub() result = Execute("RalletorOneTouchKeyboardPluginExitOption", className))
        Assert.Contains(lines, Function(l) l.Contains(expected))
        ' A successful power command neither breaks the chain nor reports an error.
        Assert.False(result.Break)
        Assert.Null(result.Error)
    End Sub

End Class

Public Class LauncherTests

    <Theory>
    <InlineData("RalletorOneTouchKeyboardPluginControlPanel", "Printer", "control.exe printers")>
    <InlineData("RalletorOneTouchKeyboardPluginAdministratorTool", "TaskScheduler", "control.exe schedtasks")>
    Public Sub CommandStartsItsProgram(assemblyName As String, className As String, expected As String)
        Dim lines = LogLines("WINPROGRAMS_LOG", expected, Sub() Execute(assemblyName, className))
        ' The logged line has to begin with the program name and its arguments.
        Assert.Contains(lines, Function(l) l.StartsWith(expected))
    End Sub

    <Fact>
    Public Sub ProgramArgumentQuotesDroppedPathsAndKeepsText()
        ' The folder name contains a space, so an unquoted dropped path would split into two
        ' arguments.
        Dim folder = Path.Combine(Path.GetTempPath(), "launcher test")
        Directory.CreateDirectory(folder)
        Dim dropped As New Dictionary(Of String, String) From {
            {ArgumentParameterKey.Argument, "/play"},
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {folder, folder})}}
        Dim lines = LogLines("WINPROGRAMS_LOG", "wmplayer.exe", Sub() Execute("RalletorOneTouchKeyboardPluginProgram", "WindowsMediaPlayer", dropped))
        ' Expected result: the Argument text first, then each dropped path in quotes, separated by
        ' single spaces.
        Assert.Contains(lines, Function(l) l = String.Format("wmplayer.exe /play ""{0}"" ""{0}""", folder))

        Dim typed As New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {"-x", folder})}}
        ' This entry has no Argument key. Its file-drop entries, including the folder with its
        ' space, are expected in the line as they are, without quotes.
        lines = LogLines("WINPROGRAMS_LOG", "regedit.exe", Sub() Execute("RalletorOneTouchKeyboardPluginProgram", "Regedit", typed))
        Assert.Contains(lines, Function(l) l = String.Format("regedit.exe -x {0}", folder))
    End Sub

End Class
