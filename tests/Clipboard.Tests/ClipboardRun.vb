Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>Loads the clipboard plug-in from the built plug-in folder as the program does, runs its resident and its commands.</summary>
Friend Module ClipboardRun

    Friend ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Private ReadOnly plugin As PluginInfo = LoadPlugin()

    Private Function LoadPlugin() As PluginInfo
        Dim found = PluginReader.GetPlugins(GetType(CommandBase), Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = "RalletorOneTouchKeyboardPluginClipboard")
        Dim asm = found.Types(0).Assembly
        ' The tests name the plug-in's types directly: they bind to the copy the program's loader took.
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, Function(s, e) If(e.Name = asm.FullName, asm, Nothing)
        Return found
    End Function

    ''' <summary>Called by each test class's constructor, before a test method that names the plug-in's types is compiled.</summary>
    Friend Sub Load()
    End Sub

    ''' <summary>The resident as the program starts it (its static Instance), running once for all tests.</summary>
    Friend Function Resident() As ClipboardResident
        Dim r = ClipboardResident.Instance
        If r.GetAllHistoryItems() Is Nothing Then
            Dim setting = r.CreateDefaultSetting()
            r.Run(setting)
            ' Joining the viewer chain reports a change of its own: let it pass before a command waits for one.
            Pump(Function() False, 500)
        End If
        Return r
    End Function

    Friend Function Create(className As String) As CommandBase
        Return CType(Activator.CreateInstance(plugin.Types.Single(Function(t) t.Name = className)), CommandBase)
    End Function

    ''' <summary>Runs a command and pumps the message loop until it reports, at most 10 s.</summary>
    Friend Function Execute(className As String, Optional param As Dictionary(Of String, String) = Nothing) As ExecutedEventArgs
        Resident()
        Dim command = Create(className)
        Dim result As ExecutedEventArgs = Nothing
        AddHandler command.Executed, Sub(sender, e) If result Is Nothing Then result = e
        command.Execute(If(param, New Dictionary(Of String, String)))
        Pump(Function() result IsNot Nothing)
        Pump(Function() False, 300)
        Return result
    End Function

    Friend Sub Pump(done As Func(Of Boolean), Optional milliseconds As Integer = 10000)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        Do Until done() OrElse DateTime.Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>Puts text on the clipboard as another program would and waits until the resident has reported it.</summary>
    Friend Sub SetClipboardText(text As String)
        Resident()
        System.Windows.Forms.Clipboard.SetText(text)
        Pump(Function() Equals(ClipboardResident.Instance.CurrentClipboardData.Value, text))
        Pump(Function() False, 200)
    End Sub

    ''' <summary>A window of the tests holding text, in front and focused through the stand-in, with all its text selected.</summary>
    Friend Function TextWindow(text As String) As TextBox
        Dim form As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(100, 100, 400, 300), .Text = "Clipboard.Tests"}
        Dim box As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .Text = text, .HideSelection = False}
        form.Controls.Add(box)
        form.Show()
        Ralletor.Runtime.InteropServices.NativeMethodManaged.SetForegroundWindow(form.Handle)
        box.Focus()
        box.SelectAll()
        Pump(Function() False, 500)
        Return box
    End Function

End Module
