Imports System.Reflection
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class SystemTests

    Private Const SystemPlugin As String = "RalletorOneTouchKeyboardPluginSystem"

    ''' <summary>
    ''' Starts the binary itself without the shell, so the returned Process is the started program.
    ''' </summary>
    Private Shared Function Started(path As String, Optional arguments As String = "") As Process
        Return Process.Start(New ProcessStartInfo(path, arguments) With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub KillProcessEndsProcessesByNameAndByPath()
        ' sleep under a name of this run's own: killing by name then ends no other program's sleep on the machine.
        Dim name = "sleep" & Process.GetCurrentProcess().Id, folder = IO.Path.Combine(IO.Path.GetTempPath(), name)
        ' Two copies of sleep share one file name but sit in different folders. A kill by name
        ' matches both, while a kill by path matches only the copy.
        Dim path = IO.Path.Combine(folder, name), copy = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(folder, "copy")).FullName, name)
        IO.File.Copy("/bin/sleep", path, True)
        IO.File.Copy("/bin/sleep", copy, True)
        Dim first = Started(path, "60"), second = Started(copy, "60")

        ' Given a name and a path, the command ends only the process at that path, so first keeps
        ' running.
        Execute(SystemPlugin, "KillProcess", New Dictionary(Of String, String) From {{"0_ProcessName", name}, {"1_Path", copy}})
        Assert.True(second.WaitForExit(5000))
        Assert.False(first.HasExited)

        ' Given only the name, the command ends the remaining process.
        Execute(SystemPlugin, "KillProcess", New Dictionary(Of String, String) From {{"0_ProcessName", name}})
        Assert.True(first.WaitForExit(5000))
        ' The folder is deleted only after both processes have exited and released their files.
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub KillProcessMenuListsTheUsersOwnProcessesAndEndsThePickedOne()
        ' The "menu" suffix keeps this folder apart from the other kill test's folder.
        Dim name = "sleep" & Process.GetCurrentProcess().Id, folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), name & "menu")).FullName
        Dim path = IO.Path.Combine(folder, name)
        IO.File.Copy("/bin/sleep", path, True)
        ' One sleep of this user's own and one of another user's (nobody).
        Dim own = Started(path, "60"), other = Started("setpriv", "--reuid=65534 --regid=65534 --clear-groups " & path & " 60")
        Dim command = Create(SystemPlugin, "KillProcess"), param As New Dictionary(Of String, String)
        ' With an empty parameter the command offers a menu.
        Assert.True(command.UseMenu(param))
        Dim selected As ToolStripItem = Nothing
        ' The picked item is captured when PerformClick fires below. The following Execute reads
        ' its Tag.
        AddHandler command.MenuSelected, Sub(sender, e) selected = e.MenuItem
        ' Own sleeps keep starting while the menu is built, some after it has read the owners and before it lists the
        ' processes. The menu fails when another program's process ends while it is built (Mono's ProcessName of an ended
        ' process throws): a busy machine's run is tried again.
        Dim items As ToolStripItem() = Nothing, until = DateTime.Now.AddSeconds(30), starting As New List(Of Process)
        ' Each attempt runs alongside a task that starts 40 more sleeps, 5 ms apart. The task is
        ' awaited before a retry, so only one task adds to starting at a time. Past 30 seconds the
        ' exception is no longer caught and fails the test.
        Do
            Dim starter = Threading.Tasks.Task.Run(Sub()
                                                       For i = 1 To 40
                                                           starting.Add(Started(path, "60"))
                                                           Threading.Thread.Sleep(5)
                                                       Next
                                                   End Sub)
            Try
                items = command.CreateMenu(param)
            Catch ex As InvalidOperationException When DateTime.Now < until
            End Try
            starter.Wait()
        Loop While items Is Nothing
        ' Items are matched to processes by Tag, which holds the process id. The other user's
        ' process must not appear.
        Assert.DoesNotContain(items, Function(i) CStr(i.Tag) = other.Id.ToString())
        ' The own process is found by its id and by text that begins with its name. Single fails
        ' if it is missing or listed twice.
        items.Single(Function(i) CStr(i.Tag) = own.Id.ToString() AndAlso i.Text.StartsWith(name)).PerformClick()

        ' The program runs the picked item as the command again, with the item's tag as MenuTag.
        Execute(SystemPlugin, "KillProcess", New Dictionary(Of String, String) From {{ParameterKeys.MenuTag, CStr(selected.Tag)}})
        Assert.True(own.WaitForExit(5000))
        ' Removes the menu, then kills the other user's sleep and every extra sleep started during
        ' the retries.
        command.DeleteMenu(param)
        other.Kill()
        starting.ForEach(Sub(p) p.Kill())
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ServiceListCrossesToTheHelperThroughItsWhitelist()
        ' One entry with a service name, an operation and an empty start parameter, the shape the
        ' command sends.
        Dim list As New List(Of String()) From {New String() {"cron", "再起動", ""}}
        ' The helper program's built executable is loaded as an assembly so its private reader can
        ' be called directly.
        Dim helper = Assembly.LoadFrom(IO.Path.Combine(Root, "004_RalletorOneTouchKeyboardPluginOp", "src", "bin", "Debug", "OperationService.exe"))
        Using form = CType(Activator.CreateInstance(helper.GetType("Ralletor.OneTouchKeyboard.Plugin.OperationService.ServiceControllerForm")), Form)
            ' FromBase64 is a private generic instance method. It is closed over List(Of String())
            ' to match what the command sends.
            Dim read = form.GetType().GetMethod("FromBase64", BindingFlags.NonPublic Or BindingFlags.Instance).MakeGenericMethod(GetType(List(Of String())))
            Dim back = CType(read.Invoke(form, {CommandHelper.ToBase64(list)}), List(Of String()))
            Assert.Equal(list(0), back(0))
            Dim other = CommandHelper.ToBase64(New List(Of Object) From {New Version(1, 0)})
            ' A payload of another type, a list holding a Version, must be refused. ThrowsAny
            ' accepts any exception type, including the TargetInvocationException that Invoke
            ' wraps it in.
            Assert.ThrowsAny(Of Exception)(Sub() read.Invoke(form, {other}))
        End Using
    End Sub

    ''' <summary>
    ''' The helper program operates the services of the stand-in service manager's table and the command shows its answer:
    ''' completion, or the services it could not operate.
    ''' </summary>
    <Fact>
    Public Sub ServiceCommandOperatesTheServicesThroughTheHelperProgram()
        ' The table under SystemRoot is saved here and written back in Finally. Each line holds a
        ' name, a display name, a state and two flags, separated by tabs.
        Dim table = IO.Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "services.txt"), saved = IO.File.ReadAllLines(table)
        IO.File.WriteAllLines(table, {"Up" & vbTab & "Up Service" & vbTab & "Stopped" & vbTab & "True" & vbTab & "True",
                                      "Down" & vbTab & "Down Service" & vbTab & "Running" & vbTab & "True" & vbTab & "True",
                                      "Rest" & vbTab & "Rest Service" & vbTab & "Running" & vbTab & "True" & vbTab & "True"})
        Try
            ' The first service is named by its display name and the others by service name. Their
            ' states end as Running, Stopped and Paused, in table order.
            Assert.Equal("サービスの操作を完了しました。", Operate({"Up Service", "開始"}, {"Down", "停止"}, {"Rest", "一時停止"}))
            Assert.Equal({"Running", "Stopped", "Paused"}, IO.File.ReadAllLines(table).Select(Function(l) l.Split(vbTab(0))(2)))
            ' "Gone" is not in the table, so the message lists it with its reason. The heading
            ' ends with vbCrLf and each failed entry ends with Environment.NewLine.
            Assert.Equal("次のサービスの操作に失敗しました。" & vbCrLf & "Gone" & Environment.NewLine & "  存在しません。" & Environment.NewLine, Operate({"Rest", "再開"}, {"Gone", "開始"}))
            ' The resume of Rest took effect even though the message reports a failure.
            Assert.Equal("Running", IO.File.ReadAllLines(table)(2).Split(vbTab(0))(2))
        Finally
            IO.File.WriteAllLines(table, saved)
        End Try
    End Sub

    <Fact>
    Public Sub ServiceStartsWithItsStartParameter()
        Dim table = IO.Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "services.txt"), saved = IO.File.ReadAllLines(table)
        IO.File.WriteAllLines(table, {"Up" & vbTab & "Up Service" & vbTab & "Stopped" & vbTab & "True" & vbTab & "True"})
        Try
            Dim text As String = Nothing
            ' The start parameter holds two spaces between its words, and the logged start line
            ' has one.
            Dim lines = LogLines("WINPROGRAMS_LOG", "service Up", Sub() text = Operate({"Up", "開始", "-a  b"}))
            Assert.Equal("サービスの操作を完了しました。", text)
            Assert.Contains("service Up -a b", lines)
        Finally
            IO.File.WriteAllLines(table, saved)
        End Try
    End Sub

    ''' <summary>Runs the service command on the services and operations given, and waits for the balloon it shows.</summary>
    Private Shared Function Operate(ParamArray services As String()()) As String
        Dim text As String = Nothing
        ' Every balloon shown from now on stores its message, and the loop below ends on the first
        ' one.
        BalloonTip.Register(Sub(timeout, title, message, icon) text = message)
        ' Entries with no start parameter are padded with an empty third field.
        Dim list = services.Select(Function(s) New String() {s(0), s(1), If(s.Length > 2, s(2), "")}).ToList()
        Execute(SystemPlugin, "OperationService", New Dictionary(Of String, String) From {{"0_ServiceListHidden", CommandHelper.ToBase64(list)}})
        Dim until = DateTime.Now.AddSeconds(20)
        Do While text Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return text
    End Function

End Class
