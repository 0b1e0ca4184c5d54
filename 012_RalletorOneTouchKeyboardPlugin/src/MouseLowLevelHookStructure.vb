' Turns a raw low-level mouse hook message into a button, wheel delta, screen position and action
' type. The constructor first sets Button or Delta from the message, then the action type. Each
' button press is compared with shared state left by the previous press to detect a double click,
' so how a press is reported depends on the order in which events are constructed. That state is
' held in Shared fields common to every instance.
Imports System.Drawing
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
'''システムマウスフック時に送られる情報
''' </summary>
''' <remarks>MSLLHOOKSTRUCT</remarks>
Public Structure MouseLowLevelHookStructure

	''' <summary>
	''' mouseData, flags, time and extra info are copied as they are. Location, X and Y hold the
	''' same screen point in two forms.
	''' </summary>
	Sub New(ByVal data As NativeMethod.MSLLHOOKSTRUCTMsg)
		mouseData = data.mouseData
		flags = data.flags
		time = data.time
		dwExtraInfo = data.dwExtraInfo

		Location = data.pt
		X = data.pt.X
		Y = data.pt.Y

		' Button is set only for client and non-client button messages, and Delta only for wheel
		' messages. A move keeps Button None and Delta 0.
		Select Case data.msg
			Case NativeMethod.WM_LBUTTONDOWN, _
				NativeMethod.WM_LBUTTONUP, _
				NativeMethod.WM_LBUTTONDBLCLK, _
				NativeMethod.WM_NCLBUTTONDOWN, _
				NativeMethod.WM_NCLBUTTONUP, _
				NativeMethod.WM_NCLBUTTONDBLCLK
				Button = System.Windows.Forms.MouseButtons.Left

			Case NativeMethod.WM_MBUTTONDOWN, _
				NativeMethod.WM_MBUTTONUP, _
				NativeMethod.WM_MBUTTONDBLCLK, _
				NativeMethod.WM_NCMBUTTONDOWN, _
				NativeMethod.WM_NCMBUTTONUP, _
				NativeMethod.WM_NCMBUTTONDBLCLK
				Button = System.Windows.Forms.MouseButtons.Middle

			Case NativeMethod.WM_RBUTTONDOWN, _
				NativeMethod.WM_RBUTTONUP, _
				NativeMethod.WM_RBUTTONDBLCLK, _
				NativeMethod.WM_NCRBUTTONDOWN, _
				NativeMethod.WM_NCRBUTTONUP, _
				NativeMethod.WM_NCRBUTTONDBLCLK
				Button = System.Windows.Forms.MouseButtons.Right

			Case NativeMethod.WM_XBUTTONDOWN, _
				NativeMethod.WM_XBUTTONUP, _
				NativeMethod.WM_XBUTTONDBLCLK, _
				NativeMethod.WM_NCXBUTTONDOWN, _
				NativeMethod.WM_NCXBUTTONUP, _
				NativeMethod.WM_NCXBUTTONDBLCLK
				' The high word of mouseData picks the X button. A value of 1 gives XButton1, and
				' any other value gives XButton2.
				Button = If(NativeMethod.HiWord(New IntPtr(mouseData)) = 1, System.Windows.Forms.MouseButtons.XButton1, System.Windows.Forms.MouseButtons.XButton2)

			Case NativeMethod.WM_MOUSEWHEEL, _
				NativeMethod.WM_MOUSEHWHEEL
				' Delta is the high word of mouseData. For example, a high word of 120 gives a
				' Delta of 120.
				Delta = NativeMethod.HiWord(New IntPtr(data.mouseData))
		End Select

		' This second pass relies on Button having been set above, because the double-click test
		' compares it with the last press. Messages not listed keep ActionType None.
		Select Case data.msg
			Case NativeMethod.WM_LBUTTONDOWN, _
				NativeMethod.WM_MBUTTONDOWN, _
				NativeMethod.WM_RBUTTONDOWN, _
				NativeMethod.WM_XBUTTONDOWN, _
				NativeMethod.WM_NCLBUTTONDOWN, _
				NativeMethod.WM_NCRBUTTONDOWN, _
				NativeMethod.WM_NCXBUTTONDOWN, _
				NativeMethod.WM_NCMBUTTONDOWN
				' A press counts as a DoubleClick when it uses the same button as the recorded
				' press, comes within the system double-click time and lands inside the
				' double-click rectangle. Example: with 500 ms, left presses at 1000 and 1400 on
				' the same point give Down and then DoubleClick.
				If Button = lastButton AndAlso data.time - lastTime <= System.Windows.Forms.SystemInformation.DoubleClickTime AndAlso ContainsDoubleClickSize(data.pt) Then
					ActionType = MouseActionType.DoubleClick
				Else
					ActionType = MouseActionType.Down
				End If
				' Each press is recorded, but a press reported as a DoubleClick clears
				' lastButton. A third press at 1700 is then reported as a Down and starts a
				' new click.
				lastButton = If(ActionType = MouseActionType.DoubleClick, System.Windows.Forms.MouseButtons.None, Button)
				lastTime = data.time
				lastPoint = data.pt

			Case NativeMethod.WM_LBUTTONUP, _
				NativeMethod.WM_MBUTTONUP, _
				NativeMethod.WM_RBUTTONUP, _
				NativeMethod.WM_XBUTTONUP, _
				NativeMethod.WM_NCLBUTTONUP, _
				NativeMethod.WM_NCMBUTTONUP, _
				NativeMethod.WM_NCRBUTTONUP, _
				NativeMethod.WM_NCXBUTTONUP
				ActionType = MouseActionType.Up

			Case NativeMethod.WM_LBUTTONDBLCLK, _
				NativeMethod.WM_MBUTTONDBLCLK, _
				NativeMethod.WM_RBUTTONDBLCLK, _
				NativeMethod.WM_XBUTTONDBLCLK, _
				NativeMethod.WM_NCLBUTTONDBLCLK, _
				NativeMethod.WM_NCMBUTTONDBLCLK, _
				NativeMethod.WM_NCRBUTTONDBLCLK, _
				NativeMethod.WM_NCXBUTTONDBLCLK
				' Native double-click messages map straight to DoubleClick and leave the recorded
				' press state unchanged.
				ActionType = MouseActionType.DoubleClick

			Case NativeMethod.WM_MOUSEWHEEL
				ActionType = MouseActionType.Wheel

			Case NativeMethod.WM_MOUSEHWHEEL
				ActionType = MouseActionType.HWheel

			Case NativeMethod.WM_MOUSEMOVE
				ActionType = MouseActionType.Move
		End Select
	End Sub


	''' <summary>
	'''X ボタン押下時の種別と回転時の加算値 ( WM_XBUTTONDOWN, WM_XBUTTONUP, WM_XBUTTONDBLCLK, WM_NCXBUTTONDOWN, WM_NCXBUTTONUP, WM_NCXBUTTONDBLCLK通知 をやり取りする際の mouseData パラメタは NativeMethod.HIWORD(mouseData) を戻り値としなければなりません。) | WM_MOUSEWHEEL 回転時の加算値 ( 120 の倍数) | WM_MOUSEHWHEEL 回転時の加算値 ( 120 の倍数)
	''' </summary>
	''' <remarks></remarks>
	Public mouseData As Integer

	''' <summary>
	'''フラグ
	''' </summary>
	''' <remarks></remarks>
	Public flags As MouseLowLevelHookStructureFlags

	''' <summary>
	'''イベントが発生した時間
	''' </summary>
	''' <remarks></remarks>
	Public time As Integer

	''' <summary>
	'''追加情報
	''' </summary>
	''' <remarks></remarks>
	Public dwExtraInfo As IntPtr

	''' <summary>
	'''回転時の加算値
	''' </summary>
	''' <remarks></remarks>
	Public Delta As Integer
	''' <summary>
	'''X ボタン押下時の種別
	''' </summary>
	''' <remarks></remarks>
	Public Button As MouseButtons

	''' <summary>
	'''位置 ( スクリーンコンテキスト )
	''' </summary>
	''' <remarks></remarks>
	Public Location As Point
	''' <summary>
	'''X 座標
	''' </summary>
	''' <remarks></remarks>
	Public X As Integer
	''' <summary>
	'''Y 座標
	''' </summary>
	''' <remarks></remarks>
	Public Y As Integer

	''' <summary>
	'''操作動作種別 （参考：Windows メッセージ）
	''' </summary>
	''' <remarks></remarks>
	Public ActionType As MouseActionType

#Region "【参考】System.Windows.Forms.MouseEventArgs#DoubleClick() 判定"

	''' <summary>
	''' Shared by every instance, so all presses feed one double-click history. The first press ever
	''' compares against None and time 0.
	''' </summary>
	Private Shared lastButton As MouseButtons
	Private Shared lastTime As Integer
	Private Shared lastPoint As Point

	'ダブルクリックのサイズの中ならTrueを返す
	Private Shared Function ContainsDoubleClickSize(ByVal pt As Point) As Boolean

		' Offsets from the recorded press must each lie within half the system double-click size
		' on their axis, bounds included. Integer division rounds down, so a width of 4 or 5
		' allows X offsets from -2 to 2, and a 3-pixel move fails.
		Dim sizeX As Integer = pt.X - lastPoint.X
		Dim sizeY As Integer = pt.Y - lastPoint.Y

		If sizeX < -(SystemInformation.DoubleClickSize.Width \ 2) OrElse SystemInformation.DoubleClickSize.Width \ 2 < sizeX Then
			Return False
		End If

		If sizeY < -(SystemInformation.DoubleClickSize.Height \ 2) OrElse SystemInformation.DoubleClickSize.Height \ 2 < sizeY Then
			Return False
		End If

		Return True
	End Function

#End Region

End Structure
