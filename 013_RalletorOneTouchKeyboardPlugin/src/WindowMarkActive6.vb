' Brings the window held in the sixth slot of WindowResident.Instance.MarkWindowList to the front.
' That list is filled by the window-marking command and holds up to nine handles. Name shows the
' marked window's title only while the slot holds a live window, and Execute restores a minimized
' window before activating it.
Imports Ralletor.Runtime.InteropServices
Public Class WindowMarkActive6
	Inherits CommandBase

	Private Shared ReadOnly markNo As Integer = 6
	Private Shared ReadOnly commandImage As Drawing.Bitmap = My.Resources.WindowMarkActive6

	Public Overrides ReadOnly Property Name() As String
		Get
			Dim list As List(Of IntPtr) = WindowResident.Instance.MarkWindowList
			' The list index is markNo - 1, so slot 6 reads element 5. A missing list, fewer than
			' six marks, or a handle that IsWindow rejects gives the bare title, so GetWindowText
			' only reads a live handle.
			If list Is Nothing OrElse list.Count < markNo OrElse NativeMethod.IsWindow(list(markNo - 1)) = 0 Then
				Return String.Format("マーク {0} をアクティブ", markNo.ToString())
			Else
				Return String.Format("マーク {0} をアクティブ ({1})", markNo.ToString(), NativeMethodManaged.GetWindowText(list(markNo - 1)))
			End If
		End Get
	End Property

	Public Overrides ReadOnly Property Description() As String
		Get
			Return String.Format("ウィンドウをマーク コマンドでマークした{0}{1} 番目のウィンドウをアクティブにします。", Environment.NewLine, markNo.ToString()) 
		End Get
	End Property

	Public Overrides ReadOnly Property Category() As String
		Get
			Return "ウィンドウ,切り替え"
		End Get
	End Property

	Public Overrides ReadOnly Property SortIndex() As Integer
		Get
			Return 6
		End Get
	End Property

	Public Overrides ReadOnly Property Image(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Drawing.Image
		Get
			Return commandImage
		End Get
	End Property

	Public Overrides ReadOnly Property IconPackName(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As String
		Get
			Return WindowHelper.IconPackName
		End Get
	End Property

	Public Overrides ReadOnly Property IconIndex(ByVal param As System.Collections.Generic.Dictionary(Of String, String)) As Integer
		Get
			' Continues from the marking command's icon index 33, so mark 6 uses 39.
			Return 33 + markNo
		End Get
	End Property

	Public Overrides Sub Execute(ByVal param As System.Collections.Generic.Dictionary(Of String, String))
		Dim resident As WindowResident = WindowResident.Instance
		' A missing slot or a dead handle ends early with ExecutedEventArgs(True) instead of the
		' Empty args used on success.
		If resident.MarkWindowList.Count < markNo Then
			OnExecuted(New ExecutedEventArgs(True))
			Return
		End If
		Dim hwnd As IntPtr = resident.MarkWindowList(markNo - 1)
		If NativeMethod.IsWindow(hwnd) = 0 Then
			OnExecuted(New ExecutedEventArgs(True))
			Return
		End If

		' Both branches activate the window, but a minimized window is first shown again with
		' SW_RESTORE.
		If NativeMethodManaged.IsMinimized(hwnd) Then
			NativeMethod.ShowWindow(hwnd, NativeMethod.SW.SW_RESTORE)
			NativeMethodManaged.SetForegroundWindow(hwnd)
		Else
			NativeMethodManaged.SetForegroundWindow(hwnd)
		End If

		OnExecuted(ExecutedEventArgs.Empty)
	End Sub
End Class
