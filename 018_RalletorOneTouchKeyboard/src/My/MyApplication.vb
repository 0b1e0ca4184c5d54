' Hooks application startup, second-instance launches and crashes. Startup registers domain-wide
' handlers that load unresolved assemblies from the plugin folder and shut the process down on any
' unhandled exception. A second launch is passed to the running main form unless the shared
' upgrading or closing flag is set. Both crash handlers set the closing flag before cleanup, so
' later launches are then ignored.
Imports System.Reflection
Imports System.IO

Namespace My
Partial Friend Class MyApplication

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Domain_UnhandledException
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolveEventHandler
    End Sub

    Private Function AssemblyResolveEventHandler(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
        Try
            ' The simple name is the text before the first comma, so a full name such as "Foo,
            ' Version=..., Culture=..." maps to Foo.dll in the plugin folder.
            Dim pluginName() As String = args.Name.Split(","c)
            Dim pluginPath As String = Path.Combine(Ralletor.OneTouchKeyboard.App.Settings.PluginSetting.PluginFolder, String.Format("{0}.dll", pluginName(0)))
            If File.Exists(pluginPath) Then
                Return Assembly.LoadFrom(pluginPath)
            End If
        Catch ex As Exception
        End Try
        ' A missing file or any exception caught above returns Nothing, so the runtime reports the
        ' assembly as not found.
        Return Nothing
    End Function

    Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        If Ralletor.OneTouchKeyboard.App.ApplicationUpgrading Then
            Exit Sub
        End If
        If Ralletor.OneTouchKeyboard.App.ApplicationClosing Then
            Exit Sub
        End If
        ' Arguments from the new launch are run by the existing form; with none, the keyboard is
        ' shown with IntPtr.Zero passed in.
        If e.CommandLine.Count > 0 Then
            CType(Me.MainForm, MainForm).RunCommandLine(e.CommandLine)
        Else
            CType(Me.MainForm, MainForm).ShowKeyboard(IntPtr.Zero)
        End If
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
        Ralletor.OneTouchKeyboard.App.ApplicationClosing = True
        CType(Me.MainForm, MainForm).CleanUp()
        Dim msg As String = String.Format("エラーが発生したためアプリケーションを終了します。{0}{0}{1}", vbCrLf, e.Exception.Message)
        MessageBox.Show(msg, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        e.ExitApplication = True
    End Sub

    Private Shared Sub Domain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Ralletor.OneTouchKeyboard.App.ApplicationClosing = True
        CType(My.Application.MainForm, MainForm).CleanUp()
        Dim msg As String = String.Format("エラーが発生したためアプリケーションを終了します。{0}{0}{1}", vbCrLf, CType(e.ExceptionObject, Exception).Message)
        MessageBox.Show(msg, My.Application.Info.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        ' The process is ended directly because a domain-level unhandled exception cannot be
        ' marked as handled here.
        Environment.Exit(0)
    End Sub

End Class
End Namespace
