' Stand-in for the Windows programs that the commands start (notepad.exe, mspaint.exe, control.exe,
' explorer.exe, regedit.exe, mmc.exe, rundll32.exe, ...). Windows is the host this machine lacks: the
' build installs one copy of this program under each name the commands start, in the tree that
' %SystemRoot% and %windir% point at (stubs/windows). Run, it appends its name and command line to the
' log named by WINPROGRAMS_LOG and shows a window titled with its name and arguments. As explorer.exe
' with a folder it also records its window and folder for the Shell.Application stand-in.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

Module WindowsProgram

    Sub Main(ByVal args() As String)
        Dim name As String = Path.GetFileName(Assembly.GetEntryAssembly().Location)
        Dim commandLine As String = String.Join(" ", args.Select(Function(a) If(a.Contains(" "), """" & a & """", a)))
        Dim logPath As String = Environment.GetEnvironmentVariable("WINPROGRAMS_LOG")
        If String.IsNullOrEmpty(logPath) Then
            logPath = Path.Combine(FindRepoRoot(), "out", "windows-programs.log")
        End If
        Directory.CreateDirectory(Path.GetDirectoryName(logPath))
        File.AppendAllText(logPath, (name & " " & commandLine).TrimEnd() & Environment.NewLine)

        Dim form As New Form With {.Text = (name & " " & commandLine).TrimEnd(), .Width = 560, .Height = 160}
        form.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = name & " " & commandLine & vbCrLf & Environment.CurrentDirectory})

        If name.Equals("explorer.exe", StringComparison.OrdinalIgnoreCase) Then
            Dim folder As String = ExplorerFolder(commandLine)
            ' Windows' explorer opens a file with its handler and a folder in a window; only a folder
            ' window is one of the shell windows that Shell.Application.Windows lists. Like Explorer,
            ' which retitles its window once it has opened the folder, the window gets its full title
            ' after it is recorded, so a watcher told of the new title finds the folder.
            If Not File.Exists(folder) Then
                Dim title As String = form.Text
                Dim record As String = Nothing
                form.Text = name
                AddHandler form.HandleCreated,
                    Sub()
                        Dim dir As String = Path.Combine(Path.GetDirectoryName(logPath), "shell-windows")
                        Directory.CreateDirectory(dir)
                        record = Path.Combine(dir, form.Handle.ToInt64().ToString())
                        File.WriteAllLines(record, {folder, System.Diagnostics.Process.GetCurrentProcess().Id.ToString()})
                    End Sub
                AddHandler form.Shown, Sub() form.Text = title
                AddHandler form.FormClosed, Sub() If record IsNot Nothing Then File.Delete(record)
            End If
        End If

        Application.Run(form)
    End Sub

    ''' <summary>
    ''' The folder an explorer command line opens: its comma-separated parts are switches (/n, /e,
    ''' /separate, /root, /select) and objects; the last object wins, a /select object names its
    ''' parent folder, and no object opens the Documents folder.
    ''' </summary>
    Private Function ExplorerFolder(ByVal commandLine As String) As String
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim selecting As Boolean = False
        For Each part As String In commandLine.Split(","c).Select(Function(p) p.Trim().Trim(""""c))
            Select Case part.ToLowerInvariant()
                Case "", "/n", "/e", "/separate", "/root"
                Case "/select"
                    selecting = True
                Case Else
                    folder = If(selecting, Path.GetDirectoryName(part), part)
                    selecting = False
            End Select
        Next
        Return folder
    End Function

    ''' <summary>
    ''' The repository holding stubs/windows, found upwards from this program's folder.
    ''' </summary>
    Private Function FindRepoRoot() As String
        Dim dir As DirectoryInfo = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do While dir.Parent IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(dir.FullName, "stubs", "windows"))
            dir = dir.Parent
        Loop
        Return dir.FullName
    End Function

End Module
