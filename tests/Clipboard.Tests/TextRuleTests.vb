Imports System.Globalization
Imports System.Windows.Forms
Imports Ralletor.OneTouchKeyboard.Plugin

''' <summary>The text rules, through the set-and-edit commands, which work on the clipboard itself.</summary>
Public Class TextRuleTests

    Public Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' Every edit command reads and writes the clipboard itself. Edit therefore puts the input
    ''' there, runs the command, fails the test on a reported error and returns whatever the
    ''' clipboard holds afterwards.
    ''' </summary>
    Private Shared Function Edit(command As String, text As String, Optional param As Dictionary(Of String, String) = Nothing) As String
        SetClipboardText(text)
        Dim e = Execute(command, param)
        Assert.Null(e.Error)
        Return System.Windows.Forms.Clipboard.GetText()
    End Function

    <Theory>
    <InlineData("ClipboardEditUpper", "abc Déf", "ABC DÉF")>
    <InlineData("ClipboardEditLower", "ABC Déf", "abc déf")>
    <InlineData("ClipboardEditTitleCase", "hello WORLD", "Hello World")>
    <InlineData("ClipboardEditZenkaku", "ABCｱｲｳ123", "ＡＢＣアイウ１２３")>
    <InlineData("ClipboardEditHankaku", "ＡＢＣアイウ１２３", "ABCｱｲｳ123")>
    <InlineData("ClipboardEditSortAscending", "b|c|a", "a|b|c")>
    <InlineData("ClipboardEditSortDescending", "b|c|a", "c|b|a")>
    Public Sub CaseWidthAndSort(command As String, text As String, expected As String)
        ' "|" in the inline data stands for a line break, so multi-line cases fit in one
        ' attribute. Both the input and the expected text are turned into vbCrLf.
        Assert.Equal(expected.Replace("|", vbCrLf), Edit(command, text.Replace("|", vbCrLf)))
    End Sub

    <Fact>
    Public Sub SortLeavesASingleLineAlone()
        ' Sorting works line by line, so a single line comes back unchanged even though its words
        ' are out of order.
        Assert.Equal("b a", Edit("ClipboardEditSortAscending", "b a"))
    End Sub

    <Theory>
    <InlineData("前", "半角", " (9) x|(10) y|(11) z")>
    <InlineData("前", "全角", "　(９) x|(１０) y|(１１) z")>
    <InlineData("後ろ", "半角", "x (9) |y(10) |z(11) ")>
    Public Sub NumberingPadsToTheWidestNumber(side As String, width As String, expected As String)
        ' Numbers 9, 10 and 11 come from a start of 9 and a step of 1. The widest has two digits,
        ' so 9 gets one pad before its "(": a space with 半角, an ideographic space with 全角, where
        ' the digits also become full-width. With 後ろ each number follows its line's text instead.
        Dim param As New Dictionary(Of String, String) From {{"0_LeftOrRight", side}, {"1_StartNum", "9"}, {"2_Increment", "1"},
            {"3_Left", "前 = ("}, {"4_Right", "後 = ) "}, {"5_ZenkakuOrHankaku", width}, {"6_Indent", "True"}}
        Dim result = Edit("ClipboardEditNumbering", "x|y|z".Replace("|", vbCrLf), param)
        Assert.Equal(expected.Replace("|", vbCrLf), result)
    End Sub

    <Fact>
    Public Sub EnclosingWrapsEachLine()
        Dim param As New Dictionary(Of String, String) From {{"0_Left", "前 = <b>"}, {"1_Right", "後 = </b>"}}
        ' Each line is wrapped on its own, so a two-line input gives two wrapped lines.
        Assert.Equal("<b>a</b>" & vbCrLf & "<b>b</b>", Edit("ClipboardEditEnclosed", "a" & vbCrLf & "b", param))
    End Sub

    <Fact>
    Public Sub DateTimeInTheJapaneseEraAndInEnglish()
        ' The expected date is built from a clock read taken just before the command runs.
        Dim now = DateTime.Now
        Dim era = Edit("ClipboardSetDateTime", "-", New Dictionary(Of String, String) From {{"0_Calendar", "和暦"}, {"1_Format", "ggyy年M月d日"}})
        ' The era year is the Western year minus 2018, written with two digits as "yy" gives in
        ' the format.
        Assert.Equal(String.Format("令和{0:00}年{1}月{2}日", now.Year - 2018, now.Month, now.Day), era)
        Dim english = Edit("ClipboardSetDateTime", "-", New Dictionary(Of String, String) From {{"0_Calendar", "西暦 (英語)"}, {"1_Format", "dddd MMMM d, yyyy"}})
        ' The invariant culture supplies the English day and month names that this calendar choice
        ' must produce.
        Assert.Equal(now.ToString("dddd MMMM d, yyyy", CultureInfo.InvariantCulture), english)
    End Sub

    ''' <summary>Placeholder ワンタッチキーボード as the presets write it in each encoding.</summary>
    <Theory>
    <InlineData("UTF-8", "http://s/?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&x=1", "http://s/?q=%e6%97%a5%e6%9c%ac+a%26b&x=1")>
    <InlineData("Shift_JIS", "http://s/?q=%83%8F%83%93%83%5E%83b%83%60%83L%81%5B%83%7B%81%5B%83h", "http://s/?q=%93%fa%96%7b+a%26b")>
    <InlineData("EUC-JP", "http://s/?q=%a5%ef%a5%f3%a5%bf%a5%c3%a5%c1%a5%ad%a1%bc%a5%dc%a1%bc%a5%c9", "http://s/?q=%c6%fc%cb%dc+a%26b")>
    Public Sub SearchUrlEncodesTheTextInTheEnginesEncoding(encode As String, url As String, expected As String)
        ' GetSearchText is called directly, without the clipboard. Only the placeholder changes:
        ' the space becomes "+", "&" becomes %26 in the engine's encoding, and the rest of the
        ' URL, such as "&x=1", stays as written.
        Dim param As New Dictionary(Of String, String) From {{"1_SearchUrlHidden", url}, {"2_EncodeHidden", encode}}
        Assert.Equal(expected, ClipboardHelper.GetSearchText("日本 a&b", param))
    End Sub

End Class
