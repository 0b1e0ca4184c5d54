Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Runs the File plug-in's commands, which work on a background worker: attribute changes, moves,
''' image conversion, file lists and the file list's settings page.
''' </summary>
Public Class FileTests

    Private Const FilePlugin As String = "RalletorOneTouchKeyboardPluginFile"

    ''' <summary>
    ''' Deletes and recreates the folder so that each test starts from an empty one.
    ''' </summary>
    Private Shared Function Folder(name As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "file tools", name)
        If Directory.Exists(path) Then Directory.Delete(path, True)
        Directory.CreateDirectory(path)
        Return path
    End Function

    ''' <summary>Runs a command that works on a background worker (doing meanwhile, if given, right after it starts) and pumps messages until it reports.</summary>
    Private Shared Function Run(className As String, param As Dictionary(Of String, String), Optional meanwhile As Action = Nothing) As ExecutedEventArgs
        Dim command = Create(FilePlugin, className)
        Dim result As ExecutedEventArgs = Nothing
        ' Unlike ClipboardRun.Execute, the handler keeps the last report. On a 20 s timeout Run
        ' returns Nothing, and the caller's later use of .Error then throws.
        AddHandler command.Executed, Sub(sender, e) result = e
        command.Execute(param)
        ' Runs while the worker is still busy, which is what lets a test close the progress window
        ' before the command finishes.
        If meanwhile IsNot Nothing Then meanwhile()
        Dim until = DateTime.Now.AddSeconds(20)
        Do While result Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return result
    End Function

    <Fact>
    Public Sub AttributeChangeSetsTimesAndReadOnly()
        Dim dir = Folder("attributes")
        Dim file = IO.Path.Combine(dir, "a.txt")
        IO.File.WriteAllText(file, "a")
        ' The folder is dropped rather than the file, and the assertions check the file inside it.
        ' Each "ChangeHidden" flag picks which attribute changes; 2_LastWriteTimeHidden gives the
        ' new time as text, and "4_ReadOnly" set to 読み取り専用 makes the file read-only.
        Dim param As New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {dir})},
            {"1_CreationTimeChangeHidden", "False"}, {"2_LastWriteTimeChangeHidden", "True"}, {"2_LastWriteTimeHidden", "2001/02/03 04:05:06"},
            {"3_LastAccessTimeChangeHidden", "False"}, {"5_HiddenFileChangeHidden", "False"}, {"4_ReadOnlyChangeHidden", "True"}, {"4_ReadOnly", "読み取り専用"}}
        Assert.Null(Run("AttributeChange", param).Error)
        Assert.Equal(New DateTime(2001, 2, 3, 4, 5, 6), IO.File.GetLastWriteTime(file))
        Assert.True(New IO.FileInfo(file).IsReadOnly)
    End Sub

    <Fact>
    Public Sub FileToFolderMovesIntoTheFolderWithoutOverwriting()
        Dim source = Folder("move from"), target = Folder("move to")
        IO.File.WriteAllText(IO.Path.Combine(source, "new.txt"), "new")
        IO.File.WriteAllText(IO.Path.Combine(source, "same.txt"), "source")
        IO.File.WriteAllText(IO.Path.Combine(target, "same.txt"), "target")
        Dim balloon As String = Nothing
        ' The callback keeps the last balloon message, which the assertions below read.
        BalloonTip.Register(Sub(timeout, title, message, icon) balloon = message)
        ' No overwrite option is given, so the existing same.txt in the target must stay
        ' untouched.
        Run("FileToFolder", New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {source})}, {"1_MoveTo", target}})
        Assert.Equal("new", IO.File.ReadAllText(IO.Path.Combine(target, "new.txt")))
        ' Without 上書きする an existing name is left as it is, and the balloon says so.
        Assert.Equal("target", IO.File.ReadAllText(IO.Path.Combine(target, "same.txt")))
        Assert.True(IO.File.Exists(IO.Path.Combine(source, "same.txt")))
        Assert.Equal("上書きできないファイルが含まれています。", balloon)
        ' A folder cannot be moved into itself: the other entries go, and the balloon tells of one that cannot be moved.
        Dim inner = Directory.CreateDirectory(IO.Path.Combine(target, "inner")).FullName
        Run("FileToFolder", New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {target})}, {"1_MoveTo", inner}})
        Assert.True(IO.File.Exists(IO.Path.Combine(inner, "new.txt")))
        Assert.Equal("移動できないファイルがあります。", balloon)
    End Sub

    <Fact>
    Public Sub ImageSizeFormatChangeScalesAndConverts()
        Dim dir = Folder("images"), output = Folder("images out")
        Using image As New Bitmap(200, 100)
            image.Save(IO.Path.Combine(dir, "wide.png"), Imaging.ImageFormat.Png)
        End Using
        ' 25 % of 200 x 100 gives 50 x 25. The output name gets "_s" and the .jpg extension.
        Run("ImageSizeFormatChange", New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {IO.Path.Combine(dir, "wide.png")})},
            {"1_Save", output}, {"2_AddName", "_s"}, {"3_Format", "JPEG に変換"}, {"4_SizeHidden", "% で指定する"}, {"5_Percent", "25 %"}})
        Using result As New Bitmap(IO.Path.Combine(output, "wide_s.jpg"))
            Assert.Equal(New Size(50, 25), result.Size)
            Assert.Equal(Imaging.ImageFormat.Jpeg, result.RawFormat)
        End Using
        ' An 80 x 80 box with the aspect ratio kept scales by min(80/200, 80/100) = 0.4, giving 80
        ' x 40. With no 2_AddName the output keeps the name wide.
        Run("ImageSizeFormatChange", New Dictionary(Of String, String) From {
            {ParameterKeys.FileDrop, CommandHelper.ToFileDrop(New List(Of String) From {IO.Path.Combine(dir, "wide.png")})},
            {"1_Save", output}, {"3_Format", "BMP に変換"}, {"4_SizeHidden", "指定する"}, {"5_Width", "80"}, {"6_Height", "80"}, {"7_Layout", "縦横比を維持する"}})
        Using result As New Bitmap(IO.Path.Combine(output, "wide.bmp"))
            Assert.Equal(New Size(80, 40), result.Size)
        End Using
    End Sub

    <Fact>
    Public Sub FileListWritesTheChosenColumnsInTheChosenFormat()
        Dim dir = Folder("list")
        IO.File.WriteAllText(IO.Path.Combine(dir, "b.txt"), "bb")
        IO.File.WriteAllText(IO.Path.Combine(dir, "a.txt"), "a")
        Dim output = IO.Path.Combine(Folder("list out"), "list.txt")
        ' Each pair is a column id and its header text. The list is passed in Base64 through
        ' 2_OutputItemHidden.
        Dim columns As New List(Of KeyValuePair(Of Integer, String)) From {
            New KeyValuePair(Of Integer, String)(155, "名前"), New KeyValuePair(Of Integer, String)(1, "サイズ")}
        Dim param As New Dictionary(Of String, String) From {
            {"0_RootFolder", dir}, {"1_Save", output}, {"2_OutputItemHidden", CommandHelper.ToBase64(columns)}, {"3_OutputFormat", "タブ"}, {"4_OutputUnicode", "Unicode"}}
        Assert.Null(Run("FileList", param).Error)
        ' Own column 155 (the name) and the shell's column 1 (the size), separated by tabs, in UTF-16.
        Dim lines = IO.File.ReadAllLines(output, System.Text.Encoding.Unicode)
        Assert.Equal("名前" & vbTab & "サイズ", lines(0))
        ' The order of the rows is not fixed, so the data lines are sorted before comparing. Sizes
        ' are shown as "1 バイト" and "2 バイト".
        Assert.Equal({"a.txt" & vbTab & "1 バイト", "b.txt" & vbTab & "2 バイト"}, lines.Skip(1).OrderBy(Function(l) l))
        ' Closing the progress window while it scans (300 more entries keep it busy) cancels the run, and the list
        ' written before stays as it was.
        For i = 1 To 300
            IO.File.WriteAllText(IO.Path.Combine(dir, i & ".txt"), "")
        Next
        ' The progress form is found by its name in Application.OpenForms. Break reports that the
        ' run was cancelled.
        Assert.True(Run("FileList", param, Sub() Application.OpenForms("FileListWriterForm").Close()).Break)
        Assert.Equal(lines, IO.File.ReadAllLines(output, System.Text.Encoding.Unicode))
    End Sub

    <Fact>
    Public Sub FileListPageKeepsClearedExclusionsWithoutARootFolder()
        ' Saved before with no root folder and the hidden and system file boxes cleared.
        Dim page = Create(FilePlugin, "FileList").CreateParameterControl()
        page.Parameter = New Dictionary(Of String, String) From {{"1_Save", "list.csv"}, {"3_OutputFormat", "カンマ"}}
        Using form As New Form
            form.Controls.Add(page)
            ' The form is shown and messages pumped so the page's controls exist and are loaded
            ' before UpdateParameter reads them back.
            form.Show()
            Application.DoEvents()
            page.UpdateParameter()
        End Using
        ' The missing keys show that cleared boxes stay cleared instead of falling back to their
        ' defaults.
        Assert.False(page.Parameter.ContainsKey("8_RemoveHiddenFile"))
        Assert.False(page.Parameter.ContainsKey("9_RemoveSystem"))
    End Sub

End Class
