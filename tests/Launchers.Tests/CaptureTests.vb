Imports System.Drawing
Imports System.Reflection
Imports Ralletor.IO
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>
''' Checks the Capture plug-in: screen captures written as numbered files with thumbnails, and the
''' resident's ring of snapshots, driven through reflection.
''' </summary>
Public Class CaptureTests

    Private Const Capture As String = "RalletorOneTouchKeyboardPluginCapture"

    <Fact>
    Public Sub ScreenCaptureWritesNumberedFilesWithThumbnails()
        Dim folder = Path.Combine(Path.GetTempPath(), "capture test")
        ' The folder is emptied so that the numbering starts again from 0.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Dim param As New Dictionary(Of String, String) From {
            {"0_OutputType", "ファイル"}, {"1_Path", Path.Combine(folder, "cap{0}.png")},
            {"2_Thumbnail", "True"}, {"3_Width", "200"}, {"4_Height", "200"}, {"5_Layout", ""}}
        ' Two runs with "{0}" in the path give cap0.png and cap1.png. Each capture also writes a
        ' thumbnail named with "thumb" before the extension.
        Execute(Capture, "ScreenCapture", param)
        Execute(Capture, "ScreenCapture", param)
        Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds.Size
        For Each name In {"cap0.png", "cap1.png"}
            Using image = New Bitmap(Path.Combine(folder, name))
                Assert.Equal(screen, image.Size)
            End Using
        Next
        ' The thumbnail keeps the aspect ratio inside the 200 x 200 box.
        Using thumb = New Bitmap(Path.Combine(folder, "cap1thumb.png"))
            Assert.Equal(200, Math.Max(thumb.Width, thumb.Height))
            ' Worked example: a 1920 x 1080 screen gives 200 on the long side and 200 × 1080 /
            ' 1920 = 112.5 on the short side. Math.Round rounds that half to the even value, 112.
            Assert.Equal(CInt(Math.Round(200 * Math.Min(screen.Width, screen.Height) / Math.Max(screen.Width, screen.Height))), Math.Min(thumb.Width, thumb.Height))
        End Using
    End Sub

    <Fact>
    Public Sub SnapShotRingKeepsTheSetCountAndWraps()
        ' The resident type is the single type that the Capture plug-in file offers for
        ' ResidentBase.
        Dim residentType = PluginReader.GetPlugins(GetType(ResidentBase), Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) Path.GetFileNameWithoutExtension(p.FilePath) = Capture).Types.Single()
        Dim resident = CType(residentType.GetProperty("Instance").GetValue(Nothing), ResidentBase)
        ' The snapshot operations are not public, so friendCall invokes a non-public instance
        ' method by name on the running instance.
        Dim friendCall = Function(name As String, args As Object()) residentType.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(resident, args)
        ' Each bitmap's width serves as its label, so reading the current snapshot's width tells
        ' which one is shown.
        Dim shown = Function() CType(residentType.GetProperty("CurrentSnapShot").GetValue(resident), Bitmap).Width
        Dim setting = resident.CreateDefaultSetting()
        ' A limit of three makes the fourth snapshot below push one out.
        setting("SMaxItemCount") = "3"
        resident.Run(setting)
        Try
            friendCall("AllDeleteSnapShot", {})
            ' With every slot empty there is no previous snapshot to move to.
            Assert.False(CBool(friendCall("ExistsPrevSnapShot", {})))
            ' Four snapshots go into a ring of three: width 10 drops out, leaving 20, 30 and 40,
            ' with 40 as the current one.
            For Each width In {10, 20, 30, 40}
                friendCall("AddSnapShot", {New Bitmap(width, 5)})
            Next
            Assert.Equal(3, CType(friendCall("GetSnapShotItems", {}), IList).Count)
            Assert.Equal(40, shown())
            ' Moving back goes 40 → 30 → 20 and then wraps to 40. Moving forward from 40 then
            ' wraps to 20.
            Assert.Equal(30, CType(friendCall("PrevSnapShot", {}), Bitmap).Width)
            Assert.Equal(20, CType(friendCall("PrevSnapShot", {}), Bitmap).Width)
            Assert.Equal(40, CType(friendCall("PrevSnapShot", {}), Bitmap).Width)
            Assert.Equal(20, CType(friendCall("NextSnapShot", {}), Bitmap).Width)
            ' Deletes the current snapshot, so the ring shrinks from three items to two.
            friendCall("DeleteSnapShot", {})
            Assert.Equal(2, CType(friendCall("GetSnapShotItems", {}), IList).Count)
        Finally
            ' Shuts the static resident down even when an assertion fails, so it is not left
            ' running for later tests.
            resident.Shutdown(setting)
        End Try
    End Sub

End Class
