Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>Loads a command from the built plug-in folder as the program does and runs it; reads the stand-ins' logs.</summary>
Friend Module PluginRun

    ''' <summary>
    ''' Goes four folders up from the test binaries' folder. The built plug-ins are looked up in
    ''' out/Plugin under that folder.
    ''' </summary>
    Friend ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))

    ''' <summary>
    ''' Returns the arguments of an Executed event raised during Execute, or Nothing if it is raised
    ''' later or never. A missing param becomes an empty dictionary.
    ''' </summary>
    Friend Function Execute(assemblyName As String, className As String, Optional param As Dictionary(Of String, String) = Nothing) As ExecutedEventArgs
        Dim command = Create(assemblyName, className)
        Dim result As ExecutedEventArgs = Nothing
        AddHandler command.Executed, Sub(sender, e) result = e
        command.Execute(If(param, New Dictionary(Of String, String)))
        Return result
    End Function

    Friend Function Create(assemblyName As String, className As String) As CommandBase
        ' Single throws when no plug-in file, or more than one, has that name.
        Dim plugin = PluginReader.GetPlugins(GetType(CommandBase), Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = assemblyName)
        ' Each call makes a fresh instance of the type whose simple name matches.
        Return CType(Activator.CreateInstance(plugin.Types.Single(Function(t) t.Name = className)), CommandBase)
    End Function

    ''' <summary>The lines a log gets while action runs, waiting up to 20 s for one that contains expected.</summary>
    Friend Function LogLines(variable As String, expected As String, action As Action) As String()
        Dim log = Environment.GetEnvironmentVariable(variable)
        ' Records where the log currently ends, so only lines written while action runs are read.
        ' A missing log starts from 0.
        Dim start = If(File.Exists(log), New FileInfo(log).Length, 0L)
        action()
        Dim lines As String() = {}
        ' Up to 200 reads, 100 ms apart, which is about 20 seconds. The file is re-read from start
        ' on each try.
        For i = 1 To 200
            If File.Exists(log) Then
                ' FileShare.ReadWrite lets the log be read while the writer still has it open.
                Using stream As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader As New StreamReader(stream)
                    stream.Seek(start, SeekOrigin.Begin)
                    lines = reader.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                End Using
                If lines.Any(Function(l) l.Contains(expected)) Then Exit For
            End If
            Threading.Thread.Sleep(100)
        Next
        ' On timeout this returns the last lines read, possibly none, and leaves the assertion to
        ' the caller.
        Return lines
    End Function

End Module
