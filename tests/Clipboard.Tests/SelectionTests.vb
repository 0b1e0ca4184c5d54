Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>Commands on the selection of a window, end to end: keys through the stand-in, the change through the resident.</summary>
Public Class SelectionTests

    Public Sub New()
        Load()
    End Sub

    <Fact>
    Public Sub UpperConvertsTheSelectedTextInTheWindow()
        ' Sets the clipboard first, so the last assertion shows the command puts back what the
        ' clipboard held before it used the clipboard on the selection.
        SetClipboardText("before")
        Dim box = TextWindow("abc" & vbCrLf & "def")
        Dim e = Execute("ClipboardUpper")
        Dim text = box.Text
        ' The text is read before the form is closed, because closing it disposes the box.
        box.FindForm().Close()
        Assert.Null(e.Error)
        Assert.Equal("ABC" & vbCrLf & "DEF", text)
        Assert.Equal("before", System.Windows.Forms.Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub SlotCopiesTheSelectionAndPastesItIntoAnotherWindow()
        ' The source window is closed before the paste, so the paste lands in the new foreground
        ' window. That window has all its text selected, so "replaced" is overwritten by the
        ' slot's text.
        Dim source = TextWindow("slot text")
        Assert.Null(Execute("ClipboardSlot3Copy").Error)
        source.FindForm().Close()
        Assert.Equal("slot text", CStr(ClipboardResident.Instance.SlotItems(3).Value))

        Dim target = TextWindow("replaced")
        Dim e = Execute("ClipboardSlot3Paste")
        Dim text = target.Text
        target.FindForm().Close()
        Assert.Null(e.Error)
        Assert.Equal("slot text", text)
    End Sub

End Class
