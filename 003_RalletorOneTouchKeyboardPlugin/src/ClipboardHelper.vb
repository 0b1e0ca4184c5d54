' Drives clipboard copy, cut and paste through timers and events rather than return values.
' Copy-style methods subscribe the caller's handler to ClipboardResident.ClipboardChanged, restart
' the 2-second copyTimeout, then change the clipboard; either ClipboardResident_ClipboardChanged
' or copyTimeout_Tick stops that timer and calls EnableContainsItem. Paste methods put data on the
' clipboard, wait for the change in PasteBegin_ClipboardChanged, send the paste key, and raise
' Pasted on the ClipboardDataObject about 100 ms later via pasteTimer, or with a timeout flag
' after 3 seconds via pasteTimeout. The timers and their Tag values are shared, so only one copy
' or paste should be in flight at once.
Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports Ralletor.Runtime.InteropServices
Imports System.Web

''' <summary>
''' クリップボード処理をヘルプするクラス
''' </summary>
Partial Public NotInheritable Class ClipboardHelper

#Region "Define"

	' アイコンパック名
	Public Shared ReadOnly IconPackName As String = "ClipboardIconPack.dll"

	' アイテム種別：なし
	Public Shared ReadOnly NoneItemType As Integer = 0

	' アイテム種別：テキスト
	Public Shared ReadOnly TextItemType As Integer = 1

	' アイテム種別：ファイル
	Public Shared ReadOnly FileItemType As Integer = 2

	' コピーとのタイムアウト時間
	Private Shared copyTimeout As Timer

	' 貼り付けタイムアウト時間
	Private Shared pasteTimeout As Timer

	' 貼り付けタイム
	Private Shared pasteTimer As Timer

	' コピーされないとのメッセージ
	Public Shared ReadOnly CopyTimeoutMessage As String = "クリップボードにコピーできませんでした。"

	' 切り取りされないとのメッセージ
	Public Shared ReadOnly CutTimeoutMessage As String = "切り取りできませんでした。"

	' 貼り付けられないとのメッセージ
	Public Shared ReadOnly PasteTimeoutMessage As String = "貼り付けられませんでした。"

	' 貼り付け間隔
	Public Shared ReadOnly PasteInterval As Integer = 50
	
#End Region

#Region "初期化"

	''' <summary>
	''' Private so the class is used only through its shared members.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' 初期化データ
	''' </summary>
	Shared Sub New()

		' Windows Forms timers, so Tick runs on the thread pumping messages. Intervals are
		' milliseconds: 2000 for a copy to show up, 3000 for the clipboard-set wait before a
		' paste, 100 between the paste key and the Pasted event.
		copyTimeout = New Timer()
		copyTimeout.Enabled = False
		copyTimeout.Interval = 2000

		pasteTimeout = New Timer()
		pasteTimeout.Enabled = False
		pasteTimeout.Interval = 3000

		pasteTimer = New Timer()
		pasteTimer.Enabled = False
		pasteTimer.Interval = 100

	End Sub

#End Region

