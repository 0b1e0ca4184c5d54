' Stand-in for the Windows shell's Shell.Application automation object (shell32), which the plug-ins
' create late-bound by its ProgId: Windows lists the open explorer windows with their folders, and
' NameSpace gives a Folder over the real file system. Windows is the host this machine lacks; Mono's
' CreateObject finds this class by its ProgId in the assemblies beside the program.
Imports System.Diagnostics
Imports System.Runtime.InteropServices

<ProgId("Shell.Application")>
Public Class Shell

    ''' <summary>
    ''' The folder for a file system path (a drive letter names the root here) or a shell
    ''' namespace name ::{CLSID}; Nothing when there is no such folder.
    ''' </summary>
    Public Function [NameSpace](ByVal vDir As Object) As Folder
        Return Folder.Open(CStr(vDir))
    End Function

    ''' <summary>
    ''' The open explorer windows: the explorer.exe stand-in records each folder window as a file
    ''' named by its window handle, holding its folder and process id, in shell-windows beside the
    ''' WINPROGRAMS_LOG log. Records of ended processes are dropped.
    ''' </summary>
    Public Function Windows() As ShellWindows
        Dim result As New ShellWindows()
        Dim logPath As String = Environment.GetEnvironmentVariable("WINPROGRAMS_LOG")
        If String.IsNullOrEmpty(logPath) Then Return result
        Dim dir As String = Path.Combine(Path.GetDirectoryName(logPath), "shell-windows")
        If Not Directory.Exists(dir) Then Return result
        For Each record As String In Directory.GetFiles(dir).OrderBy(Function(f) File.GetCreationTimeUtc(f))
            Try
                Dim lines() As String = File.ReadAllLines(record)
                Using Process.GetProcessById(Integer.Parse(lines(1)))
                End Using
                result.Add(New ShellBrowserWindow(Long.Parse(Path.GetFileName(record)), lines(0)))
            Catch ex As ArgumentException
                File.Delete(record)
            Catch ex As IOException
            End Try
        Next
        Return result
    End Function

End Class

''' <summary>
''' The shell windows collection, indexed from zero.
''' </summary>
Public Class ShellWindows
    Implements IEnumerable

    Private ReadOnly windowList As New List(Of ShellBrowserWindow)

    Friend Sub Add(ByVal window As ShellBrowserWindow)
        windowList.Add(window)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return windowList.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Object) As ShellBrowserWindow
        Get
            Return windowList(CInt(index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return windowList.GetEnumerator()
    End Function

End Class

''' <summary>
''' One explorer window: its handle and the folder view it shows.
''' </summary>
Public Class ShellBrowserWindow

    Private ReadOnly folderPath As String

    Friend Sub New(ByVal hWnd As Long, ByVal folderPath As String)
        Me.HWND = hWnd
        Me.folderPath = folderPath
    End Sub

    Public ReadOnly Property HWND As Long

    Public ReadOnly Property Document As ShellFolderView
        Get
            Return New ShellFolderView(Folder.Open(folderPath))
        End Get
    End Property

End Class

''' <summary>
''' The folder view of an explorer window.
''' </summary>
Public Class ShellFolderView

    Friend Sub New(ByVal folder As Folder)
        Me.Folder = folder
    End Sub

    Public ReadOnly Property Folder As Folder

End Class
