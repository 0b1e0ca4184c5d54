Imports System.Windows.Forms
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Runs the Accessory plug-in's launch commands inside LogLines and checks the command lines it
''' returns, read from the log that the WINPROGRAMS_LOG variable names.
''' </summary>
Public Class AccessoryTests

    ''' <summary>
    ''' Used exactly as it stands, because it is matched against the plug-in's file name without its
    ''' extension.
    ''' </summary>
    Private Const Accessory As String = "RalletorOneTouchKeyboardPluginAccssory"

    Private Shared Function Drop(ParamArray paths As String()) As String
        ' ToFileDrop packs a list of paths into the single string that a FileDrop parameter holds.
        Return CommandHelper.ToFileDrop(paths.ToList())
    End Function

    <Fact>
    Public Sub NotepadOpensTheDroppedFile()
        ' The space in the file name means the expected command line must carry the path in
        ' quotes.
        Dim file = Path.Combine(Path.GetTempPath(), "dropped note.txt")
        IO.File.WriteAllText(file, "x")
        Dim lines = LogLines("WINPROGRAMS_LOG", "notepad.exe", Sub() Execute(Accessory, "Notepad", New Dictionary(Of String, String) From {{ParameterKeys.FileDrop, Drop(file)}}))
        Assert.Contains(String.Format("notepad.exe ""{0}""", file), lines)
    End Sub

    <Fact>
    Public Sub FileNameStartSplitsAQuotedPathAndAppendsArgumentAndDrop()
        Dim file = Path.Combine(Path.GetTempPath(), "dropped note.txt")
        IO.File.WriteAllText(file, "x")
        Dim param As New Dictionary(Of String, String) From {
            {"PathHidden", """%SystemRoot%\system32\mspaint.exe"" -a"}, {"Q_Argument", "-b"}, {ParameterKeys.FileDrop, Drop(file)}}
        Dim lines = LogLines("WINPROGRAMS_LOG", "mspaint.exe", Sub() Execute(Accessory, "FileNameStart", param))
        Assert.Contains(String.Format("mspaint.exe -a -b ""{0}""", file), lines)
    End Sub

    <Fact>
    Public Sub FolderMenuItemRunsItsFileThroughTheMenuTag()
        Dim folder = Path.Combine(Path.GetTempPath(), "menu folder")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        ' Copies a real executable so the folder holds a runnable file. The True overwrites a copy
        ' left by an earlier run.
        IO.File.Copy(Path.Combine(Environment.GetEnvironmentVariable("SystemRoot"), "system32", "osk.exe"), Path.Combine(folder, "tool.exe"), True)

        Dim command = Create(Accessory, "FileNameStart")
        Dim param As New Dictionary(Of String, String) From {{"PathHidden", folder}, {"Z_1_CreateMenu", "メニュー表示"}}
        ' A folder path together with "メニュー表示" makes the command build a menu instead of starting
        ' at once.
        Assert.True(command.UseMenu(param))
        Dim selected As ToolStripItem = Nothing
        AddHandler command.MenuSelected, Sub(sender, e) selected = e.MenuItem
        ' The menu lists the folder's contents: the subfolder "sub" and the file "tool.exe" both
        ' appear as items. Clicking an item raises MenuSelected, and that item's Tag holds the
        ' file's full path.
        Dim items = command.CreateMenu(param).OfType(Of ToolStripMenuItem)()
        Assert.Contains(items, Function(i) i.Text = "sub")
        items.Single(Function(i) i.Text = "tool.exe").PerformClick()
        Assert.Equal(Path.Combine(folder, "tool.exe"), selected.Tag)

        ' The program runs a chosen menu item as the command again, with the item's tag as MenuTag;
        ' a shell folder's item carries "folder*****file", of which the file runs.
        Dim tag = folder & "*****" & CStr(selected.Tag)
        Dim lines = LogLines("WINPROGRAMS_LOG", "tool.exe", Sub() Execute(Accessory, "FileNameStart", New Dictionary(Of String, String) From {{ParameterKeys.MenuTag, tag}}))
        Assert.Contains("tool.exe", lines)
        ' Releases the menu built by CreateMenu, using the same parameters.
        command.DeleteMenu(param)
    End Sub

End Class
