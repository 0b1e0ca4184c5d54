' Stand-in for the Windows programs that the commands start (notepad.exe, mspaint.exe, control.exe,
' explorer.exe, regedit.exe, mmc.exe, rundll32.exe, ...). Windows is the host this machine lacks: the
' build installs one copy of this program under each name the commands start, in the tree that
' %SystemRoot% and %windir% point at (stubs/windows). Run, it appends its name and command line to the
' log named by WINPROGRAMS_LOG and shows a window titled with its name and arguments. As explorer.exe
' with a folder it also records its window and folder for the Shell.Application stand-in, and its
' window holds a child of X class ShellTabWindowClass that goes up one folder on WM_COMMAND &HA022.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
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
        Dim label As New Label With {.Dock = DockStyle.Fill, .Text = name & " " & commandLine & vbCrLf & Environment.CurrentDirectory}
        form.Controls.Add(label)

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
                ' Windows' explorer window holds a tab window that goes up one folder on this command:
                ' the record changes first, so a watcher told of the new title finds the new folder.
                Dim tab As New ShellTab With {.Dock = DockStyle.Fill}
                AddHandler tab.UpFolder,
                    Sub()
                        Dim parent As String = Path.GetDirectoryName(folder)
                        If parent Is Nothing OrElse record Is Nothing Then Return
                        folder = parent
                        File.WriteAllLines(record, {folder, System.Diagnostics.Process.GetCurrentProcess().Id.ToString()})
                        File.AppendAllText(logPath, name & " up one folder: " & folder & Environment.NewLine)
                        form.Text = name & " " & folder
                        label.Text = form.Text & vbCrLf & Environment.CurrentDirectory
                    End Sub
                tab.Controls.Add(label)
                form.Controls.Add(tab)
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

''' <summary>
''' The tab window of the explorer stand-in: a direct child of its window whose X WM_CLASS is
''' ShellTabWindowClass (the Win32 stand-in's FindWindowEx matches class names against WM_CLASS),
''' raising UpFolder on WM_COMMAND with the up-one-folder command id &HA022.
''' </summary>
Friend Class ShellTab
    Inherits Control
    Implements IMessageFilter

    Public Event UpFolder As EventHandler

    ' Mono's control is an X window (its Handle) inside an outer one, the child of the form that
    ' FindWindowEx finds; Mono hands a message sent to that outer window to no control, so a filter takes it.
    Private outer As IntPtr

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        Dim display As IntPtr = XOpenDisplay(Nothing)
        Dim root, kids As IntPtr
        Dim count As Integer
        XQueryTree(display, Handle, root, outer, kids, count)
        If kids <> IntPtr.Zero Then XFree(kids)
        Dim cls As Byte() = System.Text.Encoding.ASCII.GetBytes("ShellTabWindowClass" & vbNullChar & "ShellTabWindowClass" & vbNullChar)
        XChangeProperty(display, outer, XInternAtom(display, "WM_CLASS", False), New IntPtr(31), 8, 0, cls, cls.Length)
        XCloseDisplay(display)
        Application.AddMessageFilter(Me)
    End Sub

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        If m.HWnd <> outer OrElse m.Msg <> &H111 OrElse m.WParam.ToInt32() <> &HA022 Then Return False
        RaiseEvent UpFolder(Me, EventArgs.Empty)
        Return True
    End Function

    <DllImport("libX11.so.6")> Private Shared Function XOpenDisplay(ByVal name As String) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XFree(ByVal data As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XQueryTree(ByVal display As IntPtr, ByVal w As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Shared Function XChangeProperty(ByVal display As IntPtr, ByVal w As IntPtr, ByVal prop As IntPtr, ByVal type As IntPtr, ByVal format As Integer, ByVal mode As Integer, ByVal data As Byte(), ByVal count As Integer) As Integer
    End Function

End Class
