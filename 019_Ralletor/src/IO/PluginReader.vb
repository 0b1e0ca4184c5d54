Imports System.Collections.Generic
Imports System.Reflection

Namespace IO

    ''' <summary>A plug-in assembly and its types that derive from the requested base type.</summary>
    Public Class PluginInfo

        Public Sub New(ByVal filePath As String, ByVal assembly As Assembly, ByVal types As List(Of Type))
            Me.FilePath = filePath
            Me.Assembly = assembly
            Me.Types = types
        End Sub

        Public ReadOnly Property FilePath As String
        Public ReadOnly Property Assembly As Assembly
        Public ReadOnly Property Types As List(Of Type)

    End Class

    ''' <summary>Reads the plug-in assemblies (*.dll) of a folder.</summary>
    Public NotInheritable Class PluginReader

        ''' <summary>
        ''' The constructor is private and the class is NotInheritable, so it is used only through
        ''' its Shared function.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Every public, non-abstract class derived from baseType in the folder's assemblies, one
        ''' PluginInfo per assembly that holds any. Files named in excludedFileNames and files that
        ''' are no loadable assembly are skipped.
        ''' </summary>
        Public Shared Function GetPlugins(ByVal baseType As Type, ByVal folder As String, Optional ByVal excludedFileNames As List(Of String) = Nothing) As List(Of PluginInfo)
            Dim plugins As New List(Of PluginInfo)
            ' A null, empty or missing folder gives an empty list instead of an exception.
            If String.IsNullOrEmpty(folder) OrElse Not System.IO.Directory.Exists(folder) Then Return plugins

            Dim files As String() = System.IO.Directory.GetFiles(folder, "*.dll")
            ' Sorting by ordinal, ignoring case, fixes the load order, and so the order of the
            ' returned list, whatever order Directory.GetFiles returns.
            Array.Sort(files, StringComparer.OrdinalIgnoreCase)
            For Each file As String In files
                Dim name As String = System.IO.Path.GetFileName(file)
                ' Only the file name is compared, not the folder, and case is ignored, so
                ' "Foo.DLL" is skipped when "foo.dll" is listed.
                If excludedFileNames IsNot Nothing AndAlso
                    excludedFileNames.Exists(Function(excluded) String.Equals(excluded, name, StringComparison.OrdinalIgnoreCase)) Then
                    Continue For
                End If

                Dim asm As Assembly
                Dim exported As Type()
                Try
                    ' Files that fail with one of the four caught exceptions are skipped, while
                    ' any other exception reaches the caller. LoadFrom keeps an assembly loaded
                    ' even when it has no matching types.
                    asm = Assembly.LoadFrom(file)
                    exported = asm.GetExportedTypes()
                Catch ex As ReflectionTypeLoadException
                    Continue For
                Catch ex As BadImageFormatException
                    Continue For
                Catch ex As System.IO.FileLoadException
                    Continue For
                Catch ex As System.IO.FileNotFoundException
                    Continue For
                End Try

                Dim types As New List(Of Type)
                For Each t As Type In exported
                    ' When baseType is an interface, IsAssignableFrom also matches classes that
                    ' implement it, and the t IsNot baseType test keeps the base class itself out.
                    If t.IsClass AndAlso Not t.IsAbstract AndAlso baseType.IsAssignableFrom(t) AndAlso t IsNot baseType Then
                        types.Add(t)
                    End If
                Next
                ' Assemblies without a matching type get no PluginInfo, so each entry always has
                ' at least one type.
                If types.Count > 0 Then
                    plugins.Add(New PluginInfo(file, asm, types))
                End If
            Next
            Return plugins
        End Function

    End Class

End Namespace