#Region " Copy "

	''' <summary>
	''' クリップボードテキストの取得
	''' </summary>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CopyClipboardText(ByVal address As EventHandler(Of ClipboardEventArgs))
		' The caller's handler receives the ClipboardChanged notification that the copy key should
		' cause; attaching it before the key is sent keeps a fast notification from being missed.
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		' Stop then Start restarts the full 2-second window even if an earlier copy left the timer
		' running.
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			' クリップボードにデータを取得する
			NativeMethodManaged.SendCopyKey()
		Catch e As Exception
			' When sending the key fails, the caller's handler is detached and
			' ClipboardResident_ClipboardChanged stops the timeout and re-enables item checks
			' before the exception is rethrown, so no timeout event follows the failure.
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' クリップボードテキストの取得
	''' </summary>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CutClipboardText(ByVal address As EventHandler(Of ClipboardEventArgs))
		' Same flow as the copy overload above but sends the cut key; a timeout is still reported
		' through ClipboardChanged.
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			' クリップボードにデータを取得する
			NativeMethodManaged.SendCutKey()
		Catch e As Exception
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' クリップボードにテキストをセットする
	''' </summary>
	''' <param name="text">貼り付けられるテキスト</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CopyClipboardText(ByVal text As String, ByVal address As EventHandler(Of ClipboardEventArgs))
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			' Setting the clipboard here is what should raise ClipboardChanged for the handler
			' attached above.
			Clipboard.SetText(text)
		Catch e As Exception
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' クリップボードにテキストをセットする
	''' </summary>
	''' <param name="textData">貼り付けられるデータ</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CopyClipboardText(ByVal textData As ClipboardTextData, ByVal address As EventHandler(Of ClipboardEventArgs))
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			' Plain text is always set; CSV, HTML and RTF are added only when the data holds them,
			' so a target can pick the richest format it understands. HTML goes in as a stream
			' under the standard "Html Format" name.
			Dim obj As New DataObject()
			obj.SetText(textData.Text)
			If textData.ContainsCsv() Then
				obj.SetText(textData.Csv, TextDataFormat.CommaSeparatedValue)
			End If
			If textData.ContainsHtml() Then
				obj.SetData("Html Format", textData.HtmlStream)
			End If
			If textData.ContainsRtf() Then
				obj.SetText(textData.Rtf, TextDataFormat.Rtf)
			End If
			Clipboard.SetDataObject(obj)
		Catch e As Exception
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' クリップボードにファイル及びフォルダーをセットする
	''' </summary>
	''' <param name="f">貼り付けられるファイル及びフォルダー</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CopyClipboardFile(ByVal f As StringCollection, ByVal address As EventHandler(Of ClipboardEventArgs))
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			' Clipboard.SetFileDropList throws on a null or empty collection, which takes the
			' catch path below.
			Clipboard.SetFileDropList(f)
		Catch e As Exception
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' クリップボードにファイルをセットする
	''' </summary>
	''' <param name="clipData">貼り付けられるデータ</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub CopyClipboardItem(ByVal clipData As IClipboardItem, ByVal address As EventHandler(Of ClipboardEventArgs))
		' Dispatches on ItemType: text and file items are unwrapped to their OriginalValue; any
		' other type, including NoneItemType, puts an empty DataObject on the clipboard.
		Select Case clipData.ItemType
			Case TextItemType
				CopyClipboardText(DirectCast(clipData, ClipboardTextItem).OriginalValue, address)
			Case FileItemType
				CopyClipboardFile(DirectCast(clipData, ClipboardFileItem).OriginalValue, address)
			Case Else
				CopyClipboardObject(Nothing, address)
		End Select
	End Sub

	''' <summary>
	''' Each dictionary key becomes a clipboard format name and its value that format's data; a null
	''' dictionary yields an empty DataObject.
	''' </summary>
	Public Shared Sub CopyClipboardObject(ByVal clipData As Dictionary(Of String, Object), ByVal address As EventHandler(Of ClipboardEventArgs))
		AddHandler ClipboardResident.Instance.ClipboardChanged, address

		Dim obj As New DataObject()
		If clipData IsNot Nothing Then
			For Each c As KeyValuePair(Of String, Object) In clipData
				obj.SetData(c.Key, c.Value)
			Next
		End If

		' タイムアウト処理
		AddHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()
		copyTimeout.Start()

		Try
			Clipboard.SetDataObject(obj)
		Catch e As Exception
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, address
			ClipboardResident_ClipboardChanged()
			Throw
		End Try
	End Sub

	''' <summary>
	''' コピー時とのイベントハンドラ
	''' </summary>
	Public Shared Sub ClipboardResident_ClipboardChanged()
		' Normal end of a copy: detaches the timeout handler so it cannot fire later, then
		' re-enables clipboard item checks. Every catch block above also calls it for cleanup.
		RemoveHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		copyTimeout.Stop()

		' クリップボードデータチェックのイベント
		ClipboardResident.Instance.EnableContainsItem()
	End Sub

	''' <summary>
	''' クリップボードからデータを取得するのタイムアウト処理
	''' </summary>
	Private Shared Sub copyTimeout_Tick(ByVal sender As Object, ByVal e As EventArgs)
		' Detaches itself first so each attach produces at most one timeout; errors from the
		' removal are ignored.
		Try
			RemoveHandler copyTimeout.Tick, AddressOf copyTimeout_Tick
		Catch ex As Exception
		End Try

		' If the handler was attached more than once, every instance runs on one tick; the first
		' stops the timer and the rest return here, so the timeout is reported once.
		If Not copyTimeout.Enabled Then
			Return
		End If

		copyTimeout.Stop()

		' クリップボードデータチェックのイベント
		ClipboardResident.Instance.EnableContainsItem()

		' Reports the timeout through the same ClipboardChanged event the caller subscribed to,
		' with no data and True as the second argument.
		ClipboardResident.Instance.OnClipboardChanged(New ClipboardEventArgs(Nothing, True))
	End Sub

