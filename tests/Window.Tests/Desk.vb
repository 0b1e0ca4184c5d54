Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

''' <summary>
''' Windows of the tests on a thread with its own message loop, as another program's windows are; the window
''' plug-in is loaded from the built plug-in folder as the program loads it, and its resident runs on that thread
''' with the hooks the program installs.
''' </summary>
Public Class Desk
    Implements IDisposable

    Public Const Plugin As String = "RalletorOneTouchKeyboardPluginWindow"
    Private Shared ReadOnly Folder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "Plugin"))

    Public ReadOnly Resident As ResidentBase
    Public ReadOnly Setting As Dictionary(Of String, String)
    Private host As Form
    Private ReadOnly ui As Threading.Thread

    Public Sub New()
        Dim residentType = PluginReader.GetPlugins(GetType(ResidentBase), Folder).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = Plugin).Types.Single()
        Resident = CType(residentType.GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Setting = Resident.CreateDefaultSetting()
        For Each side In {"Left", "Right", "Top", "Bottom"}
            Setting("S" & side) = "左側"
            Setting("SShift" & side) = "左側"
        Next
        Setting("SSnap") = "Window"
        Setting("SRight") = "右側"
        Setting("STop") = "最大化"
        Dim ready As New Threading.ManualResetEvent(False)
        ui = New Threading.Thread(Sub()
                                      host = New Form
                                      Dim unused = host.Handle
                                      GlobalHooker.Install()
                                      Resident.Run(Setting)
                                      ready.Set()
                                      Application.Run()
                                  End Sub)
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ready.WaitOne(20000)
        ' Programs that earlier tests started may still be coming up and taking the focus.
        Threading.Thread.Sleep(2000)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Invoke(Sub()
                        Resident.Shutdown(Setting)
                        GlobalHooker.Uninstall()
                        Application.ExitThread()
                    End Sub)
        ui.Join(5000)
    End Sub

    ''' <summary>A window of its own at bounds, made the active window.</summary>
    Public Function Open(bounds As Rectangle, Optional title As String = "window") As Form
        Dim form As Form = Nothing
        host.Invoke(Sub()
                        form = New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = bounds, .Text = title}
                        form.Show()
                    End Sub)
        Wait(Function() NativeMethodManaged.GetWindowBounds(form.Handle) = bounds)
        Activate(form)
        Return form
    End Function

    Public Sub Activate(form As Form)
        NativeMethodManaged.SetForegroundWindow(form.Handle)
        Wait(Function() NativeMethodManaged.GetForegroundWindow() = form.Handle)
    End Sub

    Public Sub Close(ParamArray forms As Form())
        For Each form In forms
            host.Invoke(Sub() form.Close())
        Next
    End Sub

    Public Shared Function Bounds(form As Form) As Rectangle
        Return CType(form.Invoke(Function() form.Bounds), Rectangle)
    End Function

    ''' <summary>Waits until a window's bounds are expected (the X server answers later), and returns them.</summary>
    Public Shared Function BoundsOnceAt(form As Form, expected As Rectangle) As Rectangle
        Wait(Function() Bounds(form) = expected)
        Return Bounds(form)
    End Function

    Public Shared Sub Wait(condition As Func(Of Boolean))
        Dim limit = Date.Now.AddSeconds(20)
        Do Until condition() OrElse Date.Now > limit
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Loads a command from the built plug-in folder as the program does, runs it and returns its result.</summary>
    Public Shared Function Execute(className As String, Optional param As Dictionary(Of String, String) = Nothing) As ExecutedEventArgs
        Dim plugin = PluginReader.GetPlugins(GetType(CommandBase), Folder).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = Desk.Plugin)
        Dim command = CType(Activator.CreateInstance(plugin.Types.Single(Function(t) t.Name = className)), CommandBase)
        Dim result As ExecutedEventArgs = Nothing
        AddHandler command.Executed, Sub(sender, e) result = e
        command.Execute(If(param, New Dictionary(Of String, String)))
        Return result
    End Function

End Class
