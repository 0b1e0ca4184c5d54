' Holds a fixed, ordered table of named web-search URL templates, each paired with the name of the
' character encoding its query string uses, and offers lookups over it. The table is built once
' while the shared fields are initialized and is shared by every caller; the lookups only read it.
' GetSearchValue and IsDefaultSearchName match on the display name, while GetSearchUrlName maps a
' URL template back to its display name. The stored encoding names are ones Encoding.GetEncoding
' accepts, the same form GetSearchText takes for its encoding parameter.
Imports System.Collections.Generic

Partial Public NotInheritable Class ClipboardHelper

	''' <summary>
	''' Encoding names handed to each SearchValues entry. They are declared above SearchUrlValues
	''' because shared field initializers run in declaration order; placed below it,
	''' CreateSearchUrlValues would read them before they are assigned and pass Nothing.
	''' </summary>
	Private Shared Shift_JISName As String = "Shift_JIS"
	Private Shared UTFName As String = "UTF-8"
	Private Shared EUCJPName As String = "EUC-JP"
	Private Shared ISOJPName As String = "ISO-2022-JP"

	''' <summary>
	''' Built once by CreateSearchUrlValues at type initialization. The List itself stays mutable,
	''' so any caller that adds or removes entries changes what every lookup below sees.
	''' </summary>
	Friend Shared ReadOnly SearchUrlValues As List(Of SearchValues) = CreateSearchUrlValues()

	''' <summary>
	''' Returns the built-in entries in display order. For GetSearchText to substitute the user's
	''' text, a template must contain the placeholder word percent-encoded in the encoding named by
	''' the same entry. That match ignores hex case, so both upper-case and lower-case escapes are
	''' found.
	''' </summary>
	Private Shared Function CreateSearchUrlValues() As List(Of SearchValues)
		Dim values As List(Of SearchValues) = New List(Of SearchValues)

		values.Add(New SearchValues("Amazon 検索", "http://www.amazon.co.jp/s/ref=nb_sb_noss?__mk_ja_JP=%83J%83%5E%83J%83i&url=search-alias%3Daps&field-keywords=%83%8f%83%93%83%5e%83b%83%60%83L%81%5b%83%7b%81%5b%83h", Shift_JISName))
		values.Add(New SearchValues("楽天検索", "http://search.rakuten.co.jp/search/mall/%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89/-/", UTFName))
		values.Add(New SearchValues("価格.com 検索", "http://kakaku.com/search_results/?query=%83%8F%83%93%83%5E%83b%83%60%83L%81%5B%83%7B%81%5B%83h", Shift_JISName))
		values.Add(New SearchValues("Bing 検索", "http://www.bing.com/search?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Bing 画像検索", "http://www.bing.com/images/search?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&form=QBIR", UTFName))
		values.Add(New SearchValues("Bing 動画検索", "http://www.bing.com/videos/search?q=%E3%83%AF%E3%83%B3%E3%82%BF%E3%83%83%E3%83%81%E3%82%AD%E3%83%BC%E3%83%9C%E3%83%BC%E3%83%89&form=QBVR", UTFName))
		values.Add(New SearchValues("Bing 地図検索", "http://www.bing.com/maps/default.aspx?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&mkt=ja-jp&form=byfd", UTFName))
		values.Add(New SearchValues("Bing ニュース検索", "http://www.bing.com/news/search?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&form=QBNR", UTFName))
		values.Add(New SearchValues("Google 検索", "http://www.google.co.jp/search?hl=ja&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Google 画像検索", "http://www.google.co.jp/images?hl=ja&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Google 動画検索", "http://video.google.co.jp/videosearch?hl=ja&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Google 地図検索", "http://maps.google.co.jp/maps?hl=ja&ie=utf-8&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Google 書籍検索", "http://www.google.co.jp/search?hl=ja&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&tbs=bks:1", UTFName))
		values.Add(New SearchValues("Google ニュース検索", "http://www.google.co.jp/search?hl=ja&q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&tbs=nws:1", UTFName))
		values.Add(New SearchValues("OKWave 検索", "http://okwave.jp/search?word=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Twitter 検索", "http://twitter.com/#search?q=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Yahoo 検索", "http://search.yahoo.co.jp/search?ei=UTF-8&p=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Yahoo 辞書検索", "http://dic.yahoo.co.jp/search?ei=UTF-8&p=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Yahoo 知恵袋検索", "http://search.chiebukuro.yahoo.co.jp/search/search.php?p=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Yahoo ブログ検索", "http://blog-search.yahoo.co.jp/search?p=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89&ei=UTF-8", UTFName))
		values.Add(New SearchValues("Yahoo オークション検索", "http://search.auctions.yahoo.co.jp/search/auc?p=%a5%ef%a5%f3%a5%bf%a5%c3%a5%c1%a5%ad%a1%bc%a5%dc%a1%bc%a5%c9", EUCJPName))
		values.Add(New SearchValues("Youtube 検索", "http://www.youtube.com/results?search_query=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("ニコニコ 検索", "http://www.nicovideo.jp/search/%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		values.Add(New SearchValues("Wikipedia 検索", "http://ja.wikipedia.org/wiki/%e7%89%b9%e5%88%a5:%e6%a4%9c%e7%b4%a2?search=%e3%83%af%e3%83%b3%e3%82%bf%e3%83%83%e3%83%81%e3%82%ad%e3%83%bc%e3%83%9c%e3%83%bc%e3%83%89", UTFName))
		Return values
	End Function

	''' <summary>
	''' Linear search by display name: returns the first entry whose Name equals engine, or Nothing
	''' when none does, so callers must check for Nothing before reading Url.
	''' </summary>
	Friend Shared Function GetSearchValue(ByVal engine As String) As SearchValues
		For Each value As SearchValues In SearchUrlValues
			If (value.Name = engine) Then
				Return value
			End If
		Next

		Return Nothing
	End Function

	''' <summary>
	''' True only when the argument equals the Name of a built-in entry; despite the parameter name,
	''' no URL is compared here.
	''' </summary>
	Friend Shared Function IsDefaultSearchName(ByVal url As String) As Boolean
		For Each value As SearchValues In SearchUrlValues
			If (value.Name = url) Then
				Return True
			End If
		Next
		Return False
	End Function

	''' <summary>
	''' Reverse lookup: a URL exactly equal to a built-in template yields that entry's display name,
	''' and any other value is returned unchanged, so a custom URL is shown as itself.
	''' </summary>
	Friend Shared Function GetSearchUrlName(ByVal url As String) As String
		Dim engine As String = String.Empty

		For Each value As SearchValues In SearchUrlValues
			If value.Url = url Then
				Return value.Name
			End If
		Next
		Return url
	End Function

End Class
