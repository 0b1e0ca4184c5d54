Imports System.Net
Imports Ralletor.OneTouchKeyboard
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices
Imports Ralletor.Windows.Forms

Public Class DialogsTests

    ''' <summary>
    ''' CreateDirectory does nothing when the folder exists; only the path is returned, and the file
    ''' itself is created later by the code under test.
    ''' </summary>
    Private Shared Function TempFile(ByVal name As String) As String
        Directory.CreateDirectory(TestApp.DataFolder)
        Return Path.Combine(TestApp.DataFolder, name)
    End Function

    ''' <summary>
    ''' With break set, a "Break" parameter with an empty value is added; the multi-command test
    ''' expects such a command to end its list.
    ''' </summary>
    Private Shared Function Rec(ByVal text As String, Optional ByVal break As Boolean = False) As CommandSetting
        If break Then Return TestApp.NewSetting(GetType(RecordCommand), "Text", text, "Break", "")
        Return TestApp.NewSetting(GetType(RecordCommand), "Text", text)
    End Function

    ''' <summary>
    ''' Each key holds one recorded command whose Text names it in the Keyed output.
    ''' </summary>
    Private Shared Function Key(ByVal k As Keys, ByVal text As String) As OneTouchSetting
        Return New OneTouchSetting With {.Key = k, .CommandSettings = New List(Of CommandSetting) From {Rec(text)}}
    End Function

    Private Shared Function Keyed(ByVal settings As List(Of OneTouchSetting)) As String
        ' Sorts by the Keys value and joins "Key=Text" of each first command, e.g. A with "a" and
        ' C with "old c" give "A=a C=old c"; a setting with no commands would make
        ' CommandSettings(0) throw.
        Return String.Join(" ", From s In settings Order By s.Key Select s.Key.ToString() & "=" & s.CommandSettings(0).Parameter("Text"))
    End Function

    ''' <summary>
    ''' An .otk file written by the export holds the keys, resident settings and bars given, leaves out the parts that were
    ''' Nothing, and is applied by the settings window in each import mode: one key onto the chosen key, the same keys
    ''' overwritten, all keys replaced.
    ''' </summary>
    <Fact()> _
    Public Sub OtkRoundTripInEachImportMode()
        TestApp.Start()
        Dim otk As String = TempFile("round.otk")
        ' The resident holds one changed value and the bar a 6 x 2 thumbnail, so the import can be
        ' checked for a set value and for an image's size.
        Dim resident As New ResidentSetting With {.ClassFullName = GetType(OneTouchResident).FullName, .ResidentName = "ワンタッチ キーボード"}
        resident.Setting(OneTouchResidentSettingKey.SpotLeft) = "True"
        Dim bar As New OneTouchBarSetting With {.ScreenDock = ScreenDockStyle.Bottom, .Design = New OneTouchBarDesign(), _
                                                .GadgetSettings = New List(Of GadgetSetting), .Thumbnail = New Bitmap(6, 2)}
        ImportAndExportReWriter.ExportSettings(otk, New List(Of OneTouchSetting) From {Key(Keys.A, "a"), Key(Keys.B, "b")}, _
                                               New List(Of ResidentSetting) From {resident}, New List(Of OneTouchBarSetting) From {bar})

        Dim value As ImportAndExportValue = ImportAndExportReWriter.ImportSetting(otk)
        Assert.Equal("A=a B=b", Keyed(value.OneTouchSettings))
        Assert.Equal("True", value.ResidentSettings.Single().Setting(OneTouchResidentSettingKey.SpotLeft))
        Assert.Equal(ScreenDockStyle.Bottom, value.OneTouchBarSettings.Single().ScreenDock)
        Assert.Equal(New Size(6, 2), value.OneTouchBarSettings.Single().Thumbnail.Size)

        ' Exported again with Nothing for residents and bars; the import is expected to give
        ' Nothing for those parts, not empty lists.
        ImportAndExportReWriter.ExportSettings(otk, New List(Of OneTouchSetting) From {Key(Keys.A, "a"), Key(Keys.B, "b")}, Nothing, Nothing)
        value = ImportAndExportReWriter.ImportSetting(otk)
        Assert.Null(value.ResidentSettings)
        Assert.Null(value.OneTouchBarSettings)

        Dim form As OneTouchSettingForm = OneTouchSettingForm.GetInstance()
        ' The form is given the full key list, as the settings window has, before settings are
        ' imported into it.
        form.KeyItems = KeyHelper.KeyAllItems
        ' Each call resets the form to A = "old a" and C = "old c", runs the private import with
        ' the keys chosen from the file, and returns the result in Keyed form, so all three modes
        ' start from the same state.
        Dim import As Func(Of ImportKeyMode, Func(Of List(Of OneTouchSetting), List(Of OneTouchSetting)), String) = _
            Function(mode, choose)
                form.OneTouchSettings = New List(Of OneTouchSetting) From {Key(Keys.A, "old a"), Key(Keys.C, "old c")}
                TestApp.CallPrivate(form, "ImportOneTouchKeyboardSetting", mode, choose(ImportAndExportReWriter.ImportSetting(otk).OneTouchSettings), Nothing, Nothing)
                Return Keyed(form.OneTouchSettings)
            End Function
        ' ImportForm hands over the one checked key with the chosen key set on it.
        Assert.Equal("A=old a C=b", import(ImportKeyMode.OneKey, Function(l) New List(Of OneTouchSetting) From {l(1)}.Select(Function(s) _
                                                                              New OneTouchSetting With {.Key = Keys.C, .CommandSettings = s.CommandSettings}).ToList()))
        ' Override: A and B come from the file, and C stays because the file has no C.
        Assert.Equal("A=a B=b C=old c", import(ImportKeyMode.Override, Function(l) l))
        ' AllChange: the form's whole list is replaced, so the old C is gone.
        Assert.Equal("A=a B=b", import(ImportKeyMode.AllChange, Function(l) l))

        ' For content that is not a settings file, ImportSetting is expected to return Nothing
        ' rather than throw.
        File.WriteAllText(otk, "not a settings file")
        Assert.Null(ImportAndExportReWriter.ImportSetting(otk))
    End Sub

    ''' <summary>
    ''' The resident's theme editor exports its theme to a .otktheme file and a fresh editor imports it back, and a theme
    ''' can also be taken from an .otk file's keyboard settings.
    ''' </summary>
    <Fact()> _
    Public Sub ThemeRoundTrip()
        TestApp.Start()
        Dim themeFile As String = TempFile("a.otktheme")
        Dim saved As New Dictionary(Of String, String)
        ' An alpha of 200 is kept in the ARGB integer, so the round trip must carry the alpha as
        ' well as the colour.
        saved(OneTouchResidentSettingKey.BackColor1) = Color.FromArgb(200, 10, 20, 30).ToArgb().ToString()
        saved(OneTouchResidentSettingKey.KeyForeColor) = Color.Red.ToArgb().ToString()
        ' A text value, not a colour, so non-colour settings are checked as well.
        saved(OneTouchResidentSettingKey.BackImageLayout) = "右下"

        Dim edited As Dictionary(Of String, String) = Nothing
        ' Both controls sit on one shown form; edited is read inside the Using block, before the
        ' form and its controls are disposed.
        Using host As New Form()
            Dim exporter As New OneTouchResidentSettingControl With {.Setting = saved}
            host.Controls.Add(exporter)
            host.Show()
            TestApp.CallPrivate(exporter, "ExportTheme", themeFile)

            ' The importer starts from the resident's default setting, so the values asserted
            ' below can only come from the file.
            Dim importer As New OneTouchResidentSettingControl With {.Setting = New OneTouchResident().CreateDefaultSetting()}
            host.Controls.Add(importer)
            TestApp.CallPrivate(importer, "ImportTheme", themeFile)
            ' Setting is read only after UpdateParameter, as ClickWithoutDragKeepsTheNoticePoint
            ' also does.
            importer.UpdateParameter()
            edited = importer.Setting
        End Using
        Assert.Equal(saved(OneTouchResidentSettingKey.BackColor1), edited(OneTouchResidentSettingKey.BackColor1))
        Assert.Equal(saved(OneTouchResidentSettingKey.KeyForeColor), edited(OneTouchResidentSettingKey.KeyForeColor))
        Assert.Equal("右下", edited(OneTouchResidentSettingKey.BackImageLayout))

        Dim otk As String = TempFile("theme.otk")
        Dim resident As New ResidentSetting With {.ClassFullName = GetType(OneTouchResident).FullName, .Setting = saved}
        ' An .otk file with only the resident part: ImportTheme takes the theme from that
        ' resident's setting.
        ImportAndExportReWriter.ExportSettings(otk, Nothing, New List(Of ResidentSetting) From {resident}, Nothing)
        Assert.Equal(saved(OneTouchResidentSettingKey.KeyForeColor), ImportAndExportReWriter.ImportTheme(otk).Setting(OneTouchResidentSettingKey.KeyForeColor))
        ' With no resident settings in the file, ImportTheme is expected to return Nothing.
        ImportAndExportReWriter.ExportSettings(otk, Nothing, Nothing, Nothing)
        Assert.Null(ImportAndExportReWriter.ImportTheme(otk))
    End Sub

    ''' <summary>
    ''' A shortcut for a key runs the program with the key name, spaces removed, and "edit" first when asked.
    ''' </summary>
    <Fact()> _
    Public Sub ShortcutRunsTheProgramWithTheKey()
        TestApp.Start()
        Dim lnk As String = TempFile("key.lnk")
        Dim item As KeyItem = KeyHelper.KeyAllItems.First(Function(k) k.Key = Keys.NumPad1)
        ' Pairs the NumPad1 key item with a key setting; the shortcut is built from this pair.
        Dim keySet As New KeySet(item, Key(Keys.NumPad1, "x"))
        Dim creater As New ShortcutCreater()

        ' True puts "edit" before the key name; the key's name "Num 1", seen in the description,
        ' appears as "Num1" with its space removed.
        creater.CreateShortcut(lnk, keySet, True)
        ' Opens the written .lnk file again to read back its target, arguments and description.
        Using link As New Ralletor.IO.ShortcutFile(lnk)
            Assert.Equal(Application.ExecutablePath, link.TargetPath)
            Assert.Equal("edit Num1", link.Arguments)
            Assert.StartsWith("Num 1 キーのワンタッチキーを実行します。", link.Description)
        End Using
        ' The same path is written again with False, and only the key name is left in the
        ' arguments.
        creater.CreateShortcut(lnk, keySet, False)
        Using link As New Ralletor.IO.ShortcutFile(lnk)
            Assert.Equal("Num1", link.Arguments)
        End Using
    End Sub

    ''' <summary>
    ''' A wait holds the commands after it for its time; a multi-command chosen from a favourites menu runs its list in
    ''' order, and a command that breaks ends the list.
    ''' </summary>
    <Fact()> _
    Public Sub WaitAndMultiCommandKeepOrderAndStopAtBreak()
        TestApp.Start()
        ' Log is shared by every RecordCommand, so entries from earlier tests are cleared first.
        RecordCommand.Log.Clear()
        Dim oneTouch As New OneTouchSetting With {.CommandSettings = New List(Of CommandSetting) From { _
            Rec("1"), TestApp.NewSetting(GetType(WaitCommand), WaitCommandParameterKey.Timeout, "300"), Rec("2")}}
        Dim finished As CommandExecutedEventArgs = Nothing
        Dim executer As New CommandExecuter()
        AddHandler executer.CommandExecuted, Sub(s, e) finished = e
        Dim watch As Stopwatch = Stopwatch.StartNew()
        ' Execute returns while the 300 ms wait is still pending, so only "1" has run by then; "2"
        ' runs later on the message loop.
        executer.Execute(oneTouch, Point.Empty)
        Assert.Equal({"1"}, RecordCommand.Log)
        ' Pumps messages for up to 5 s until CommandExecuted fires, which lets the wait end and
        ' "2" run.
        Assert.True(TestApp.Pump(Function() finished IsNot Nothing, 5000))
        Assert.Equal({"1", "2"}, RecordCommand.Log)
        ' At least the 300 ms wait must have passed; the 290 lower bound leaves 10 ms for timer
        ' rounding.
        Assert.InRange(watch.ElapsedMilliseconds, 290, 5000)

        RecordCommand.Log.Clear()
        ' A multi-command named "m" whose one category holds a, a 100 ms wait, b with Break, and
        ' c.
        Dim multi As CommandSetting = TestApp.NewSetting(GetType(MultiCommand), MultiCommandParameterKey.Name, "m")
        multi.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
            New KeyValuePair(Of String, List(Of CommandSetting))("マルチ", New List(Of CommandSetting) From { _
                Rec("a"), TestApp.NewSetting(GetType(WaitCommand), WaitCommandParameterKey.Timeout, "100"), Rec("b", True), Rec("c")})}
        ' The bookmark's only category holds just the multi-command, so choosing it starts the
        ' list.
        Dim bookmark As CommandSetting = TestApp.NewSetting(GetType(BookmarkMenuCommand))
        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
            New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting) From {multi})}
        Dim item As New ExecuteCommandItem(bookmark, Point.Empty, String.Empty)
        finished = Nothing
        AddHandler item.CommandExecuted, Sub(s, e) finished = e
        ' Calls the selection handler directly, as if "m" had been picked from a shown menu; the
        ' selector gets an empty item array because no menu is shown.
        TestApp.CallPrivate(item, "commandMenuManager_MenuSelected", New MenuCommandSelector(bookmark, New ToolStripItem() {}, Point.Empty), _
                            New Ralletor.OneTouchKeyboard.MenuSelectedEventArgs(multi))
        Assert.True(TestApp.Pump(Function() finished IsNot Nothing, 5000))
        ' "c" never runs because "b" breaks the list, and the finished event reports that break.
        Assert.Equal({"a", "b"}, RecordCommand.Log)
        Assert.True(finished.Break)
    End Sub

    ''' <summary>
    ''' The favourites menu is built from the parameter: "ルート" at the top, other categories as nested submenus split at
    ''' ",", separators, and commands of missing plug-ins greyed; choosing an item raises MenuSelected with it.
    ''' </summary>
    <Fact()> _
    Public Sub BookmarkMenuFollowsItsParameter()
        TestApp.Start()
        ' Disabled and naming a class that does not exist, like a command whose plug-in is not
        ' loaded.
        Dim gone As New CommandSetting With {.CommandName = "gone", .ClassFullName = "Missing.Command", .Enabled = False}
        Dim first As CommandSetting = Rec("a")
        Dim bookmark As CommandSetting = TestApp.NewSetting(GetType(BookmarkMenuCommand))
        ' The root category holds a command, a separator and the missing one; "Sub,Deep" is
        ' expected to nest Deep inside Sub.
        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
            New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting) From {first, TestApp.NewSetting(GetType(SeparatorCommand)), gone}), _
            New KeyValuePair(Of String, List(Of CommandSetting))("Sub,Deep", New List(Of CommandSetting) From {Rec("b")})}
        Dim command As BookmarkMenuCommand = DirectCast(bookmark.Command, BookmarkMenuCommand)
        Dim items As ToolStripItem() = command.CreateMenu(bookmark)

        ' Three root entries plus one Sub submenu make four top-level items.
        Assert.Equal(4, items.Length)
        ' Each command item carries its CommandSetting in Tag, and a choice is traced back to its
        ' setting from there.
        Assert.Same(first, items(0).Tag)
        Assert.IsType(Of ToolStripSeparator)(items(1))
        Assert.False(items(2).Enabled)
        Assert.StartsWith("gone", items(2).Text)
        Assert.StartsWith("Sub", items(3).Text)
        ' Deep is the first item of Sub's drop-down, and "b" sits inside Deep.
        Dim deep As ToolStripMenuItem = DirectCast(DirectCast(items(3), ToolStripMenuItem).DropDownItems(0), ToolStripMenuItem)
        Assert.StartsWith("Deep", deep.Text)
        Assert.Equal("b", DirectCast(deep.DropDownItems(0).Tag, CommandSetting).Parameter("Text"))

        Dim chosen As ToolStripItem = Nothing
        AddHandler command.MenuSelected, Sub(s, e) chosen = e.MenuItem
        ' PerformClick must raise MenuSelected with the clicked item itself.
        items(0).PerformClick()
        Assert.Same(items(0), chosen)
    End Sub

    ''' <summary>
    ''' On the favourites page, a category renamed in its letter case only keeps its commands under the new name, and one
    ''' renamed to another category's name stays as it was.
    ''' </summary>
    <Fact()> _
    Public Sub BookmarkCategoryRenameKeepsItsCommands()
        TestApp.Start()
        Dim answer As String = Nothing
        ' ShowCategoryEditForm blocks on a modal InputBox; every 20 ms the timer fills each open
        ' box with the current answer and sets DialogResult, which closes a modal form.
        Using host As New Form(), timer As New Timer With {.Interval = 20}
            AddHandler timer.Tick, Sub()
                                       For Each box As InputBox In Application.OpenForms.OfType(Of InputBox)().ToList()
                                           box.InputValue = answer
                                           box.DialogResult = DialogResult.OK
                                       Next
                                   End Sub
            timer.Start()
            ' Three categories, and only Work holds a command; the check below expects it to stay
            ' at index 1.
            Dim control As New BookmarkMenuParameterControl With {.Parameter = New Dictionary(Of String, String), .BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
                New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting)), _
                New KeyValuePair(Of String, List(Of CommandSetting))("Work", New List(Of CommandSetting) From {Rec("a")}), _
                New KeyValuePair(Of String, List(Of CommandSetting))("Home", New List(Of CommandSetting))}}
            host.Controls.Add(control)
            host.Show()
            ' Selects Work, at index 1, as the category to rename.
            TestApp.CallPrivate(control, "SelectCategoryListViewItem", 1)
            ' The loop assigns the captured answer variable, so the timer types "work" first and
            ' then "Home".
            For Each answer In {"work", "Home"}
                TestApp.CallPrivate(control, "ShowCategoryEditForm")
                ' "work" differs from "Work" only in case and is taken as the new name; "Home" is
                ' another category's name, so that rename is refused and the names stay as they
                ' were.
                Assert.Equal("ルート work Home", String.Join(" ", control.BookmarkParameter.Select(Function(c) c.Key)))
                Assert.Equal("a", control.BookmarkParameter(1).Value.Single().Parameter("Text"))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' A command menu shown through the selector hands on the item chosen and then goes with its items' drop-downs,
    ''' whose windows would stay otherwise (Mono gives each drop-down one at once).
    ''' </summary>
    <Fact()> _
    Public Sub CommandMenuHandsOnTheChoiceAndGoesWithItsDropDowns()
        TestApp.Start()
        Dim first As CommandSetting = Rec("a")
        Dim bookmark As CommandSetting = TestApp.NewSetting(GetType(BookmarkMenuCommand))
        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
            New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting) From {first}), _
            New KeyValuePair(Of String, List(Of CommandSetting))("Sub", New List(Of CommandSetting) From {Rec("b")})}
        Dim items As ToolStripItem() = DirectCast(bookmark.Command, BookmarkMenuCommand).CreateMenu(bookmark)
        ' The selector wraps the built items, and its MenuSelected gives both the item and its
        ' setting.
        Dim selector As New MenuCommandSelector(bookmark, items, Point.Empty)
        Dim chosen As Ralletor.OneTouchKeyboard.MenuSelectedEventArgs = Nothing
        AddHandler selector.MenuSelected, Sub(s, e) chosen = e
        selector.ShowMenu()
        ' Taken after ShowMenu, so this is the drop-down of the Sub item that the shown menu uses.
        Dim subMenu As ToolStripDropDown = DirectCast(items(1), ToolStripMenuItem).DropDown
        items(0).PerformClick()
        ' Waits for both the choice and the disposal of Sub's drop-down, because the selector is
        ' expected to dispose of it once a choice is made.
        Assert.True(TestApp.Pump(Function() chosen IsNot Nothing AndAlso subMenu.IsDisposed, 5000))
        Assert.Same(first, chosen.CommandSetting)
    End Sub

    ''' <summary>
    ''' A window command picked from a command menu acts on the window that was active before the menu, not on the
    ''' program's background form that the menu took the foreground with (the window plug-in as the program loads it).
    ''' </summary>
    <Fact()> _
    Public Sub CommandPickedFromTheMenuActsOnTheWindowActiveBeforeIt()
        TestApp.Start()
        ' The same out/Plugin folder as StartedProgram.PluginFolder, reached from the base
        ' directory and loaded through PluginReader as the program loads it.
        Dim plugins As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "out", "Plugin")
        ' Single throws unless exactly one loaded command type is named WindowTopMost.
        Dim topMost As Type = Ralletor.IO.PluginReader.GetPlugins(GetType(CommandBase), plugins).SelectMany(Function(p) p.Types).Single(Function(t) t.Name = "WindowTopMost")
        Dim bookmark As CommandSetting = TestApp.NewSetting(GetType(BookmarkMenuCommand))
        bookmark.BookmarkParameter = New List(Of KeyValuePair(Of String, List(Of CommandSetting))) From { _
            New KeyValuePair(Of String, List(Of CommandSetting))("ルート", New List(Of CommandSetting) From {TestApp.NewSetting(topMost)})}
        Dim other As New Form With {.Text = "other"}
        other.Show()
        ' Makes "other" the active window and waits until the system reports it as the foreground
        ' window.
        NativeMethodManaged.SetForegroundWindow(other.Handle)
        Assert.True(TestApp.Pump(Function() NativeMethodManaged.GetForegroundWindow() = other.Handle, 5000))

        Dim executed As CommandExecutedEventArgs = Nothing
        Dim commandItem As New ExecuteCommandItem(bookmark, Point.Empty, String.Empty)
        AddHandler commandItem.CommandExecuted, Sub(s, e) executed = e
        ' Execute shows the command menu; the test then waits for a ContextMenuStrip under the
        ' point (30, 10).
        commandItem.Execute()
        ' The menu's first item is clicked once the menu is on the screen.
        Assert.True(TestApp.Pump(Function() TypeOf Control.FromHandle(NativeMethod.WindowFromPoint(New Point(30, 10))) Is ContextMenuStrip, 5000))
        ' xdotool moves the real pointer and clicks, so an X display and xdotool on the PATH are
        ' needed; WaitForExit ensures the click has been sent.
        Process.Start("xdotool", "mousemove 30 10 click 1").WaitForExit()
        Assert.True(TestApp.Pump(Function() executed IsNot Nothing, 5000))
        ' Read before "other" is closed, and asserted afterwards, so the window is closed even
        ' when the check fails.
        Dim onTop As Boolean = NativeMethodManaged.IsTopMost(other.Handle)
        other.Close()
        Assert.True(onTop)
    End Sub

    ''' <summary>
    ''' The resident finds the screen's outer corners and the edges that no other screen touches, and the tick that
    ''' watches the pointer gives corners no edge.
    ''' </summary>
    <Fact()> _
    Public Sub ResidentFindsEdgesAndCorners()
        Dim resident As New OneTouchResident()
        resident.UpdateScreenBounds()
        Dim b As Rectangle = Screen.PrimaryScreen.Bounds
        ' The expected bounds are the primary screen's alone, so this holds only with a single
        ' screen.
        Assert.Equal(b, resident.AllScreenBounds)
        Assert.Equal(MouseCorner.TopLeft, resident.ScreenCornerPoints(New Point(b.Left, b.Top)))
        ' Right and Bottom lie one past the last pixel, so the bottom-right corner is (Right - 1,
        ' Bottom - 1).
        Assert.Equal(MouseCorner.BottomRight, resident.ScreenCornerPoints(New Point(b.Right - 1, b.Bottom - 1)))
        ' The reverse map gives, for each corner, the list of its points; one screen has one point
        ' per corner.
        Assert.Equal({New Point(b.Right - 1, b.Top)}, resident.ScreenPointCorners(MouseCorner.TopRight))
        Assert.Equal(4, resident.ScreenCornerPoints.Count)
        ' Private maps keyed by screen bounds: the left edge holds the screen's left x, and the
        ' bottom edge holds its last row, Bottom - 1.
        Dim left As Dictionary(Of Rectangle, Integer) = DirectCast(TestApp.GetPrivate(resident, "spotLeftPoints"), Dictionary(Of Rectangle, Integer))
        Dim bottom As Dictionary(Of Rectangle, Integer) = DirectCast(TestApp.GetPrivate(resident, "spotBottomPoints"), Dictionary(Of Rectangle, Integer))
        Assert.Equal(b.Left, left(b))
        Assert.Equal(b.Bottom - 1, bottom(b))
    End Sub

    ''' <summary>
    ''' The about window's version check (App.VersionXmlUri) and the plug-in version check (App.PluginVersionXmlUri) read their
    ''' XML over HTTP, here served from 127.0.0.1, and find the program and a loaded plug-in older than the versions offered.
    ''' </summary>
    <Fact()> _
    Public Sub VersionChecksReadTheServedLists()
        TestApp.Start()
        ' The port comes from the process id, e.g. id 4321 gives 18321, always in 18000..18999, so
        ' runs with different ids mostly use different ports.
        Dim port As Integer = 18000 + (Process.GetCurrentProcess().Id Mod 1000)
        ' Answers are looked up by the request's AbsolutePath; any other path would throw
        ' KeyNotFoundException inside the callback.
        Dim served As New Dictionary(Of String, String) From { _
            {"/version.xml", "<version version=""99.0.0.0"" uri=""http://127.0.0.1/setup.exe""><modify>change</modify></version>"}, _
            {"/PluginVersion.xml", "<pluginVersion><plugin name=""OneTouchKeyboardDialogs.Tests"" version=""99.0.0.0"" /></pluginVersion>"}}
        Using listener As New HttpListener()
            listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
            listener.Start()
            Dim serve As AsyncCallback = Nothing
            ' serve is declared as Nothing first so that the lambda can pass itself to
            ' BeginGetContext again.
            serve = Sub(ar)
                        Dim context As HttpListenerContext
                        Try
                            ' Once the listener is closed at the end of Using, EndGetContext
                            ' throws; the catch returns, which ends the accept loop.
                            context = listener.EndGetContext(ar)
                        Catch ex As Exception
                            Return
                        End Try
                        ' Starts waiting for the next request before answering this one, so the
                        ' second check's request can be accepted.
                        listener.BeginGetContext(serve, Nothing)
                        Dim body As Byte() = Text.Encoding.UTF8.GetBytes(served(context.Request.Url.AbsolutePath))
                        context.Response.OutputStream.Write(body, 0, body.Length)
                        context.Response.Close()
                    End Sub
            listener.BeginGetContext(serve, Nothing)

            Dim appChecked As Boolean = False
            ' Kept in a variable so RemoveHandler removes the same delegate; VersionChecked is
            ' shared, so a handler left behind would still run in later tests.
            Dim appHandler As EventHandler(Of EventArgs) = Sub(s, e) appChecked = True
            AddHandler VersionChecker.VersionChecked, appHandler
            VersionChecker.LoadVersionAsync(New Uri(String.Format("http://127.0.0.1:{0}/version.xml", port)))
            Assert.True(TestApp.Pump(Function() appChecked, 10000))
            RemoveHandler VersionChecker.VersionChecked, appHandler

            Dim pluginChecked As Boolean = False
            Dim pluginHandler As EventHandler(Of EventArgs) = Sub(s, e) pluginChecked = True
            AddHandler PluginVersionChecker.VersionChecked, pluginHandler
            PluginVersionChecker.LoadVersionAsync(New Uri(String.Format("http://127.0.0.1:{0}/PluginVersion.xml", port)))
            Assert.True(TestApp.Pump(Function() pluginChecked, 10000))
            RemoveHandler PluginVersionChecker.VersionChecked, pluginHandler
        End Using
        Assert.False(VersionChecker.IsCheckError)
        Assert.False(VersionChecker.IsLastVersion)
        Assert.Equal(New Version(99, 0, 0, 0), VersionChecker.GetVersionInfo().Version)
        Assert.False(PluginVersionChecker.IsCheckError)
        Assert.Equal(New Version(99, 0, 0, 0), PluginVersionChecker.GetOpenVersion()("OneTouchKeyboardDialogs.Tests"))
        Assert.False(PluginVersionChecker.IsLastVersion)
    End Sub

End Class