#End Region

#Region "パストとの処理"

	''' <summary>
	''' クリップボードにセットされたデータを貼り付ける
	''' </summary>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub PasteClipboard(ByVal address As EventHandler(Of ClipboardPastedEventArgs))
		' クリップボードからデータを取得する
		Dim obj As New ClipboardDataObject()
		' The data object goes into the shared pasteTimer.Tag so pasteTimer_Tick can raise its
		' Pasted event; any later paste call overwrites it.
		pasteTimer.Tag = obj

		' 貼り付け処理
		AddHandler obj.Pasted, address

		' Pastes whatever is already on the clipboard: the key is sent at once with no wait for a
		' clipboard change, and Pasted fires on the next pasteTimer tick about 100 ms later.
		NativeMethodManaged.SendPasteKey()

		AddHandler pasteTimer.Tick, AddressOf pasteTimer_Tick
		pasteTimer.Stop()
		pasteTimer.Start()
	End Sub

	''' <summary>
	''' テキストを貼り付ける
	''' </summary>
	''' <param name="text">貼り付けるテキスト</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub PasteClipboardText(ByVal text As String, ByVal address As EventHandler(Of ClipboardPastedEventArgs))
		Dim obj As New ClipboardDataObject()
		obj.SetText(text)

		' Subscribed before the clipboard is set so the change this set causes reaches
		' PasteBegin_ClipboardChanged, which then sends the paste key.
		AddHandler ClipboardResident.Instance.ClipboardChanged, AddressOf PasteBegin_ClipboardChanged
		pasteTimer.Tag = obj

		' False keeps the data on the clipboard only while this process runs.
		Clipboard.SetDataObject(obj, False)
		AddHandler obj.Pasted, address

		' タイムアウト処理
		AddHandler pasteTimeout.Tick, AddressOf pasteTimeout_Tick
		' pasteTimeout carries the same object, so if no clipboard change arrives within 3 seconds
		' the timeout can still raise Pasted, flagged as a timeout.
		pasteTimeout.Tag = obj
		pasteTimeout.Stop()
		pasteTimeout.Start()
	End Sub

	''' <summary>
	''' テキストを貼り付ける
	''' </summary>
	''' <param name="textData">貼り付けるデータ</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub PasteClipboardText(ByVal textData As ClipboardTextData, ByVal address As EventHandler(Of ClipboardPastedEventArgs))
		' Builds the same multi-format object as the ClipboardTextData copy overload, then follows
		' the text paste flow.
		Dim obj As New ClipboardDataObject()
		obj.SetText(textData.Text)
		If textData.ContainsCsv() Then
			obj.SetText(textData.Csv, TextDataFormat.CommaSeparatedValue)
		End If
		If textData.ContainsHtml() Then
			obj.SetData("Html Format", textData.HtmlStream)
		End If
		If textData.ContainsRtf() Then
			obj.SetText(textData.Rtf, TextDataFormat.Rtf)
		End If

		AddHandler ClipboardResident.Instance.ClipboardChanged, AddressOf PasteBegin_ClipboardChanged
		pasteTimer.Tag = obj

		Clipboard.SetDataObject(obj, False)
		AddHandler obj.Pasted, address

		' タイムアウト処理
		AddHandler pasteTimeout.Tick, AddressOf pasteTimeout_Tick
		pasteTimeout.Tag = obj
		pasteTimeout.Stop()
		pasteTimeout.Start()
	End Sub

	''' <summary>
	''' ファイル若しくはフォルダーを貼り付ける
	''' </summary>
	''' <param name="filePaths">ファイル若しくはフォルダー</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub PasteClipboardFile(ByVal filePaths As StringCollection, ByVal address As EventHandler(Of ClipboardPastedEventArgs))
		Dim obj As New ClipboardDataObject()
		obj.SetFileDropList(filePaths)

		AddHandler ClipboardResident.Instance.ClipboardChanged, AddressOf PasteBegin_ClipboardChanged
		pasteTimer.Tag = obj

		Clipboard.SetDataObject(obj, False)
		AddHandler obj.Pasted, address

		' タイムアウト処理
		AddHandler pasteTimeout.Tick, AddressOf pasteTimeout_Tick
		pasteTimeout.Tag = obj
		pasteTimeout.Stop()
		pasteTimeout.Start()
	End Sub

	''' <summary>
	''' 　クリップボードにデータを貼り付ける
	''' </summary>
	''' <param name="clipData">貼り付けられるファイル</param>
	''' <param name="address">イベントハンドラ</param>
	Public Shared Sub PasteClipboardItem(ByVal clipData As IClipboardItem, ByVal address As EventHandler(Of ClipboardPastedEventArgs))
		' Only text and file items are pasted; any other ItemType does nothing and the handler is
		' never called.
		Select Case clipData.ItemType
			Case TextItemType
				PasteClipboardText(DirectCast(clipData, ClipboardTextItem).OriginalValue, address)
			Case FileItemType
				PasteClipboardFile(DirectCast(clipData, ClipboardFileItem).OriginalValue, address)
		End Select
	End Sub

	''' <summary>
	''' 貼り付け時にタイムアウト処理
	''' </summary>
	Private Shared Sub PasteBegin_ClipboardChanged(ByVal sender As Object, ByVal e As ClipboardEventArgs)
		' One-shot: detaches itself first so later clipboard changes, including any caused by the
		' paste itself, do not send the paste key again.
		Try
			RemoveHandler ClipboardResident.Instance.ClipboardChanged, AddressOf PasteBegin_ClipboardChanged

		Catch ex As Exception
		End Try

		' クリップボードを設定失敗
		If e.Exception IsNot Nothing Then
			' A failed clipboard set is passed to the Pasted handler as the exception, via the
			' object stored in pasteTimer.Tag.
			Dim obj As ClipboardDataObject = DirectCast(pasteTimer.Tag, ClipboardDataObject)
			If obj Is Nothing Then
				Return
			End If

			obj.OnPasted(New ClipboardPastedEventArgs(e.Exception))

			Return
		End If

		' If pasteTimeout already fired and reported a timeout, a late clipboard change is ignored
		' so Pasted is not raised a second time.
		If Not pasteTimeout.Enabled Then
			Return
		End If

		'クリップボードを設定成功
		' 貼り付け処理を開始する
		NativeMethodManaged.SendPasteKey()
		' Stopping the timeout after the key is sent and then starting pasteTimer gives the target
		' about 100 ms to take the data before Pasted is raised.
		pasteTimeout.Stop()

		AddHandler pasteTimer.Tick, AddressOf pasteTimer_Tick
		pasteTimer.Stop()
		pasteTimer.Start()
	End Sub

	''' <summary>
	''' クリップボードからデータを取得するため、タイムアウト処理
	''' </summary>
	Private Shared Sub pasteTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
		' Detaches and stops before raising Pasted so the event fires once per paste;
		' ClipboardPastedEventArgs.Empty signals success.
		Try
			RemoveHandler pasteTimer.Tick, AddressOf pasteTimer_Tick
		Catch ex As Exception
		End Try

		pasteTimer.Stop()

		Dim obj As ClipboardDataObject = DirectCast(pasteTimer.Tag, ClipboardDataObject)
		If obj Is Nothing Then
			Return
		End If

		obj.OnPasted(ClipboardPastedEventArgs.Empty)
	End Sub

	''' <summary>
	''' クリップボードの貼り付け成功時の処理
	''' </summary>
	Public Shared Sub DataObjectExecute_Pasted()
		' Cancels both paste timers and their handlers, then re-enables item checks; removal
		' errors are ignored, so it can run whether or not a paste is pending.
		Try
			RemoveHandler pasteTimer.Tick, AddressOf pasteTimer_Tick
		Catch ex As Exception
		End Try
		Try
			RemoveHandler pasteTimeout.Tick, AddressOf pasteTimeout_Tick
		Catch ex As Exception
		End Try

		pasteTimer.Stop()
		pasteTimeout.Stop()

		' クリップボードデータチェックのイベント
		ClipboardResident.Instance.EnableContainsItem()
	End Sub

	''' <summary>
	''' クリップボードを設定する際にタイムアウト処理
	''' </summary>
	Private Shared Sub pasteTimeout_Tick(ByVal sender As Object, ByVal e As EventArgs)
		Try
			RemoveHandler pasteTimeout.Tick, AddressOf pasteTimeout_Tick
		Catch ex As Exception
		End Try

		' Ignores a tick after the timer was stopped, so a timeout is reported at most once.
		If Not pasteTimeout.Enabled Then
			Return
		End If

		pasteTimeout.Stop()

		' クリップボードデータチェックのイベント
		ClipboardResident.Instance.EnableContainsItem()

		Dim obj As ClipboardDataObject = DirectCast(pasteTimeout.Tag, ClipboardDataObject)
		If obj Is Nothing Then
			Return
		End If

		' Raises Pasted on the object held in pasteTimeout.Tag, with True marking the timeout.
		obj.OnPasted(New ClipboardPastedEventArgs(True))
	End Sub

