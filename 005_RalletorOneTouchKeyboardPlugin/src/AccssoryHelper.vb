' Collects shared helpers for launching items: shell namespace paths for well-known folders, some
' chosen per Windows version through CommandHelper, a builder that turns a list of lines into a
' command-line argument string, and a resolver that turns a path or stored drop bytes into a shell
' item ID list pointer. The version-dependent paths are computed once, when the type is first
' initialised. GetPidl tries three sources in order and stops at the first non-zero pointer.
Imports System.Collections.Generic
Imports Ralletor.IO
Imports Ralletor.Runtime.InteropServices
Imports System.IO

Friend MustInherit Class AccssoryHelper

    Public Shared ReadOnly SpecialSeparator As String = "*****"
    ''' <summary>
    ''' Single-element array form of SpecialSeparator, shaped for the String.Split overloads that
    ''' take a string array.
    ''' </summary>
    Public Shared ReadOnly SpecialSeparators As String() = {SpecialSeparator}

    Public Shared ReadOnly DesktopPath As String = _
        Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
    Public Shared ReadOnly ComputerPath As String = _
        "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}"
    Public Shared ReadOnly ControlPanelPath As String = _
        If(CommandHelper.IsWindowsXP(), _
            "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}\::{21EC2020-3AEA-1069-A2DD-08002B30309D}", _
            "::{26EE0668-A00A-44D7-9371-BEB064C98683}")
    Public Shared ReadOnly RecycleBinPath As String = _
        "::{645FF040-5081-101B-9F08-00AA002F954E}"
    Public Shared ReadOnly NetworkPath As String = _
        If(CommandHelper.IsWindowsXP(), _
            "::{208D2C60-3AEA-1069-A2D7-08002B30309D}", _
            "::{F02C1A0D-BE21-4350-88B0-7367FC96EF3C}")
    Public Shared ReadOnly WelcomePath As String = _
        If(CommandHelper.IsWindowsVista(), _
           "::{26EE0668-A00A-44D7-9371-BEB064C98683}\5\::{CB1B7F8C-C50A-4176-B604-9E24DEE8D4D1}", _
           "::{26EE0668-A00A-44D7-9371-BEB064C98683}\0\::{CB1B7F8C-C50A-4176-B604-9E24DEE8D4D1}")
    Public Shared ReadOnly PrinterPath As String = _
        "{2227A280-3AEA-1069-A2DE-08002B30309D}"

    Public Shared ReadOnly IconPackName As String = _
        "AccssoryIconPack.dll"

    Private Sub New()
        '継承不可
    End Sub

    ''' <summary>
    ''' When every line names an existing file or folder, each is quoted and the lines are joined
    ''' with quote-space-quote, so {C:\a b, C:\c} becomes ` "C:\a b" "C:\c"`. Otherwise the lines
    ''' are joined with single spaces. Either way the result starts with a space, ready to be
    ''' appended. An empty list counts as a file drop and yields a space followed by two quotes.
    ''' </summary>
    Public Shared Function CreateArgument(lines As List(Of String)) As String
        If IsFileDrop(lines) Then
            Return " " & """" & String.Join(String.Format("{0} {0}", """"c), lines.ToArray) & """"
        Else
            Return " " & String.Join(" ", lines.ToArray)
        End If
    End Function

    ''' <summary>
    ''' A line that throws during the existence check, such as one with characters that are invalid
    ''' in a path, makes the whole list count as not a file drop.
    ''' </summary>
    Private Shared Function IsFileDrop(lines As List(Of String)) As Boolean
        For Each line As String In lines
            Try
                If Not File.Exists(line) AndAlso Not Directory.Exists(line) Then
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try
        Next
        Return True
    End Function

    ''' <summary>指定されたパスのＰＩＤＬを取得します。</summary>
    ''' <param name="fullPath">フルパス</param>
    ''' <param name="encBytes">文字列化されたバイト配列</param>
    Public Shared Function GetPidl(fullPath As String, _
                                   encBytes As String) As IntPtr
        Dim pidl As IntPtr = ShellItem.GetPidlFromPath(fullPath)
        ' Retries with the shell: prefix so that names which only resolve as shell folders still
        ' produce a pointer.
        If pidl = IntPtr.Zero Then
            pidl = ShellItem.GetPidlFromPath("shell:" & fullPath)
        End If
        ' The encoded drop bytes are the last resort and are skipped when none were stored.
        If pidl = IntPtr.Zero AndAlso encBytes <> String.Empty Then
            Try
                Dim bytesList As List(Of Byte()) = _
                    ShellItem.FromShellItemDrop(encBytes)
                pidl = ShellItem.GetPidlFromBytes(bytesList)
            Catch ex As Exception
                pidl = IntPtr.Zero
            End Try
        End If
        Return pidl
    End Function

End Class
