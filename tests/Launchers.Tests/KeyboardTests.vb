Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin
Imports Ralletor.Runtime.InteropServices

Public Class KeyboardTests

    Private Const Keyboard As String = "RalletorOneTouchKeyboardPluginKeyboard"

    ''' <summary>
    ''' Polls the condition every 20 ms and stops after ten seconds. A timeout returns silently, so
    ''' each caller asserts afterwards. With messages False it pumps nothing on the calling thread,
    ''' which the typing test relies on.
    ''' </summary>
    Private Shared Sub Pump(until As Func(Of Boolean), Optional messages As Boolean = True)
        Dim limit = DateTime.Now.AddSeconds(10)
        Do Until until() OrElse DateTime.Now > limit
            If messages Then Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub KeyAndAutoInputTypeIntoTheFocusedWindow()
        ' The window typed into runs its own message loop on a thread of its own, as another program's would.
        Dim boxes As TextBox() = Nothing
        ' The Shown handler sets this once the form is in the foreground and the first box has
        ' focus. The test thread waits on it before it sends any keys.
        Dim ready As New Threading.ManualResetEvent(False)
        Dim form As Form = Nothing
        Dim ui As New Threading.Thread(Sub()
                                          form = New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Drawing.Rectangle(100, 100, 300, 200)}
                                          boxes = {New TextBox, New TextBox With {.Top = 40}, New TextBox With {.Top = 80}}
                                          form.Controls.AddRange(boxes)
                                          AddHandler form.Shown, Sub()
                                                                     NativeMethodManaged.SetForegroundWindow(form.Handle)
                                                                     boxes(0).Focus()
                                                                     ready.Set()
                                                                 End Sub
                                          Application.Run(form)
                                      End Sub)
        ' The apartment must be set before Start. Windows Forms controls need a single-threaded
        ' apartment, and the state cannot change once the thread is running.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ' The wait is bounded. If Shown never fires, the test goes on and fails at the text
        ' assertion instead of hanging.
        ready.WaitOne(10000)
        Threading.Thread.Sleep(300)
        ' Reads all three boxes on the form's own thread through Invoke and joins them with "|".
        ' So "A||" means only the first box holds "A". Invoke returns Object, which is why callers
        ' wrap it in CStr.
        Dim text = Function() form.Invoke(Function() String.Join("|", boxes.Select(Function(b) b.Text)))
        ' The waits pump no messages here: Mono reads the process's X events on whichever thread pumps and takes the
        ' modifier state as it reads them, so this thread would read Shift's release before the window's thread types the A.
        Try
            ' Shift+A, the modifier pressed around the key.
            Execute(Keyboard, "KeyboardKey", New Dictionary(Of String, String) From {{"0_Key", "A"}, {"2_Shift", "True"}})
            ' Waits up to ten seconds, without pumping, until the first box shows the capital A
            ' that Shift produces.
            Pump(Function() CStr(text()) = "A||", False)
            Assert.Equal("A||", text())

            ' Three fields separated by Tab, the second stored encrypted.
            Execute(Keyboard, "KeyboardAutoInput", New Dictionary(Of String, String) From {
                {"1_ItemHidden", "bc"}, {"2_ItemHidden", CommandHelper.EncryptText("pass word")}, {"2_PasswordHidden", "True"}, {"3_ItemHidden", "x"}})
            ' Waits for the last field's "x". The Tab after each item moves focus, so "bc" follows
            ' the earlier "A" in box one, the decrypted password fills box two, and "x" fills box
            ' three.
            Pump(Function() CStr(text()).EndsWith("x"), False)
            Assert.Equal("Abc|pass word|x", text())
        Finally
            ' Close has to run on the form's own thread. Closing ends Application.Run there, which
            ' lets Join return.
            form.Invoke(Sub() form.Close())
            ui.Join(5000)
        End Try
    End Sub

    <Fact>
    Public Sub NumEnterIsSentAsEnter()
        ' Keypad Enter, listed as Separator for the key box, goes out as Enter (VK_RETURN 0xd).
        Dim lines = LogLines("WIN32STAND_LOG", "SendInput(", Sub() Execute(Keyboard, "KeyboardKey", New Dictionary(Of String, String) From {{"0_Key", "Num Enter"}}))
        ' Only the start of the logged key record is matched, so whatever the log writes after the
        ' comma does not matter.
        Assert.Contains(lines, Function(l) l.Contains("key {vk 0xd,"))
    End Sub

    <Theory>
    <InlineData("全角カタカナ", ImeMode.Katakana)>
    <InlineData("半角カタカナ", ImeMode.KatakanaHalf)>
    <InlineData("全角英数", ImeMode.AlphaFull)>
    <InlineData("半角英数", ImeMode.Alpha)>
    <InlineData(Nothing, ImeMode.Hiragana)>
    Public Sub ImeModeCommandSetsTheForegroundWindowsMode(name As String, expected As ImeMode)
        Using form As New Form
            form.Show()
            ' The command acts on the foreground window, so the test's own form is brought to the
            ' front first.
            NativeMethodManaged.SetForegroundWindow(form.Handle)
            Dim param As New Dictionary(Of String, String)
            If name IsNot Nothing Then param("0_ImeMode") = name
            Dim command = Create(Keyboard, "SetImeMode")
            Dim done = False
            ' The handler is attached before Execute so a synchronous Executed is not missed. Pump
            ' then waits, pumping messages, up to ten seconds before the mode is read.
            AddHandler command.Executed, Sub(sender, e) done = True
            command.Execute(param)
            Pump(Function() done)
            Assert.Equal(expected, NativeMethodManaged.GetImeMode())
        End Using
    End Sub

    <Fact>
    Public Sub TipSettingsComeBackFromTheSettingsPage()
        ' Finds the resident plug-in file the way Create finds commands, but filters types by
        ' ResidentBase. Single fails if the folder holds no match or more than one.
        Dim plugin = Ralletor.IO.PluginReader.GetPlugins(GetType(ResidentBase), IO.Path.Combine(Root, "out", "Plugin")).
            Single(Function(p) IO.Path.GetFileNameWithoutExtension(p.FilePath) = Keyboard)
        ' The resident object comes from a shared Instance property on the plug-in's single type.
        Dim resident = CType(plugin.Types.Single().GetProperty("Instance").GetValue(Nothing), ResidentBase)
        Dim setting = resident.CreateDefaultSetting()
        ' Colours are stored as ARGB integers written as strings. An alpha of 200 checks that
        ' transparency survives the round trip through the page.
        setting("ImeKatakanaBackColor") = Drawing.Color.FromArgb(200, 10, 20, 30).ToArgb().ToString()
        setting("ImeOffForeColor") = Drawing.Color.FromArgb(255, 1, 2, 3).ToArgb().ToString()
        Dim page = CType(Activator.CreateInstance(plugin.Assembly.GetType("Ralletor.OneTouchKeyboard.Plugin.KeyboardResidentSettingControl")), ResidentSettingControl)
        ' The page gets a copy, so whatever it writes back cannot change the expected values held
        ' in setting.
        page.Setting = New Dictionary(Of String, String)(setting)
        Using form As New Form
            form.Controls.Add(page)
            form.Show()
            ' Lets the shown page handle its pending messages before UpdateParameter writes its
            ' controls back into Setting.
            Application.DoEvents()
            page.UpdateParameter()
            ' Every default key must come back unchanged, not only the two that were set.
            For Each pair In setting
                Assert.Equal(pair.Value, page.Setting(pair.Key))
            Next
        End Using
    End Sub

End Class