#End Region

#Region "文字列追加機能"
	''' <summary>
	''' 囲み文字列を追加する文字列を取得します
	''' </summary>
	''' <param name="text">対象文字列</param>
	''' <param name="param">パラメーター</param>
	''' <returns>対象文字列に対して各行の先頭に指定された文字列を挿入した文字列を返す</returns>
	Public Shared Function GetEnclosedText(ByVal text As String, ByVal param As Dictionary(Of String, String)) As String
		' Lines split on CRLF only (Environment.NewLine on Windows, LF under Mono), so a bare LF stays inside a line. A null
		' text throws.
		Dim lines As String() = text.Split(New String() {vbCrLf}, StringSplitOptions.None)
		If lines.Length = 0 Then
			Return text
		End If

		Dim left As String = String.Empty

		If param.ContainsKey((ClipboardEnclosedParameterKey.Left)) Then
			' Only the text after the first four characters of the stored value is used, so a
			' stored value shorter than four characters throws.
			left = param(ClipboardEnclosedParameterKey.Left).Substring(4)
		End If

		Dim right As String = String.Empty
		If param.ContainsKey((ClipboardEnclosedParameterKey.Right)) Then
			right = param(ClipboardEnclosedParameterKey.Right).Substring(4)
		End If

		' Every line, including an empty last line after a trailing CRLF, gets both left and
		' right. Example: "a" CRLF "b" with left "(" and right ")" gives "(a)" CRLF "(b)"; empty
		' text gives "()".
		Dim newLines As New List(Of String)(lines)
		For i As Integer = 0 To newLines.Count - 1
			newLines(i) = String.Format("{0}{1}{2}", left, newLines(i), right)

		Next
		Return String.Join(vbCrLf, newLines.ToArray())
	End Function
