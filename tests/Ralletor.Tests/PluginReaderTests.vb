Imports System.Reflection
Imports System.Reflection.Emit
Imports Ralletor.IO

''' <summary>Base type the emitted plug-ins derive from, as commands derive from CommandBase.</summary>
Public MustInherit Class TestCommandBase
End Class

''' <summary>
''' Builds plug-in assemblies on disk with Reflection.Emit and checks which files and types
''' PluginReader.GetPlugins returns for them.
''' </summary>
Public Class PluginReaderTests

    ''' <summary>Writes an assembly with a command, an abstract command, an internal command and an unrelated class.</summary>
    Private Shared Sub EmitPlugin(ByVal folder As String, ByVal name As String)
        Dim asmName As New AssemblyName(name)
        ' Save access writes the assembly into folder instead of running it in this domain.
        Dim asm As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(asmName, AssemblyBuilderAccess.Save, folder)
        ' The module's file name matches the one given to Save, so the whole assembly becomes that
        ' single dll.
        Dim [module] As ModuleBuilder = asm.DefineDynamicModule(name, name & ".dll")
        Dim command As TypeBuilder = [module].DefineType(name & ".Command", TypeAttributes.Public Or TypeAttributes.Class, GetType(TestCommandBase))
        ' Command is the only type that is public, concrete and has a public constructor, so it is
        ' the one the test expects to be found.
        command.DefineDefaultConstructor(MethodAttributes.Public)
        command.CreateType()
        [module].DefineType(name & ".AbstractCommand", TypeAttributes.Public Or TypeAttributes.Abstract, GetType(TestCommandBase)).CreateType()
        Dim hidden As TypeBuilder = [module].DefineType(name & ".HiddenCommand", TypeAttributes.NotPublic, GetType(TestCommandBase))
        hidden.CreateType()
        [module].DefineType(name & ".Other", TypeAttributes.Public).CreateType()
        asm.Save(name & ".dll")
    End Sub

    <Fact>
    Public Sub GetPlugins_FindsPublicConcreteCommands_AndSkipsExcludedAndBrokenFiles()
        Dim folder As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "RalletorPluginReader" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(folder)
        ' The suffix keeps assembly names apart from those of other runs.
        Dim suffix As String = Guid.NewGuid().ToString("N")
        EmitPlugin(folder, "PluginA" & suffix)
        EmitPlugin(folder, "PluginB" & suffix)
        ' A dll that is not an assembly must be skipped rather than end the search.
        System.IO.File.WriteAllText(System.IO.Path.Combine(folder, "Broken.dll"), "not an assembly")

        ' PluginB's name is excluded in upper case, so finding only PluginA shows the exclusion
        ' match ignores case.
        Dim plugins As List(Of PluginInfo) = PluginReader.GetPlugins(GetType(TestCommandBase), folder, New List(Of String) From {"PLUGINB" & suffix.ToUpper() & ".DLL"})

        Dim plugin As PluginInfo = Assert.Single(plugins)
        Assert.Equal("PluginA" & suffix & ".dll", System.IO.Path.GetFileName(plugin.FilePath))
        Assert.Equal("PluginA" & suffix & ".Command", Assert.Single(plugin.Types).FullName)
        Assert.Equal("PluginA" & suffix, plugin.Assembly.GetName().Name)
        ' A folder that does not exist yields an empty list.
        Assert.Empty(PluginReader.GetPlugins(GetType(TestCommandBase), System.IO.Path.Combine(folder, "missing")))
    End Sub

End Class
