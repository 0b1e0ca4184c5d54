Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms
Imports Ralletor.Runtime.InteropServices

''' <summary>
'''システム全体のフックを設定し、発生したイベントを各 Hooker クラスに渡すクラス
''' </summary>
''' <remarks>
''' The program installs the hooks on its UI thread at start-up. An event that arrives on
''' another thread is handed to that thread: keyboard and mouse events synchronously, because
''' their handlers decide whether the event is eaten; window messages without waiting.
''' </remarks>
Public NotInheritable Class GlobalHooker

	' The delegates are kept in fields so the collector never frees a procedure Windows still calls.
	Private Shared ReadOnly keyboardProc As NativeMethod.HookProc = AddressOf KeyboardHookProc
	Private Shared ReadOnly mouseProc As NativeMethod.HookProc = AddressOf MouseHookProc
	Private Shared ReadOnly callWndProc As NativeMethod.HookProc = AddressOf CallWndHookProc
	Private Shared ReadOnly getMsgProc As NativeMethod.HookProc = AddressOf GetMsgHookProc

	Private Shared ReadOnly hooks As New List(Of IntPtr)
	Private Shared context As SynchronizationContext
	Private Shared hookThreadId As Integer

	Private Sub New()
	End Sub

	Private Shared _CanHook As Boolean = False
	''' <summary>
	'''フックを設定できたかどうか （一度でも Install でフックを設定できた場合に True）
	''' </summary>
	Public Shared ReadOnly Property CanHook() As Boolean
		Get
			Return _CanHook
		End Get
	End Property

	''' <summary>
	'''フックを設定する （設定済みの場合は何もしない）
	''' </summary>
	Public Shared Sub Install()
		If hooks.Count > 0 Then Return

		context = SynchronizationContext.Current
		hookThreadId = Thread.CurrentThread.ManagedThreadId

		Dim hMod As IntPtr = Marshal.GetHINSTANCE(GetType(GlobalHooker).Module)
		SetHook(NativeMethod.WH_KEYBOARD_LL, keyboardProc, hMod)
		SetHook(NativeMethod.WH_MOUSE_LL, mouseProc, hMod)
		SetHook(NativeMethod.WH_CALLWNDPROC, callWndProc, hMod)
		SetHook(NativeMethod.WH_GETMESSAGE, getMsgProc, hMod)

		If hooks.Count > 0 Then _CanHook = True
	End Sub

	''' <summary>
	'''フックを解除する
	''' </summary>
	Public Shared Sub Uninstall()
		For Each hook As IntPtr In hooks
			NativeMethod.UnhookWindowsHookEx(hook)
		Next
		hooks.Clear()
	End Sub

	Private Shared Sub SetHook(ByVal idHook As Integer, ByVal proc As NativeMethod.HookProc, ByVal hMod As IntPtr)
		Dim hook As IntPtr = NativeMethod.SetWindowsHookEx(idHook, proc, hMod, 0)
		If hook <> IntPtr.Zero Then hooks.Add(hook)
	End Sub

#Region "フックプロシージャ"

	Private Shared Function KeyboardHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
		If nCode = NativeMethod.HC_ACTION Then
			Dim data As NativeMethod.KBDLLHOOKSTRUCT = _
				CType(Marshal.PtrToStructure(lParam, GetType(NativeMethod.KBDLLHOOKSTRUCT)), NativeMethod.KBDLLHOOKSTRUCT)
			Dim msg As New NativeMethod.KBDLLHOOKSTRUCTMsg()
			msg.msg = wParam.ToInt32()
			msg.vkCode = data.vkCode
			msg.scanCode = data.scanCode
			msg.flags = data.flags
			msg.time = data.time
			msg.dwExtraInfo = data.dwExtraInfo

			Dim hookStructure As New KeyboardLowLevelHookStructure(msg)
			Dim handled As Boolean = False
			Send(Sub() LowLevelKeyboardProcHooker.HookProc(wParam, hookStructure, handled))
			' A non-zero result eats the event.
			If handled Then Return New IntPtr(1)
		End If
		Return NativeMethod.CallNextHookEx(IntPtr.Zero, nCode, wParam, lParam)
	End Function

	Private Shared Function MouseHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
		If nCode = NativeMethod.HC_ACTION Then
			Dim data As NativeMethod.MSLLHOOKSTRUCT = _
				CType(Marshal.PtrToStructure(lParam, GetType(NativeMethod.MSLLHOOKSTRUCT)), NativeMethod.MSLLHOOKSTRUCT)
			Dim msg As New NativeMethod.MSLLHOOKSTRUCTMsg()
			msg.msg = wParam.ToInt32()
			msg.pt = data.pt
			msg.mouseData = data.mouseData
			msg.flags = data.flags
			msg.time = data.time
			msg.dwExtraInfo = data.dwExtraInfo

			Dim hookStructure As New MouseLowLevelHookStructure(msg)
			Dim handled As Boolean = False
			Send(Sub() LowLevelMouseProcHooker.HookProc(wParam, hookStructure, handled))
			If handled Then Return New IntPtr(1)
		End If
		Return NativeMethod.CallNextHookEx(IntPtr.Zero, nCode, wParam, lParam)
	End Function

	Private Shared Function CallWndHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
		If nCode = NativeMethod.HC_ACTION Then
			Dim data As NativeMethod.CWPSTRUCT = _
				CType(Marshal.PtrToStructure(lParam, GetType(NativeMethod.CWPSTRUCT)), NativeMethod.CWPSTRUCT)
			Dim m As Message = Message.Create(data.hwnd, data.message, data.wParam, data.lParam)
			Post(Sub() CallWndProcHooker.HookProc(m))
		End If
		Return NativeMethod.CallNextHookEx(IntPtr.Zero, nCode, wParam, lParam)
	End Function

	Private Shared Function GetMsgHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
		If nCode = NativeMethod.HC_ACTION Then
			Dim data As NativeMethod.TAGMSG = _
				CType(Marshal.PtrToStructure(lParam, GetType(NativeMethod.TAGMSG)), NativeMethod.TAGMSG)
			Dim m As Message = Message.Create(data.hwnd, data.message, data.wParam, data.lParam)
			Post(Sub() GetMsgProcHooker.HookProc(m))
		End If
		Return NativeMethod.CallNextHookEx(IntPtr.Zero, nCode, wParam, lParam)
	End Function

#End Region

#Region "UI スレッドへの受け渡し"

	''' <summary>
	''' Runs the handlers on the installing thread and waits for them. An exception from a handler
	''' is dropped here, because it must not unwind into the system's caller.
	''' </summary>
	Private Shared Sub Send(ByVal handler As Action)
		Try
			If context Is Nothing OrElse Thread.CurrentThread.ManagedThreadId = hookThreadId Then
				handler.Invoke()
			Else
				context.Send(Sub(state) handler.Invoke(), Nothing)
			End If
		Catch ex As Exception
		End Try
	End Sub

	''' <summary>
	''' Runs the handlers on the installing thread without waiting for them.
	''' </summary>
	Private Shared Sub Post(ByVal handler As Action)
		Try
			If context Is Nothing OrElse Thread.CurrentThread.ManagedThreadId = hookThreadId Then
				handler.Invoke()
			Else
				context.Post(Sub(state)
								 Try
									 handler.Invoke()
								 Catch ex As Exception
								 End Try
							 End Sub, Nothing)
			End If
		Catch ex As Exception
		End Try
	End Sub

#End Region

End Class
