Imports System.Reflection
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

Public Class SystemTests

    Private Const SystemPlugin As String = "RalletorOneTouchKeyboardPluginSystem"

    Private Shared Function Started(path As String, Optional arguments As String = "") As Process
        Return Process.Start(New ProcessStartInfo(path, arguments) With {.UseShellExecute = False})
    End Function

    <Fact>
    Public Sub KillProcessEndsProcessesByNameAndByPath()
        ' sleep under a name of this run's own: killing by name then ends no other program's sleep on the machine.
        Dim name = "sleep" & Process.GetCurrentProcess().Id, folder = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Dim path = IO.Path.Combine(folder, name), copy = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(folder, "copy")).FullName, name)
        IO.File.Copy("/bin/sleep", path, True)
        IO.File.Copy("/bin/sleep", copy, True)
        Dim first = Started(path, "60"), second = Started(copy, "60")

        Execute(SystemPlugin, "KillProcess", New Dictionary(Of String, String) From {{"0_ProcessName", name}, {"1_Path", copy}})
        Assert.True(second.WaitForExit(5000))
        Assert.False(first.HasExited)

        Execute(SystemPlugin, "KillProcess", New Dictionary(Of String, String) From {{"0_ProcessName", name}})
        Assert.True(first.WaitForExit(5000))
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ServiceListCrossesToTheHelperThroughItsWhitelist()
        Dim list As New List(Of String()) From {New String() {"cron", "再起動", ""}}
        Dim helper = Assembly.LoadFrom(IO.Path.Combine(Root, "004_RalletorOneTouchKeyboardPluginOp", "src", "bin", "Debug", "OperationService.exe"))
        Using form = CType(Activator.CreateInstance(helper.GetType("Ralletor.OneTouchKeyboard.Plugin.OperationService.ServiceControllerForm")), Form)
            Dim read = form.GetType().GetMethod("FromBase64", BindingFlags.NonPublic Or BindingFlags.Instance).MakeGenericMethod(GetType(List(Of String())))
            Dim back = CType(read.Invoke(form, {CommandHelper.ToBase64(list)}), List(Of String()))
            Assert.Equal(list(0), back(0))
            Dim other = CommandHelper.ToBase64(New List(Of Object) From {New Version(1, 0)})
            Assert.ThrowsAny(Of Exception)(Sub() read.Invoke(form, {other}))
        End Using
    End Sub

    <Fact>
    Public Sub ServiceCommandHandsTheListToTheHelperProgram()
        Dim list = CommandHelper.ToBase64(New List(Of String()) From {New String() {"cron", "再起動", ""}})
        Dim log = Environment.GetEnvironmentVariable("WIN32STAND_LOG")
        Dim start = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0L)
        Execute(SystemPlugin, "OperationService", New Dictionary(Of String, String) From {{"0_ServiceListHidden", list}})
        ' The helper, started with the form's handle and message id, asks for the list; the form answers with WM_COPYDATA.
        Dim until = DateTime.Now.AddSeconds(20), lines As String() = {}
        Do Until lines.Any(Function(l) l.Contains("WM_COPYDATA, 0x8000")) OrElse DateTime.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
            Using stream As New IO.FileStream(log, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite), reader As New IO.StreamReader(stream)
                stream.Seek(start, IO.SeekOrigin.Begin)
                lines = reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End Using
        Loop
        Assert.Contains(lines, Function(l) l.Contains("SendMessageW(0x") AndAlso l.Contains(String.Format(", 0x{0:x}, ", CUInt(Ralletor.Runtime.InteropServices.NativeMethod.RegisterWindowMessage("RalletorOneTouchKeyboardOperationServiceForm")))))
        Assert.Contains(lines, Function(l) l.Contains(String.Format("WM_COPYDATA, 0x8000, {{dwData 0, cbData {0}}}", (list.Length + 1) * 2)))
    End Sub

End Class
