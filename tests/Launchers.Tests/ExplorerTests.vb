Imports System.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' Opens folders through the Explorer plug-in's commands and follows its resident: closed-window
''' history that survives a restart, moving up a folder, and forgetting closed windows.
''' </summary>
Public Class ExplorerTests

    Private Const Explorer As String = "RalletorOneTouchKeyboardPluginExplorer"

    ''' <summary>
    ''' Unlike FileTests.Folder, this does not delete an existing folder; it only makes sure the
    ''' folder is there.
    ''' </summary>
    Private Shared Function Folder(name As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "explorer history", name)
        Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>
    ''' Works like ClipboardRun.Pump, but waits up to 20 s and sleeps 50 ms between message pumps.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(20)
        Do Until condition() OrElse DateTime.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Opens an explorer (stand-in) window on the folder through the Explorer command; returns its window.</summary>
    Private Shared Function OpenExplorer(path As String) As IntPtr
        ' Window records are kept next to the log file. Each record is named by a window handle,
        ' its first line is the folder path and its second line is a process id.
        Dim records = IO.Path.Combine(IO.Path.GetDirectoryName(Environment.GetEnvironmentVariable("WINPROGRAMS_LOG")), "shell-windows")
        Dim lines = LogLines("WINPROGRAMS_LOG", path, Sub() Execute(Explorer, "Explorer", New Dictionary(Of String, String) From {{ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {path})}}))
        Assert.Contains(String.Format("explorer.exe ""{0}""", path), lines)
        Dim window As IntPtr = IntPtr.Zero
        WaitFor(Function()
                    ' A record counts only while its process still runs, so records left from
                    ' earlier runs on the same folder are skipped.
                    Dim record = If(Directory.Exists(records), Directory.GetFiles(records), {}).FirstOrDefault(Function(f) IO.File.ReadAllLines(f)(0) = path AndAlso
                        Process.GetProcesses().Any(Function(p) p.Id = Integer.Parse(IO.File.ReadAllLines(f)(1))))
                    If record IsNot Nothing Then window = New IntPtr(Long.Parse(IO.Path.GetFileName(record)))
                    Return record IsNot Nothing
                End Function)
        Return window
    End Function

    Private Shared Function HistoryMenu() As String()
        ' Builds a fresh history menu on each call and returns its items' tags, which hold the
        ' folder paths, newest first.
        Return Create(Explorer, "ExplorerHistory").CreateMenu(New Dictionary(Of String, String)).Select(Function(i) CStr(i.Tag)).ToArray()
    End Function

    <Fact>
    Public Sub ClosedWindowsFillTheHistoryNewestFirstAndSurviveARestart()
        Dim residentType = PluginReader.GetPlugins(GetType(ResidentBase), IO.Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) IO.Path.GetFileNameWithoutExtension(p.FilePath) = Explorer).Types.Single()
        Dim resident = CType(residentType.GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Dim setting = resident.CreateDefaultSetting()
        setting("Save") = "True"
        ' HistoryItems starts as an empty list, serialized to Base64, so earlier runs leave
        ' nothing in it. The item type is looked up by name in the plug-in's assembly.
        setting("HistoryItems") = CommandHelper.ToBase64(Activator.CreateInstance(GetType(List(Of )).MakeGenericType(residentType.Assembly.GetType("Ralletor.OneTouchKeyboard.Plugin.ExplorerHistoryItem"))))
        resident.Run(setting)

        Dim a = Folder("a"), b = Folder("b")
        ' Folders a, b, a: closing a a second time moves it to the front instead of adding it
        ' twice, so the menu ends as {a, b}.
        For Each path In {a, b, a}
            Dim window = OpenExplorer(path)
            ' Only closing a window records its folder (the default mode).
            Assert.DoesNotContain(path, HistoryMenu().Take(1))
            ' The window stays open a moment, as a user's would, so the resident learns its folder.
            Dim opened = DateTime.Now
            WaitFor(Function() DateTime.Now > opened.AddSeconds(1))
            NativeMethod.PostMessage(window, NativeMethod.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
            ' Waits until the folder just closed leads the menu before the next window opens, so
            ' the order of the closes is certain.
            WaitFor(Function() HistoryMenu().FirstOrDefault() = path)
        Next
        Assert.Equal({a, b}, HistoryMenu())

        ' With Save set, Shutdown then Run must bring back the same history.
        resident.Shutdown(setting)
        resident.Run(setting)
        Assert.Equal({a, b}, HistoryMenu())
        resident.Shutdown(setting)
    End Sub

    <Fact>
    Public Sub UpFolderTakesTheForegroundExplorerWindowToItsParentFolder()
        Dim resident = CType(PluginReader.GetPlugins(GetType(ResidentBase), IO.Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) IO.Path.GetFileNameWithoutExtension(p.FilePath) = Explorer).Types.Single().GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Dim setting = resident.CreateDefaultSetting()
        resident.Run(setting)

        ' Folder("up\child") creates both levels, so the window opens on child and its parent
        ' exists.
        Dim parent = Folder("up"), window = OpenExplorer(Folder(IO.Path.Combine("up", "child")))
        ' The command acts only on a window the resident knows as an explorer window.
        WaitFor(Function() CObj(resident).IsExplorerHandle(window))
        NativeMethodManaged.SetForegroundWindow(window)
        ' The log must show the foreground window's move to the parent folder.
        Dim lines = LogLines("WINPROGRAMS_LOG", "up one folder: " & parent, Sub() Execute(Explorer, "ExplorerUpFolder"))
        Assert.Contains("explorer.exe up one folder: " & parent, lines)

        ' The resident takes the closed window's notice before it stops, so no later run records it.
        NativeMethod.PostMessage(window, NativeMethod.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
        WaitFor(Function() Not CObj(resident).IsExplorerHandle(window))
        resident.Shutdown(setting)
    End Sub

    <Fact>
    Public Sub AClosedWindowIsForgottenAlsoWhenOnlyPathChangesAreRecorded()
        Dim resident = CType(PluginReader.GetPlugins(GetType(ResidentBase), IO.Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) IO.Path.GetFileNameWithoutExtension(p.FilePath) = Explorer).Types.Single().GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Dim setting = resident.CreateDefaultSetting()
        ' Switches from recording only on close to recording path changes, then checks that a
        ' closed window still leaves the resident's tracked set.
        setting("EndOnly") = "False"
        setting("PathChange") = "True"
        resident.Run(setting)

        Dim window = OpenExplorer(Folder("changed"))
        WaitFor(Function() CObj(resident).IsExplorerHandle(window))
        Assert.True(CObj(resident).IsExplorerHandle(window))
        NativeMethod.PostMessage(window, NativeMethod.WM_CLOSE, IntPtr.Zero, IntPtr.Zero)
        WaitFor(Function() Not CObj(resident).IsExplorerHandle(window))
        ' The result is read before Shutdown and asserted after it, so a failing assertion still
        ' leaves the resident stopped.
        Dim tracked As Boolean = CObj(resident).IsExplorerHandle(window)
        resident.Shutdown(setting)
        Assert.False(tracked)
    End Sub

End Class
