Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>The resident's history and slots, fed by the stand-in's clipboard-viewer notices.</summary>
Public Class HistoryTests

    ''' <summary>
    ''' Load has an empty body. Calling it still touches ClipboardRun, so that module's fields load
    ''' the plug-in and hook AssemblyResolve before this class's tests bind to the plug-in's types.
    ''' </summary>
    Public Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' Reads the history in the resident's own order, with index 0 as the newest entry, as every
    ''' assertion here assumes. CStr expects each entry's value to be text.
    ''' </summary>
    Private Shared Function Texts() As List(Of String)
        Return ClipboardResident.Instance.GetAllHistoryItems().Select(Function(i) CStr(i.Value)).ToList()
    End Function

    <Fact>
    Public Sub ACopyAgainMovesTheEntryToTheFront()
        ' Copying "first" again must move the existing entry to the front, not add a second one.
        ' The history therefore starts first, second, and holds "first" once.
        SetClipboardText("first")
        SetClipboardText("second")
        SetClipboardText("first")
        Assert.Equal({"first", "second"}, Texts().Take(2))
        Assert.Single(Texts().Where(Function(t) t = "first"))
    End Sub

    <Fact>
    Public Sub AtMost49EntriesAreKept()
        ' Fifty-two copies against a limit of 49 push out entry 1 to entry 3. That leaves entry 52
        ' at index 0 and entry 4 at index 48 (52 − 48 = 4).
        For i = 1 To 52
            SetClipboardText("entry " & i)
        Next
        Assert.Equal(49, Texts().Count)
        Assert.Equal("entry 52", Texts()(0))
        Assert.Equal("entry 4", Texts()(48))
    End Sub

    <Fact>
    Public Sub ChangesWithin100MsAreReportedOnce()
        ' Sets a known starting entry before the handler is attached, so the handler sees only the
        ' two changes below.
        SetClipboardText("before")
        Dim reported As New List(Of String)
        Dim handler As EventHandler(Of ClipboardEventArgs) = Sub(s, e) reported.Add(CStr(e.Item.Value))
        AddHandler ClipboardResident.Instance.ClipboardChanged, handler
        System.Windows.Forms.Clipboard.SetText("burst 1")
        Pump(Function() Equals(ClipboardResident.Instance.CurrentClipboardData.Value, "burst 1"))
        System.Windows.Forms.Clipboard.SetText("burst 2")
        ' A fixed 600 ms pump gives a late report of "burst 2" time to arrive before the handler
        ' is removed. Only "burst 1" may be reported, yet "burst 2" must still end up at the front
        ' of the history.
        Pump(Function() False, 600)
        RemoveHandler ClipboardResident.Instance.ClipboardChanged, handler
        Assert.Equal({"burst 1"}, reported)
        Assert.Equal({"burst 2", "burst 1"}, Texts().Take(2))
    End Sub

    <Fact>
    Public Sub HistoryAndSlotsAreSavedAtShutdownAndBackAfterARestart()
        Dim resident = ClipboardRun.Resident()
        SetClipboardText("kept")
        ' Slot 7 gets the entry just copied, so both the history and a slot have something to
        ' save.
        resident.SlotItems(7) = resident.CurrentClipboardData
        Dim setting = resident.CreateDefaultSetting()
        setting("Save") = "True"
        setting("SlotSave") = "True"
        ' The new setting goes in before Shutdown, so shutdown runs with Save and SlotSave on.
        resident.UpdateSetting(setting)
        resident.Shutdown(setting)
        ' Emptying the history and the slot after shutdown proves that the values seen after Run
        ' come from what was saved, not from state left in memory.
        resident.GetAllHistoryItems().Clear()
        resident.SlotItems(7) = New ClipboardNoneItem

        resident.Run(setting)
        ' Gives the restarted resident the same 500 ms that Resident() gives a first start.
        Pump(Function() False, 500)
        Assert.Equal("kept", Texts()(0))
        Assert.Equal("kept", CStr(resident.SlotItems(7).Value))
    End Sub

End Class
