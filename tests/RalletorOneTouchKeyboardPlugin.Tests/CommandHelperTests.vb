Imports Ralletor.OneTouchKeyboard.Plugin

Public Class CommandHelperTests

    <Fact()> _
    Public Sub FileDropRoundTrip()
        Dim files As New List(Of String) From {"C:\ドキュメント\a b.txt", "D:\x", ""}
        Dim value As String = CommandHelper.ToFileDrop(files)
        ' The value is stored in a parameter dictionary, so it must be plain Base64 text.
        Assert.Matches("^[A-Za-z0-9+/=]+$", value)
        Assert.Equal(files, CommandHelper.FromFileDrop(value))
    End Sub

    <Fact()> _
    Public Sub Base64RoundTripKeepsNestedValues()
        Dim services As New List(Of String()) From {New String() {"Spooler", "印刷"}, New String() {}}
        Dim back = CommandHelper.FromBase64(Of List(Of String()))(CommandHelper.ToBase64(services))
        Assert.Equal(2, back.Count)
        Assert.Equal(services(0), back(0))
        Assert.Empty(back(1))
    End Sub

    <Fact()> _
    Public Sub EncryptedTextDecryptsToTheSameText()
        For Each text As String In New String() {"p@ss word", "日本語のパスワード", ""}
            Dim encrypted As String = CommandHelper.EncryptText(text)
            If text <> String.Empty Then Assert.DoesNotContain(text, encrypted)
            Assert.Equal(text, CommandHelper.DecryptText(encrypted))
        Next
    End Sub

End Class