#End Region

#Region "日時挿入機能"
	''' <summary>
	''' 現在の日時を取得します
	''' </summary>
	''' <param name="param">"挿入する日時のフォーマットを含んだパラメーター"</param>
	''' <returns>'フォーマットされた現在の日時</returns>
	Public Shared Function GetNowText(ByVal param As Dictionary(Of String, String)) As String
		' Without a Format key the current culture's default date-time string is returned and
		' Calendar is never read; with one, the Calendar key must also be present or the lookup
		' throws.
		If param.ContainsKey(ClipboardDateTimeParameterKey.Format) = False Then
			Return DateTime.Now.ToString()
		End If
		Dim calendar As String = param(ClipboardDateTimeParameterKey.Calendar)
		Dim cultureInfo As System.Globalization.CultureInfo
		' "和暦" formats with the Japanese era calendar, "西暦 (日本語)" with ja-JP Gregorian names, any
		' other value with en-US; False makes the culture ignore user overrides.
		Select Case calendar
			Case "和暦"
				Dim jpCalendar As System.Globalization.Calendar = New System.Globalization.JapaneseCalendar
				cultureInfo = New System.Globalization.CultureInfo("ja-JP", False)
				cultureInfo.DateTimeFormat.Calendar = jpCalendar
			Case "西暦 (日本語)"
				cultureInfo = New System.Globalization.CultureInfo("ja-JP", False)

			Case Else
				cultureInfo = New System.Globalization.CultureInfo("en-US", False)
		End Select
		Dim text As String = String.Empty
		Try
			' An invalid format string, or a date outside the chosen calendar's range, throws here
			' and falls back to the default string.
			text = DateTime.Now.ToString(param(ClipboardDateTimeParameterKey.Format), cultureInfo)
		Catch ex As Exception
			text = DateTime.Now.ToString()
		End Try
		Return text
	End Function
#End Region

#Region "連番挿入機能"
	''' <summary>
	''' 選択行の先頭に連番を挿入した文字列を返します
	''' </summary>
	''' <param name="text">対象文字列</param>
	''' <param name="param">パラメーター</param>
	''' <returns>対象文字列に対して各行の先頭に連番を挿入した文字列を返す</returns>
	Public Shared Function GetNumberingText(ByVal text As String, ByVal param As Dictionary(Of String, String)) As String
		' Splits on CRLF like GetEnclosedText, one number per line. StartNum (default 1) and
		' Increment (default 1) go through Decimal.Parse under the current culture, so a
		' non-numeric value throws.
		Dim lines As String() = text.Split(New String() {vbCrLf}, StringSplitOptions.None)
		Dim newLines As New List(Of String)
		Dim numberFirst As Boolean = True
		If param.ContainsKey(ClipboardNumberingParameterKey.LeftOrRight) Then
			' Only "前" puts the number before the line; any other value puts it after.
			numberFirst = (param(ClipboardNumberingParameterKey.LeftOrRight)) = "前"
		End If
		Dim startNum As Decimal = Decimal.One
		If param.ContainsKey((ClipboardNumberingParameterKey.StartNum)) Then
			startNum = Decimal.Parse(param(ClipboardNumberingParameterKey.StartNum))
		End If
		Dim increment As Decimal = Decimal.One
		If param.ContainsKey((ClipboardNumberingParameterKey.Increment)) Then
			increment = Decimal.Parse(param(ClipboardNumberingParameterKey.Increment))
		End If

		Dim left As String = String.Empty
		If param.ContainsKey((ClipboardNumberingParameterKey.Left)) Then
			left = param(ClipboardNumberingParameterKey.Left).Substring(4)
		End If

		Dim right As String = String.Empty
		If param.ContainsKey((ClipboardNumberingParameterKey.Right)) Then
			right = param(ClipboardNumberingParameterKey.Right).Substring(4)
		End If

		Dim isHankaku As Boolean = True
		If param.ContainsKey((ClipboardNumberingParameterKey.ZenkakuOrHankaku)) Then
			' Only "半角" keeps half-width digits; any other value converts each number to full
			' width with StrConv.
			isHankaku = (param(ClipboardNumberingParameterKey.ZenkakuOrHankaku)) = "半角"
		End If
		Dim isIndent As Boolean = False
		If param.ContainsKey(ClipboardNumberingParameterKey.Indent) Then
			' The Indent key being present turns padding on; its value is not read.
			isIndent = True
		End If

		Dim startLevel As Decimal
		Dim level As Decimal
		Dim levelLength As Decimal
		Dim length As Integer = 0
		If isIndent Then
			startLevel = If(startNum >= Decimal.Zero, startNum.ToString().Length, startNum.ToString().Length + 1)
			level = startNum + increment * (lines.Length - 1)
			levelLength = If(level >= Decimal.Zero, level.ToString().Length, level.ToString().Length + 1)
			' length is the longer string of the first and last numbers, sign and decimal point
			' included. Example: start 1, increment 1, 12 lines gives last 12, so length is 2 and
			' single-digit numbers get one pad character.
			length = Math.Max(startNum.ToString().Length, level.ToString().Length)

		End If
		Dim overflowed As Boolean = False
		For Each s As String In lines
			Dim num As String = startNum.ToString()
			If Not isHankaku Then
				num = StrConv(startNum.ToString(), VbStrConv.Wide)
			End If
			' Padding is counted on the possibly full-width digits and placed before left, so the
			' whole number group right-aligns; without indent, length is 0 and padWidth goes
			' unused.
			Dim padWidth As Integer = length - num.Length
			num = String.Format("{1}{0}{2}", num, left, right)
			If isIndent Then
				If isHankaku Then
					num = New String(" "c, padWidth) & num
				Else
					num = New String("　"c, padWidth) & num
				End If
			End If
			' Example: lines "a" and "b", start 1, increment 2, empty left, right ". ", number
			' first, gives "1. a" CRLF "3. b".
			If numberFirst Then
				newLines.Add(String.Format("{0}{1}", num, s))
			Else
				newLines.Add(String.Format("{1}{0}", num, s))
			End If

			If Not overflowed Then
				Try
					' Decimal addition throws OverflowException beyond the Decimal range; after
					' that every remaining line is numbered 0 and no further addition is tried.
					startNum = startNum + increment
				Catch ex As Exception
					overflowed = True
					startNum = 0
				End Try
			End If
		Next
		Return String.Join(vbCrLf, newLines.ToArray())
	End Function
#End Region

#Region "検索機能"
	''' <summary>
	''' 検索文字列を埋め込んだ検索URLを返します
	''' </summary>
	''' <param name="text">検索する文字列</param>
	''' <param name="param">パラメーター</param>
	''' <returns>検索文字列をエンコードして埋め込んだ検索URLを返す</returns>
	Public Shared Function GetSearchText(ByVal text As String, ByVal param As Dictionary(Of String, String)) As String
		Dim searchUrl As String = String.Empty

		' SearchUrl takes precedence; SearchUrlOld is used only when SearchUrl is missing or
		' empty. With neither, the empty URL comes back unchanged.
		If param.ContainsKey(ClipboardWebSearchParameterKey.SearchUrl) Then
			searchUrl = param(ClipboardWebSearchParameterKey.SearchUrl)
		End If

		If searchUrl = String.Empty AndAlso param.ContainsKey(ClipboardWebSearchParameterKey.SearchUrlOld) Then
			searchUrl = param(ClipboardWebSearchParameterKey.SearchUrlOld)
		End If

		Dim encodeType As Encoding = Encoding.UTF8
		If param.ContainsKey((ClipboardWebSearchParameterKey.Encode)) Then
			' The name must be one Encoding.GetEncoding knows, such as those in the
			' SearchUrlValues table, or this throws.
			encodeType = Encoding.GetEncoding(param(ClipboardWebSearchParameterKey.Encode))
		End If

		' The placeholder is encoded with the same encoding as the user's text so it matches the
		' escapes the template holds for that encoding. HttpUtility.UrlEncode writes spaces as +
		' and other bytes as lower-case %xx.
		Dim replaceText As String = System.Web.HttpUtility.UrlEncode("ワンタッチキーボード", encodeType)

		searchUrl = EncodeSearchUrl(searchUrl, System.Web.HttpUtility.UrlEncode(text, encodeType), replaceText, 0, 50)
		Return searchUrl
	End Function

	''' <summary>
	''' Replaces the first case-insensitive match of replaceText with encodeText and recurses,
	''' rescanning from the start each time. count runs from 0 to 50 before the limit check returns,
	''' so at most 51 replacements happen; the cap ends the recursion when encodeText itself
	''' contains replaceText.
	''' </summary>
	Private Shared Function EncodeSearchUrl(ByVal searchUrl As String, ByVal encodeText As String, ByVal replaceText As String, ByVal count As Integer, ByVal max As Integer) As String
		If count > max Then
			Return searchUrl
		End If

		Dim index As Integer = searchUrl.IndexOf(replaceText, StringComparison.InvariantCultureIgnoreCase)

		If index <> -1 Then
			searchUrl = searchUrl.Remove(index, replaceText.Length)
			searchUrl = searchUrl.Insert(index, encodeText)

			Return EncodeSearchUrl(searchUrl, encodeText, replaceText, count + 1, max)
		End If

		Return searchUrl
	End Function


#End Region


End Class
