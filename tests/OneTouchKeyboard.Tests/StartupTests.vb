Imports System.Collections.ObjectModel
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Starts the program's main form once, as the program does, over the plug-ins the build made (out/Plugin).
''' </summary>
Public Class StartedProgram
    Implements IDisposable

    Public ReadOnly Form As MainForm
    ''' <summary>
    ''' Goes four folders up from the test assembly to the build's out/Plugin, made full so that
    ''' assembly locations can be compared with it by prefix.
    ''' </summary>
    Public Shared ReadOnly PluginFolder As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(StartedProgram).Assembly.Location), "..", "..", "..", "..", "out", "Plugin"))

    ' The settings file of this run goes to a folder of its own (Mono keeps it under $XDG_DATA_HOME).
    Private ReadOnly dataHome As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
    ''' <summary>
    ''' Deleted each time the fixture starts, so no settings written by an earlier run are read
    ''' back.
    ''' </summary>
    Private ReadOnly testDataHome As String = Path.Combine(Path.GetTempPath(), "OneTouchKeyboard.Tests")

    Public Sub New()
        If Directory.Exists(testDataHome) Then Directory.Delete(testDataHome, True)
        ' Set before MainForm is built, so the settings file of this run is looked for under the
        ' new folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", testDataHome)
        App.Settings.FirstRun = False
        App.Settings.PluginSetting.PluginFolder = PluginFolder
        App.Settings.OneTouchBarSettings.Clear()
        ' A and NumPad0 name a plug-in class that the build makes; B names a class that does not
        ' exist, so both the linked case and the missing case are set up.
        App.Settings.KeyboardSetting.OneTouchSettings = New List(Of OneTouchSetting) From {
            Setting(Keys.A, "Ralletor.OneTouchKeyboard.Plugin.WaitCommand"),
            Setting(Keys.NumPad0, "Ralletor.OneTouchKeyboard.Plugin.WaitCommand"),
            Setting(Keys.B, "No.Such.MissingCommand")}
        ' The form is built only after all settings above are in place, and DoEvents then handles
        ' pending window messages once before any test looks at App state.
        Form = New MainForm()
        Form.Show()
        Application.DoEvents()
    End Sub

    Private Shared Function Setting(ByVal key As Keys, ByVal className As String) As OneTouchSetting
        Dim cs As New CommandSetting With {.ClassFullName = className, .CommandName = "saved name"}
        Return New OneTouchSetting With {.Key = key, .CommandSettings = New List(Of CommandSetting) From {cs}}
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        ' Restores the earlier value; if the variable was unset, dataHome is Nothing and
        ' SetEnvironmentVariable removes it again.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", dataHome)
    End Sub
End Class

''' <summary>
''' xUnit builds one StartedProgram for all tests of this class and disposes it after the last one,
''' so every test here shares the same running form and App state.
''' </summary>
Public Class StartupTests
    Implements IClassFixture(Of StartedProgram)

    Private ReadOnly program As StartedProgram

    Public Sub New(ByVal program As StartedProgram)
        Me.program = program
    End Sub

    <Fact>
    Public Sub StartupLoadsPluginFolderAndLinksSavedKeysByClassName()
        Assert.Same(program.Form, App.MainForm)
        Dim pluginAssemblies = App.PluginManager.PluginInfos.Select(Function(p) p.Assembly).ToList()
        Assert.NotEmpty(pluginAssemblies)
        ' Each plug-in assembly's full path must begin with PluginFolder, so only the build's
        ' out/Plugin was loaded.
        Assert.All(pluginAssemblies, Sub(a) Assert.StartsWith(StartedProgram.PluginFolder, Path.GetFullPath(a.Location)))
        Assert.Contains(App.PluginManager.PluginTypes, Function(t) pluginAssemblies.Contains(t.Assembly))
        Assert.Contains(App.PluginResidentManager.PluginResidents, Function(r) TypeOf r Is OneTouchResident)

        Dim settings = App.Settings.KeyboardSetting.OneTouchSettings
        ' A's class exists, so its saved setting is expected to be enabled and to hold an instance
        ' of that exact class.
        Dim linked As CommandSetting = settings.First(Function(s) s.Key = Keys.A).CommandSettings(0)
        Assert.True(linked.Enabled)
        Assert.Equal("Ralletor.OneTouchKeyboard.Plugin.WaitCommand", linked.Command.GetType().FullName)
        ' B's class is missing: the setting stays in the list but is disabled with no Command, and
        ' its text is the saved name with a suffix added.
        Dim missing As CommandSetting = settings.First(Function(s) s.Key = Keys.B).CommandSettings(0)
        Assert.False(missing.Enabled)
        Assert.Null(missing.Command)
        Assert.Equal("saved name (プラグインが読み込まれていません)", App.PluginManager.GetCommandText(missing))
    End Sub

    <Fact>
    Public Sub CommandLineMatchesWordsAndKeyNames()
        program.Form.RunCommandLine(Args("keyboard"))
        Assert.True(KeyboardForm.GetInstance().Visible)
        KeyboardForm.GetInstance().Hide()

        ' Kana names are tried after romaji ones; spaces are left out and case is ignored ("Num 0").
        For Each line In {Args("edit", "ち"), Args("no-such-key")}
            ' "ち" is expected to find key A, and "no-such-key" to open nothing, which is why
            ' exactly one edit form is open afterwards.
            program.Form.RunCommandLine(line)
        Next
        Dim editForms = Application.OpenForms.OfType(Of OneTouchKeyEditForm)().ToList()
        Assert.Single(editForms)
        Assert.Equal(Keys.A, editForms(0).OneTouchSetting.Key)
        editForms(0).Close()

        ' "num0" reaches NumPad0 only because spaces are dropped and case is ignored when it is
        ' compared with "Num 0".
        program.Form.RunCommandLine(Args("edit", "num0"))
        Dim editForm = Application.OpenForms.OfType(Of OneTouchKeyEditForm)().Single()
        Assert.Equal(Keys.NumPad0, editForm.OneTouchSetting.Key)
        editForm.Close()
    End Sub

    <Fact>
    Public Sub NotifyBadgeHidesAfterItsTimeOut()
        ' Kept and written back right after Execute, so the other tests in the shared fixture see
        ' the flag as it was.
        Dim joystickOn = App.HotJoyEnabled
        Dim command As New JoystickHotkeyCommand()
        command.Execute(New Dictionary(Of String, String))
        App.HotJoyEnabled = joystickOn
        Dim badge = NotifyStateForm.GetInstance()
        Assert.True(badge.IsVisible)
        Dim shown = Diagnostics.Stopwatch.StartNew()
        ' Polls for up to 20 s, handling messages every 20 ms so the badge's timing can run on
        ' this thread; the assert below tells a timeout from a hide.
        While badge.IsVisible AndAlso shown.ElapsedMilliseconds < 20000
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.False(badge.IsVisible)
    End Sub

    ''' <summary>
    ''' Wraps the words in the same read-only collection type that RunCommandLine takes.
    ''' </summary>
    Private Shared Function Args(ParamArray words As String()) As ReadOnlyCollection(Of String)
        Return New ReadOnlyCollection(Of String)(words)
    End Function
End Class
