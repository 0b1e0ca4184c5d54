' Shared helpers for a plugin that works with Explorer. They build a command-line argument string
' from a list of lines and resolve a path to a shell item ID list. They also return the foreground
' window only when it is a live top-level window. CreateArgument relies on IsFileDrop to decide
' whether to quote the lines, and the private constructor prevents instances.
Imports System.IO
Imports System.Runtime.InteropServices
Imports Ralletor.Runtime.InteropServices

Friend MustInherit Class ExplorerHelper
    Private Sub New()
    End Sub

    Public Shared ReadOnly IconPackName As String = "ExplorerIconPack.dll"

    ''' <summary>Indexes into the icon pack, which lists the commands in class-name order.</summary>
    Public Enum IconIndex
        XP_RecycleBin = 12
        Vista_RecycleBin = 13
        XP_SendTo = 14
        Vista_SendTo = 15
    End Enum


    Public Shared Function CreateArgument(ByVal lines As List(Of String)) As String
        ' An empty list passes IsFileDrop, because no line fails, so it yields a space followed by
        ' two quote characters.
        If ExplorerHelper.IsFileDrop(lines) Then
            ' The separator is quote, space, quote, so existing paths a and b become a leading
            ' space followed by "a" "b".
            Return " """ & String.Join(String.Format("{0} {0}", """"c), lines.ToArray()) & """"
        End If
        ' Lines that are not all existing paths are joined unquoted with single spaces, again
        ' after a leading space.
        Return " " & String.Join(" ", lines.ToArray())
    End Function

    Private Shared Function IsFileDrop(ByVal lines As List(Of String)) As Boolean
        For Each line As String In lines
            Try
                If Not (File.Exists(line) OrElse Directory.Exists(line)) Then
                    Return False
                End If
            Catch ex As Exception
                ' Any exception from the existence checks counts the line as not being a path.
                Return False
            End Try
        Next line

        Return True
    End Function

    Public Shared Function GetPidl(ByVal fullPath As String) As IntPtr
        Dim pidl = Ralletor.Runtime.InteropServices.ShellItem.GetPidlFromPath(fullPath)
        If pidl = IntPtr.Zero Then
            ' Retries the same text with a shell: prefix. IntPtr.Zero comes back only when both
            ' lookups fail.
            pidl = Ralletor.Runtime.InteropServices.ShellItem.GetPidlFromPath("shell:" & fullPath)
        End If
        Return pidl
    End Function

    Public Shared Function GetForegroundWindow() As IntPtr
        Dim hwnd = NativeMethod.GetForegroundWindow()
        If hwnd = IntPtr.Zero Then
            Return IntPtr.Zero
        End If
        ' Rejects a handle that is no longer a window, then one that is not top level. Each case
        ' returns IntPtr.Zero.
        If NativeMethod.IsWindow(hwnd) = 0 Then
            Return IntPtr.Zero
        End If
        If Not NativeMethodManaged.IsTopLevelWindow(hwnd) Then
            Return IntPtr.Zero
        End If
        Return hwnd
    End Function
End Class
